Partial Class Frm_Earthquake
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Earthquake))
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.hlp_Parameters = New System.Windows.Forms.HelpProvider()
        Me.grp_Earthquake = New System.Windows.Forms.GroupBox()
        Me.chk_Earthquake = New System.Windows.Forms.CheckBox()
        Me.grp_Parameters = New System.Windows.Forms.GroupBox()
        Me.rtxt_beta = New System.Windows.Forms.RichTextBox()
        Me.txt_beta = New System.Windows.Forms.TextBox()
        Me.lbl_beta = New System.Windows.Forms.Label()
        Me.lbl_eta = New System.Windows.Forms.Label()
        Me.rtxt_eta = New System.Windows.Forms.RichTextBox()
        Me.txt_eta = New System.Windows.Forms.TextBox()
        Me.lbl_xi_Unit = New System.Windows.Forms.Label()
        Me.rtxt_xi = New System.Windows.Forms.RichTextBox()
        Me.txt_xi = New System.Windows.Forms.TextBox()
        Me.lbl_xi = New System.Windows.Forms.Label()
        Me.lbl_ImportanceFactor = New System.Windows.Forms.Label()
        Me.cmb_ImportanceClass = New System.Windows.Forms.ComboBox()
        Me.rtxt_ag_Unit = New System.Windows.Forms.RichTextBox()
        Me.rtxt_ag = New System.Windows.Forms.RichTextBox()
        Me.txt_ag = New System.Windows.Forms.TextBox()
        Me.lbl_ag = New System.Windows.Forms.Label()
        Me.rtxt_gammaI = New System.Windows.Forms.RichTextBox()
        Me.txt_gammaI = New System.Windows.Forms.TextBox()
        Me.lbl_ImportanceClass = New System.Windows.Forms.Label()
        Me.rtxt_agr_Unit = New System.Windows.Forms.RichTextBox()
        Me.rtxt_agr = New System.Windows.Forms.RichTextBox()
        Me.txt_agr = New System.Windows.Forms.TextBox()
        Me.lbl_agr = New System.Windows.Forms.Label()
        Me.cmb_TypeSpectre = New System.Windows.Forms.ComboBox()
        Me.lbl_TypeSpectre = New System.Windows.Forms.Label()
        Me.cmb_GroundType = New System.Windows.Forms.ComboBox()
        Me.lbl_GroundType = New System.Windows.Forms.Label()
        Me.lbl_Zone = New System.Windows.Forms.Label()
        Me.cmb_Zone = New System.Windows.Forms.ComboBox()
        Me.err_Earthquake = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grp_HSpectrumParam = New System.Windows.Forms.GroupBox()
        Me.rtxt_agS = New System.Windows.Forms.RichTextBox()
        Me.lbl_Sh_Symbol = New System.Windows.Forms.Label()
        Me.txt_Sh = New System.Windows.Forms.TextBox()
        Me.txt_agS = New System.Windows.Forms.TextBox()
        Me.lbl_TDh_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TDh = New System.Windows.Forms.RichTextBox()
        Me.txt_TDh = New System.Windows.Forms.TextBox()
        Me.lbl_TCh_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TCh = New System.Windows.Forms.RichTextBox()
        Me.txt_TCh = New System.Windows.Forms.TextBox()
        Me.lbl_TBh_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TBh = New System.Windows.Forms.RichTextBox()
        Me.txt_TBh = New System.Windows.Forms.TextBox()
        Me.btn_Default = New System.Windows.Forms.Button()
        Me.grp_CalculationParameters = New System.Windows.Forms.GroupBox()
        Me.lbl_ch = New System.Windows.Forms.Label()
        Me.cmb_ch = New System.Windows.Forms.ComboBox()
        Me.rtxt_Limitation = New System.Windows.Forms.RichTextBox()
        Me.rtxt_ch = New System.Windows.Forms.RichTextBox()
        Me.lbl_nu_Symbol = New System.Windows.Forms.Label()
        Me.lbl_nu = New System.Windows.Forms.Label()
        Me.txt_nu = New System.Windows.Forms.TextBox()
        Me.cmb_CumulMethod = New System.Windows.Forms.ComboBox()
        Me.lbl_CumulMethod = New System.Windows.Forms.Label()
        Me.lbl_nbModes = New System.Windows.Forms.Label()
        Me.lbl_nbModes_Symbol = New System.Windows.Forms.Label()
        Me.lbl_q = New System.Windows.Forms.Label()
        Me.txt_nbModes = New System.Windows.Forms.TextBox()
        Me.lbl_q_Symbol = New System.Windows.Forms.Label()
        Me.txt_q = New System.Windows.Forms.TextBox()
        Me.img_HSpectre = New System.Windows.Forms.PictureBox()
        Me.grp_HSpectre = New System.Windows.Forms.GroupBox()
        Me.btn_Copy_HSpectrum = New System.Windows.Forms.Button()
        Me.tab_Directions = New System.Windows.Forms.TabControl()
        Me.tab_Horizontal = New System.Windows.Forms.TabPage()
        Me.tab_Vertical = New System.Windows.Forms.TabPage()
        Me.grp_VSpectrumParam = New System.Windows.Forms.GroupBox()
        Me.rtxt_avg_Unit = New System.Windows.Forms.RichTextBox()
        Me.rtxt_avg = New System.Windows.Forms.RichTextBox()
        Me.txt_avg = New System.Windows.Forms.TextBox()
        Me.rtxt_avg_ag = New System.Windows.Forms.RichTextBox()
        Me.lbl_Sv = New System.Windows.Forms.Label()
        Me.txt_Sv = New System.Windows.Forms.TextBox()
        Me.txt_avg_ag = New System.Windows.Forms.TextBox()
        Me.lbl_TDv_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TDv = New System.Windows.Forms.RichTextBox()
        Me.txt_TDv = New System.Windows.Forms.TextBox()
        Me.lbl_TCv_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TCv = New System.Windows.Forms.RichTextBox()
        Me.txt_TCv = New System.Windows.Forms.TextBox()
        Me.lbl_TBv_Unit = New System.Windows.Forms.Label()
        Me.rtxt_TBv = New System.Windows.Forms.RichTextBox()
        Me.txt_TBv = New System.Windows.Forms.TextBox()
        Me.btn_Copy_VSpectrum = New System.Windows.Forms.Button()
        Me.grp_VSpectre = New System.Windows.Forms.GroupBox()
        Me.rtxt_Neglected = New System.Windows.Forms.RichTextBox()
        Me.img_VSpectre = New System.Windows.Forms.PictureBox()
        Me.grp_Earthquake.SuspendLayout()
        Me.grp_Parameters.SuspendLayout()
        CType(Me.err_Earthquake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_HSpectrumParam.SuspendLayout()
        Me.grp_CalculationParameters.SuspendLayout()
        CType(Me.img_HSpectre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_HSpectre.SuspendLayout()
        Me.tab_Directions.SuspendLayout()
        Me.tab_Horizontal.SuspendLayout()
        Me.tab_Vertical.SuspendLayout()
        Me.grp_VSpectrumParam.SuspendLayout()
        Me.grp_VSpectre.SuspendLayout()
        CType(Me.img_VSpectre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(611, 637)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(692, 637)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 27
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Earthquake
        '
        Me.grp_Earthquake.Controls.Add(Me.chk_Earthquake)
        Me.grp_Earthquake.Location = New System.Drawing.Point(12, 12)
        Me.grp_Earthquake.Name = "grp_Earthquake"
        Me.grp_Earthquake.Size = New System.Drawing.Size(755, 48)
        Me.grp_Earthquake.TabIndex = 1
        Me.grp_Earthquake.TabStop = False
        '
        'chk_Earthquake
        '
        Me.chk_Earthquake.AutoSize = True
        Me.chk_Earthquake.Location = New System.Drawing.Point(30, 19)
        Me.chk_Earthquake.Name = "chk_Earthquake"
        Me.chk_Earthquake.Size = New System.Drawing.Size(135, 17)
        Me.chk_Earthquake.TabIndex = 2
        Me.chk_Earthquake.Text = "Earthquake calculation"
        Me.chk_Earthquake.UseVisualStyleBackColor = True
        '
        'grp_Parameters
        '
        Me.grp_Parameters.Controls.Add(Me.rtxt_beta)
        Me.grp_Parameters.Controls.Add(Me.txt_beta)
        Me.grp_Parameters.Controls.Add(Me.lbl_beta)
        Me.grp_Parameters.Controls.Add(Me.lbl_eta)
        Me.grp_Parameters.Controls.Add(Me.rtxt_eta)
        Me.grp_Parameters.Controls.Add(Me.txt_eta)
        Me.grp_Parameters.Controls.Add(Me.lbl_xi_Unit)
        Me.grp_Parameters.Controls.Add(Me.rtxt_xi)
        Me.grp_Parameters.Controls.Add(Me.txt_xi)
        Me.grp_Parameters.Controls.Add(Me.lbl_xi)
        Me.grp_Parameters.Controls.Add(Me.lbl_ImportanceFactor)
        Me.grp_Parameters.Controls.Add(Me.cmb_ImportanceClass)
        Me.grp_Parameters.Controls.Add(Me.rtxt_ag_Unit)
        Me.grp_Parameters.Controls.Add(Me.rtxt_ag)
        Me.grp_Parameters.Controls.Add(Me.txt_ag)
        Me.grp_Parameters.Controls.Add(Me.lbl_ag)
        Me.grp_Parameters.Controls.Add(Me.rtxt_gammaI)
        Me.grp_Parameters.Controls.Add(Me.txt_gammaI)
        Me.grp_Parameters.Controls.Add(Me.lbl_ImportanceClass)
        Me.grp_Parameters.Controls.Add(Me.rtxt_agr_Unit)
        Me.grp_Parameters.Controls.Add(Me.rtxt_agr)
        Me.grp_Parameters.Controls.Add(Me.txt_agr)
        Me.grp_Parameters.Controls.Add(Me.lbl_agr)
        Me.grp_Parameters.Controls.Add(Me.cmb_TypeSpectre)
        Me.grp_Parameters.Controls.Add(Me.lbl_TypeSpectre)
        Me.grp_Parameters.Controls.Add(Me.cmb_GroundType)
        Me.grp_Parameters.Controls.Add(Me.lbl_GroundType)
        Me.grp_Parameters.Controls.Add(Me.lbl_Zone)
        Me.grp_Parameters.Controls.Add(Me.cmb_Zone)
        Me.grp_Parameters.Location = New System.Drawing.Point(12, 66)
        Me.grp_Parameters.Name = "grp_Parameters"
        Me.grp_Parameters.Size = New System.Drawing.Size(445, 292)
        Me.grp_Parameters.TabIndex = 3
        Me.grp_Parameters.TabStop = False
        Me.grp_Parameters.Text = "Parameters"
        '
        'rtxt_beta
        '
        Me.rtxt_beta.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_beta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_beta.Location = New System.Drawing.Point(295, 257)
        Me.rtxt_beta.Multiline = False
        Me.rtxt_beta.Name = "rtxt_beta"
        Me.rtxt_beta.ReadOnly = True
        Me.rtxt_beta.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_beta.TabIndex = 32
        Me.rtxt_beta.TabStop = False
        Me.rtxt_beta.Text = "beta"
        '
        'txt_beta
        '
        Me.txt_beta.Location = New System.Drawing.Point(328, 257)
        Me.txt_beta.Name = "txt_beta"
        Me.txt_beta.Size = New System.Drawing.Size(74, 20)
        Me.txt_beta.TabIndex = 13
        Me.txt_beta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_beta
        '
        Me.lbl_beta.AutoSize = True
        Me.lbl_beta.Location = New System.Drawing.Point(18, 261)
        Me.lbl_beta.Name = "lbl_beta"
        Me.lbl_beta.Size = New System.Drawing.Size(99, 13)
        Me.lbl_beta.TabIndex = 31
        Me.lbl_beta.Text = "Lower bound factor"
        '
        'lbl_eta
        '
        Me.lbl_eta.AutoSize = True
        Me.lbl_eta.Location = New System.Drawing.Point(18, 234)
        Me.lbl_eta.Name = "lbl_eta"
        Me.lbl_eta.Size = New System.Drawing.Size(129, 13)
        Me.lbl_eta.TabIndex = 30
        Me.lbl_eta.Text = "Damping correction factor"
        '
        'rtxt_eta
        '
        Me.rtxt_eta.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_eta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_eta.Location = New System.Drawing.Point(295, 231)
        Me.rtxt_eta.Multiline = False
        Me.rtxt_eta.Name = "rtxt_eta"
        Me.rtxt_eta.ReadOnly = True
        Me.rtxt_eta.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_eta.TabIndex = 28
        Me.rtxt_eta.TabStop = False
        Me.rtxt_eta.Text = "eta"
        '
        'txt_eta
        '
        Me.txt_eta.Location = New System.Drawing.Point(328, 231)
        Me.txt_eta.Name = "txt_eta"
        Me.txt_eta.ReadOnly = True
        Me.txt_eta.Size = New System.Drawing.Size(74, 20)
        Me.txt_eta.TabIndex = 12
        Me.txt_eta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_xi_Unit
        '
        Me.lbl_xi_Unit.AutoSize = True
        Me.lbl_xi_Unit.Location = New System.Drawing.Point(408, 209)
        Me.lbl_xi_Unit.Name = "lbl_xi_Unit"
        Me.lbl_xi_Unit.Size = New System.Drawing.Size(15, 13)
        Me.lbl_xi_Unit.TabIndex = 27
        Me.lbl_xi_Unit.Text = "%"
        '
        'rtxt_xi
        '
        Me.rtxt_xi.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_xi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_xi.Location = New System.Drawing.Point(295, 205)
        Me.rtxt_xi.Multiline = False
        Me.rtxt_xi.Name = "rtxt_xi"
        Me.rtxt_xi.ReadOnly = True
        Me.rtxt_xi.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_xi.TabIndex = 25
        Me.rtxt_xi.TabStop = False
        Me.rtxt_xi.Text = "xi"
        '
        'txt_xi
        '
        Me.txt_xi.Location = New System.Drawing.Point(328, 205)
        Me.txt_xi.Name = "txt_xi"
        Me.txt_xi.Size = New System.Drawing.Size(74, 20)
        Me.txt_xi.TabIndex = 11
        Me.txt_xi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_xi
        '
        Me.lbl_xi.AutoSize = True
        Me.lbl_xi.Location = New System.Drawing.Point(18, 209)
        Me.lbl_xi.Name = "lbl_xi"
        Me.lbl_xi.Size = New System.Drawing.Size(110, 13)
        Me.lbl_xi.TabIndex = 24
        Me.lbl_xi.Text = "Viscous damping ratio"
        '
        'lbl_ImportanceFactor
        '
        Me.lbl_ImportanceFactor.AutoSize = True
        Me.lbl_ImportanceFactor.Location = New System.Drawing.Point(18, 156)
        Me.lbl_ImportanceFactor.Name = "lbl_ImportanceFactor"
        Me.lbl_ImportanceFactor.Size = New System.Drawing.Size(90, 13)
        Me.lbl_ImportanceFactor.TabIndex = 23
        Me.lbl_ImportanceFactor.Text = "Importance factor"
        '
        'cmb_ImportanceClass
        '
        Me.cmb_ImportanceClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ImportanceClass.FormattingEnabled = True
        Me.cmb_ImportanceClass.Location = New System.Drawing.Point(328, 126)
        Me.cmb_ImportanceClass.Name = "cmb_ImportanceClass"
        Me.cmb_ImportanceClass.Size = New System.Drawing.Size(74, 21)
        Me.cmb_ImportanceClass.TabIndex = 8
        '
        'rtxt_ag_Unit
        '
        Me.rtxt_ag_Unit.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_ag_Unit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_ag_Unit.Location = New System.Drawing.Point(408, 182)
        Me.rtxt_ag_Unit.Multiline = False
        Me.rtxt_ag_Unit.Name = "rtxt_ag_Unit"
        Me.rtxt_ag_Unit.ReadOnly = True
        Me.rtxt_ag_Unit.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_ag_Unit.TabIndex = 21
        Me.rtxt_ag_Unit.TabStop = False
        Me.rtxt_ag_Unit.Text = "m/s2"
        '
        'rtxt_ag
        '
        Me.rtxt_ag.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_ag.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_ag.Location = New System.Drawing.Point(295, 182)
        Me.rtxt_ag.Multiline = False
        Me.rtxt_ag.Name = "rtxt_ag"
        Me.rtxt_ag.ReadOnly = True
        Me.rtxt_ag.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_ag.TabIndex = 19
        Me.rtxt_ag.TabStop = False
        Me.rtxt_ag.Text = "ag"
        '
        'txt_ag
        '
        Me.txt_ag.Location = New System.Drawing.Point(328, 179)
        Me.txt_ag.Name = "txt_ag"
        Me.txt_ag.ReadOnly = True
        Me.txt_ag.Size = New System.Drawing.Size(74, 20)
        Me.txt_ag.TabIndex = 10
        Me.txt_ag.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ag
        '
        Me.lbl_ag.AutoSize = True
        Me.lbl_ag.Location = New System.Drawing.Point(18, 183)
        Me.lbl_ag.Name = "lbl_ag"
        Me.lbl_ag.Size = New System.Drawing.Size(212, 13)
        Me.lbl_ag.TabIndex = 18
        Me.lbl_ag.Text = "Design ground acceleration (ground type A)"
        '
        'rtxt_gammaI
        '
        Me.rtxt_gammaI.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_gammaI.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_gammaI.Location = New System.Drawing.Point(295, 153)
        Me.rtxt_gammaI.Multiline = False
        Me.rtxt_gammaI.Name = "rtxt_gammaI"
        Me.rtxt_gammaI.ReadOnly = True
        Me.rtxt_gammaI.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_gammaI.TabIndex = 16
        Me.rtxt_gammaI.TabStop = False
        Me.rtxt_gammaI.Text = "gI"
        '
        'txt_gammaI
        '
        Me.txt_gammaI.Location = New System.Drawing.Point(328, 153)
        Me.txt_gammaI.Name = "txt_gammaI"
        Me.txt_gammaI.Size = New System.Drawing.Size(74, 20)
        Me.txt_gammaI.TabIndex = 9
        Me.txt_gammaI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ImportanceClass
        '
        Me.lbl_ImportanceClass.AutoSize = True
        Me.lbl_ImportanceClass.Location = New System.Drawing.Point(18, 129)
        Me.lbl_ImportanceClass.Name = "lbl_ImportanceClass"
        Me.lbl_ImportanceClass.Size = New System.Drawing.Size(87, 13)
        Me.lbl_ImportanceClass.TabIndex = 14
        Me.lbl_ImportanceClass.Text = "Importance class"
        '
        'rtxt_agr_Unit
        '
        Me.rtxt_agr_Unit.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_agr_Unit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_agr_Unit.Location = New System.Drawing.Point(408, 49)
        Me.rtxt_agr_Unit.Multiline = False
        Me.rtxt_agr_Unit.Name = "rtxt_agr_Unit"
        Me.rtxt_agr_Unit.ReadOnly = True
        Me.rtxt_agr_Unit.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_agr_Unit.TabIndex = 9
        Me.rtxt_agr_Unit.TabStop = False
        Me.rtxt_agr_Unit.Text = "m/s2"
        '
        'rtxt_agr
        '
        Me.rtxt_agr.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_agr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_agr.Location = New System.Drawing.Point(295, 49)
        Me.rtxt_agr.Multiline = False
        Me.rtxt_agr.Name = "rtxt_agr"
        Me.rtxt_agr.ReadOnly = True
        Me.rtxt_agr.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_agr.TabIndex = 7
        Me.rtxt_agr.TabStop = False
        Me.rtxt_agr.Text = "agr"
        '
        'txt_agr
        '
        Me.txt_agr.Location = New System.Drawing.Point(328, 46)
        Me.txt_agr.Name = "txt_agr"
        Me.txt_agr.Size = New System.Drawing.Size(74, 20)
        Me.txt_agr.TabIndex = 5
        Me.txt_agr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_agr
        '
        Me.lbl_agr.AutoSize = True
        Me.lbl_agr.Location = New System.Drawing.Point(18, 50)
        Me.lbl_agr.Name = "lbl_agr"
        Me.lbl_agr.Size = New System.Drawing.Size(223, 13)
        Me.lbl_agr.TabIndex = 6
        Me.lbl_agr.Text = "Maximum ground acceleration (ground type A)"
        '
        'cmb_TypeSpectre
        '
        Me.cmb_TypeSpectre.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_TypeSpectre.FormattingEnabled = True
        Me.cmb_TypeSpectre.Location = New System.Drawing.Point(328, 99)
        Me.cmb_TypeSpectre.Name = "cmb_TypeSpectre"
        Me.cmb_TypeSpectre.Size = New System.Drawing.Size(74, 21)
        Me.cmb_TypeSpectre.TabIndex = 7
        '
        'lbl_TypeSpectre
        '
        Me.lbl_TypeSpectre.AutoSize = True
        Me.lbl_TypeSpectre.Location = New System.Drawing.Point(18, 102)
        Me.lbl_TypeSpectre.Name = "lbl_TypeSpectre"
        Me.lbl_TypeSpectre.Size = New System.Drawing.Size(171, 13)
        Me.lbl_TypeSpectre.TabIndex = 12
        Me.lbl_TypeSpectre.Text = "Type of elastic response  spectrum"
        '
        'cmb_GroundType
        '
        Me.cmb_GroundType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_GroundType.FormattingEnabled = True
        Me.cmb_GroundType.Location = New System.Drawing.Point(328, 72)
        Me.cmb_GroundType.Name = "cmb_GroundType"
        Me.cmb_GroundType.Size = New System.Drawing.Size(74, 21)
        Me.cmb_GroundType.TabIndex = 6
        '
        'lbl_GroundType
        '
        Me.lbl_GroundType.AutoSize = True
        Me.lbl_GroundType.Location = New System.Drawing.Point(18, 75)
        Me.lbl_GroundType.Name = "lbl_GroundType"
        Me.lbl_GroundType.Size = New System.Drawing.Size(65, 13)
        Me.lbl_GroundType.TabIndex = 10
        Me.lbl_GroundType.Text = "Ground type"
        '
        'lbl_Zone
        '
        Me.lbl_Zone.AutoSize = True
        Me.lbl_Zone.Location = New System.Drawing.Point(18, 22)
        Me.lbl_Zone.Name = "lbl_Zone"
        Me.lbl_Zone.Size = New System.Drawing.Size(79, 13)
        Me.lbl_Zone.TabIndex = 4
        Me.lbl_Zone.Text = "Seismicity zone"
        '
        'cmb_Zone
        '
        Me.cmb_Zone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Zone.FormattingEnabled = True
        Me.cmb_Zone.Location = New System.Drawing.Point(328, 19)
        Me.cmb_Zone.Name = "cmb_Zone"
        Me.cmb_Zone.Size = New System.Drawing.Size(74, 21)
        Me.cmb_Zone.TabIndex = 4
        '
        'err_Earthquake
        '
        Me.err_Earthquake.ContainerControl = Me
        '
        'grp_HSpectrumParam
        '
        Me.grp_HSpectrumParam.Controls.Add(Me.rtxt_agS)
        Me.grp_HSpectrumParam.Controls.Add(Me.lbl_Sh_Symbol)
        Me.grp_HSpectrumParam.Controls.Add(Me.txt_Sh)
        Me.grp_HSpectrumParam.Controls.Add(Me.txt_agS)
        Me.grp_HSpectrumParam.Controls.Add(Me.lbl_TDh_Unit)
        Me.grp_HSpectrumParam.Controls.Add(Me.rtxt_TDh)
        Me.grp_HSpectrumParam.Controls.Add(Me.txt_TDh)
        Me.grp_HSpectrumParam.Controls.Add(Me.lbl_TCh_Unit)
        Me.grp_HSpectrumParam.Controls.Add(Me.rtxt_TCh)
        Me.grp_HSpectrumParam.Controls.Add(Me.txt_TCh)
        Me.grp_HSpectrumParam.Controls.Add(Me.lbl_TBh_Unit)
        Me.grp_HSpectrumParam.Controls.Add(Me.rtxt_TBh)
        Me.grp_HSpectrumParam.Controls.Add(Me.txt_TBh)
        Me.grp_HSpectrumParam.Location = New System.Drawing.Point(6, 8)
        Me.grp_HSpectrumParam.Name = "grp_HSpectrumParam"
        Me.grp_HSpectrumParam.Size = New System.Drawing.Size(179, 184)
        Me.grp_HSpectrumParam.TabIndex = 19
        Me.grp_HSpectrumParam.TabStop = False
        Me.grp_HSpectrumParam.Text = "Parameters response spectrum"
        '
        'rtxt_agS
        '
        Me.rtxt_agS.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_agS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_agS.Location = New System.Drawing.Point(16, 134)
        Me.rtxt_agS.Multiline = False
        Me.rtxt_agS.Name = "rtxt_agS"
        Me.rtxt_agS.ReadOnly = True
        Me.rtxt_agS.Size = New System.Drawing.Size(40, 21)
        Me.rtxt_agS.TabIndex = 29
        Me.rtxt_agS.TabStop = False
        Me.rtxt_agS.Text = "agS/g"
        '
        'lbl_Sh_Symbol
        '
        Me.lbl_Sh_Symbol.AutoSize = True
        Me.lbl_Sh_Symbol.Location = New System.Drawing.Point(35, 30)
        Me.lbl_Sh_Symbol.Name = "lbl_Sh_Symbol"
        Me.lbl_Sh_Symbol.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Sh_Symbol.TabIndex = 27
        Me.lbl_Sh_Symbol.Text = "S ="
        '
        'txt_Sh
        '
        Me.txt_Sh.Location = New System.Drawing.Point(64, 27)
        Me.txt_Sh.Name = "txt_Sh"
        Me.txt_Sh.Size = New System.Drawing.Size(74, 20)
        Me.txt_Sh.TabIndex = 20
        Me.txt_Sh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_agS
        '
        Me.txt_agS.Location = New System.Drawing.Point(65, 131)
        Me.txt_agS.Name = "txt_agS"
        Me.txt_agS.ReadOnly = True
        Me.txt_agS.Size = New System.Drawing.Size(74, 20)
        Me.txt_agS.TabIndex = 28
        Me.txt_agS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TDh_Unit
        '
        Me.lbl_TDh_Unit.AutoSize = True
        Me.lbl_TDh_Unit.Location = New System.Drawing.Point(141, 109)
        Me.lbl_TDh_Unit.Name = "lbl_TDh_Unit"
        Me.lbl_TDh_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TDh_Unit.TabIndex = 23
        Me.lbl_TDh_Unit.Text = "s"
        '
        'rtxt_TDh
        '
        Me.rtxt_TDh.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TDh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TDh.Location = New System.Drawing.Point(31, 108)
        Me.rtxt_TDh.Multiline = False
        Me.rtxt_TDh.Name = "rtxt_TDh"
        Me.rtxt_TDh.ReadOnly = True
        Me.rtxt_TDh.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TDh.TabIndex = 21
        Me.rtxt_TDh.TabStop = False
        Me.rtxt_TDh.Text = "TD"
        '
        'txt_TDh
        '
        Me.txt_TDh.Location = New System.Drawing.Point(64, 105)
        Me.txt_TDh.Name = "txt_TDh"
        Me.txt_TDh.Size = New System.Drawing.Size(74, 20)
        Me.txt_TDh.TabIndex = 23
        Me.txt_TDh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TCh_Unit
        '
        Me.lbl_TCh_Unit.AutoSize = True
        Me.lbl_TCh_Unit.Location = New System.Drawing.Point(141, 83)
        Me.lbl_TCh_Unit.Name = "lbl_TCh_Unit"
        Me.lbl_TCh_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TCh_Unit.TabIndex = 20
        Me.lbl_TCh_Unit.Text = "s"
        '
        'rtxt_TCh
        '
        Me.rtxt_TCh.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TCh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TCh.Location = New System.Drawing.Point(31, 82)
        Me.rtxt_TCh.Multiline = False
        Me.rtxt_TCh.Name = "rtxt_TCh"
        Me.rtxt_TCh.ReadOnly = True
        Me.rtxt_TCh.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TCh.TabIndex = 18
        Me.rtxt_TCh.TabStop = False
        Me.rtxt_TCh.Text = "TC"
        '
        'txt_TCh
        '
        Me.txt_TCh.Location = New System.Drawing.Point(64, 79)
        Me.txt_TCh.Name = "txt_TCh"
        Me.txt_TCh.Size = New System.Drawing.Size(74, 20)
        Me.txt_TCh.TabIndex = 22
        Me.txt_TCh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TBh_Unit
        '
        Me.lbl_TBh_Unit.AutoSize = True
        Me.lbl_TBh_Unit.Location = New System.Drawing.Point(141, 57)
        Me.lbl_TBh_Unit.Name = "lbl_TBh_Unit"
        Me.lbl_TBh_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TBh_Unit.TabIndex = 17
        Me.lbl_TBh_Unit.Text = "s"
        '
        'rtxt_TBh
        '
        Me.rtxt_TBh.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TBh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TBh.Location = New System.Drawing.Point(31, 56)
        Me.rtxt_TBh.Multiline = False
        Me.rtxt_TBh.Name = "rtxt_TBh"
        Me.rtxt_TBh.ReadOnly = True
        Me.rtxt_TBh.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TBh.TabIndex = 15
        Me.rtxt_TBh.TabStop = False
        Me.rtxt_TBh.Text = "TB"
        '
        'txt_TBh
        '
        Me.txt_TBh.Location = New System.Drawing.Point(64, 53)
        Me.txt_TBh.Name = "txt_TBh"
        Me.txt_TBh.Size = New System.Drawing.Size(74, 20)
        Me.txt_TBh.TabIndex = 21
        Me.txt_TBh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Default
        '
        Me.btn_Default.Location = New System.Drawing.Point(12, 639)
        Me.btn_Default.Name = "btn_Default"
        Me.btn_Default.Size = New System.Drawing.Size(268, 23)
        Me.btn_Default.TabIndex = 24
        Me.btn_Default.Text = "Reset by recommanded values"
        Me.btn_Default.UseVisualStyleBackColor = True
        '
        'grp_CalculationParameters
        '
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_ch)
        Me.grp_CalculationParameters.Controls.Add(Me.cmb_ch)
        Me.grp_CalculationParameters.Controls.Add(Me.rtxt_Limitation)
        Me.grp_CalculationParameters.Controls.Add(Me.rtxt_ch)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_nu_Symbol)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_nu)
        Me.grp_CalculationParameters.Controls.Add(Me.txt_nu)
        Me.grp_CalculationParameters.Controls.Add(Me.cmb_CumulMethod)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_CumulMethod)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_nbModes)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_nbModes_Symbol)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_q)
        Me.grp_CalculationParameters.Controls.Add(Me.txt_nbModes)
        Me.grp_CalculationParameters.Controls.Add(Me.lbl_q_Symbol)
        Me.grp_CalculationParameters.Controls.Add(Me.txt_q)
        Me.grp_CalculationParameters.Location = New System.Drawing.Point(463, 66)
        Me.grp_CalculationParameters.Name = "grp_CalculationParameters"
        Me.grp_CalculationParameters.Size = New System.Drawing.Size(304, 292)
        Me.grp_CalculationParameters.TabIndex = 14
        Me.grp_CalculationParameters.TabStop = False
        Me.grp_CalculationParameters.Text = "Calculation parameters"
        '
        'lbl_ch
        '
        Me.lbl_ch.AutoSize = True
        Me.lbl_ch.ForeColor = System.Drawing.Color.Blue
        Me.lbl_ch.Location = New System.Drawing.Point(171, 201)
        Me.lbl_ch.Name = "lbl_ch"
        Me.lbl_ch.Size = New System.Drawing.Size(124, 13)
        Me.lbl_ch.TabIndex = 37
        Me.lbl_ch.Text = "EN 1998-1 §4.4.3.2(1) a)"
        '
        'cmb_ch
        '
        Me.cmb_ch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ch.FormattingEnabled = True
        Me.cmb_ch.Location = New System.Drawing.Point(203, 175)
        Me.cmb_ch.Name = "cmb_ch"
        Me.cmb_ch.Size = New System.Drawing.Size(74, 21)
        Me.cmb_ch.TabIndex = 19
        '
        'rtxt_Limitation
        '
        Me.rtxt_Limitation.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_Limitation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_Limitation.ForeColor = System.Drawing.Color.Blue
        Me.rtxt_Limitation.Location = New System.Drawing.Point(97, 122)
        Me.rtxt_Limitation.Multiline = False
        Me.rtxt_Limitation.Name = "rtxt_Limitation"
        Me.rtxt_Limitation.ReadOnly = True
        Me.rtxt_Limitation.Size = New System.Drawing.Size(102, 17)
        Me.rtxt_Limitation.TabIndex = 35
        Me.rtxt_Limitation.TabStop = False
        Me.rtxt_Limitation.Text = "dr nu <= 0,0075 h"
        '
        'rtxt_ch
        '
        Me.rtxt_ch.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_ch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_ch.Location = New System.Drawing.Point(169, 180)
        Me.rtxt_ch.Multiline = False
        Me.rtxt_ch.Name = "rtxt_ch"
        Me.rtxt_ch.ReadOnly = True
        Me.rtxt_ch.Size = New System.Drawing.Size(29, 20)
        Me.rtxt_ch.TabIndex = 34
        Me.rtxt_ch.TabStop = False
        Me.rtxt_ch.Text = "ch"
        '
        'lbl_nu_Symbol
        '
        Me.lbl_nu_Symbol.AutoSize = True
        Me.lbl_nu_Symbol.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_nu_Symbol.Location = New System.Drawing.Point(173, 152)
        Me.lbl_nu_Symbol.Name = "lbl_nu_Symbol"
        Me.lbl_nu_Symbol.Size = New System.Drawing.Size(22, 13)
        Me.lbl_nu_Symbol.TabIndex = 27
        Me.lbl_nu_Symbol.Text = "n ="
        '
        'lbl_nu
        '
        Me.lbl_nu.AutoSize = True
        Me.lbl_nu.Location = New System.Drawing.Point(18, 102)
        Me.lbl_nu.Name = "lbl_nu"
        Me.lbl_nu.Size = New System.Drawing.Size(134, 13)
        Me.lbl_nu.TabIndex = 32
        Me.lbl_nu.Text = "Limitation of interstorey drift"
        '
        'txt_nu
        '
        Me.txt_nu.Location = New System.Drawing.Point(202, 149)
        Me.txt_nu.Name = "txt_nu"
        Me.txt_nu.Size = New System.Drawing.Size(74, 20)
        Me.txt_nu.TabIndex = 18
        Me.txt_nu.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CumulMethod
        '
        Me.cmb_CumulMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CumulMethod.FormattingEnabled = True
        Me.cmb_CumulMethod.Location = New System.Drawing.Point(202, 69)
        Me.cmb_CumulMethod.Name = "cmb_CumulMethod"
        Me.cmb_CumulMethod.Size = New System.Drawing.Size(74, 21)
        Me.cmb_CumulMethod.TabIndex = 17
        '
        'lbl_CumulMethod
        '
        Me.lbl_CumulMethod.AutoSize = True
        Me.lbl_CumulMethod.Location = New System.Drawing.Point(18, 72)
        Me.lbl_CumulMethod.Name = "lbl_CumulMethod"
        Me.lbl_CumulMethod.Size = New System.Drawing.Size(97, 13)
        Me.lbl_CumulMethod.TabIndex = 30
        Me.lbl_CumulMethod.Text = "Cumulation method"
        '
        'lbl_nbModes
        '
        Me.lbl_nbModes.AutoSize = True
        Me.lbl_nbModes.Location = New System.Drawing.Point(18, 46)
        Me.lbl_nbModes.Name = "lbl_nbModes"
        Me.lbl_nbModes.Size = New System.Drawing.Size(90, 13)
        Me.lbl_nbModes.TabIndex = 29
        Me.lbl_nbModes.Text = "Number of modes"
        '
        'lbl_nbModes_Symbol
        '
        Me.lbl_nbModes_Symbol.AutoSize = True
        Me.lbl_nbModes_Symbol.Location = New System.Drawing.Point(173, 46)
        Me.lbl_nbModes_Symbol.Name = "lbl_nbModes_Symbol"
        Me.lbl_nbModes_Symbol.Size = New System.Drawing.Size(22, 13)
        Me.lbl_nbModes_Symbol.TabIndex = 27
        Me.lbl_nbModes_Symbol.Text = "n ="
        '
        'lbl_q
        '
        Me.lbl_q.AutoSize = True
        Me.lbl_q.Location = New System.Drawing.Point(18, 20)
        Me.lbl_q.Name = "lbl_q"
        Me.lbl_q.Size = New System.Drawing.Size(85, 13)
        Me.lbl_q.TabIndex = 28
        Me.lbl_q.Text = "Behaviour factor"
        '
        'txt_nbModes
        '
        Me.txt_nbModes.Location = New System.Drawing.Point(202, 43)
        Me.txt_nbModes.Name = "txt_nbModes"
        Me.txt_nbModes.Size = New System.Drawing.Size(74, 20)
        Me.txt_nbModes.TabIndex = 16
        Me.txt_nbModes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_q_Symbol
        '
        Me.lbl_q_Symbol.AutoSize = True
        Me.lbl_q_Symbol.Location = New System.Drawing.Point(173, 20)
        Me.lbl_q_Symbol.Name = "lbl_q_Symbol"
        Me.lbl_q_Symbol.Size = New System.Drawing.Size(22, 13)
        Me.lbl_q_Symbol.TabIndex = 27
        Me.lbl_q_Symbol.Text = "q ="
        '
        'txt_q
        '
        Me.txt_q.Location = New System.Drawing.Point(202, 17)
        Me.txt_q.Name = "txt_q"
        Me.txt_q.Size = New System.Drawing.Size(74, 20)
        Me.txt_q.TabIndex = 15
        Me.txt_q.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'img_HSpectre
        '
        Me.img_HSpectre.BackColor = System.Drawing.SystemColors.Window
        Me.img_HSpectre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_HSpectre.Location = New System.Drawing.Point(9, 40)
        Me.img_HSpectre.Name = "img_HSpectre"
        Me.img_HSpectre.Size = New System.Drawing.Size(532, 179)
        Me.img_HSpectre.TabIndex = 28
        Me.img_HSpectre.TabStop = False
        '
        'grp_HSpectre
        '
        Me.grp_HSpectre.Controls.Add(Me.img_HSpectre)
        Me.grp_HSpectre.Location = New System.Drawing.Point(191, 8)
        Me.grp_HSpectre.Name = "grp_HSpectre"
        Me.grp_HSpectre.Size = New System.Drawing.Size(550, 229)
        Me.grp_HSpectre.TabIndex = 10
        Me.grp_HSpectre.TabStop = False
        Me.grp_HSpectre.Text = "Design horizontal response spectrum"
        '
        'btn_Copy_HSpectrum
        '
        Me.btn_Copy_HSpectrum.Location = New System.Drawing.Point(6, 204)
        Me.btn_Copy_HSpectrum.Name = "btn_Copy_HSpectrum"
        Me.btn_Copy_HSpectrum.Size = New System.Drawing.Size(179, 23)
        Me.btn_Copy_HSpectrum.TabIndex = 26
        Me.btn_Copy_HSpectrum.Text = "&Copy Spectrum"
        Me.btn_Copy_HSpectrum.UseVisualStyleBackColor = True
        '
        'tab_Directions
        '
        Me.tab_Directions.Controls.Add(Me.tab_Horizontal)
        Me.tab_Directions.Controls.Add(Me.tab_Vertical)
        Me.tab_Directions.Location = New System.Drawing.Point(12, 364)
        Me.tab_Directions.Name = "tab_Directions"
        Me.tab_Directions.SelectedIndex = 0
        Me.tab_Directions.Size = New System.Drawing.Size(755, 269)
        Me.tab_Directions.TabIndex = 38
        '
        'tab_Horizontal
        '
        Me.tab_Horizontal.BackColor = System.Drawing.SystemColors.Control
        Me.tab_Horizontal.Controls.Add(Me.grp_HSpectrumParam)
        Me.tab_Horizontal.Controls.Add(Me.btn_Copy_HSpectrum)
        Me.tab_Horizontal.Controls.Add(Me.grp_HSpectre)
        Me.tab_Horizontal.Location = New System.Drawing.Point(4, 22)
        Me.tab_Horizontal.Name = "tab_Horizontal"
        Me.tab_Horizontal.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Horizontal.Size = New System.Drawing.Size(747, 243)
        Me.tab_Horizontal.TabIndex = 0
        Me.tab_Horizontal.Text = "Horizontal component"
        '
        'tab_Vertical
        '
        Me.tab_Vertical.BackColor = System.Drawing.SystemColors.Control
        Me.tab_Vertical.Controls.Add(Me.grp_VSpectrumParam)
        Me.tab_Vertical.Controls.Add(Me.btn_Copy_VSpectrum)
        Me.tab_Vertical.Controls.Add(Me.grp_VSpectre)
        Me.tab_Vertical.Location = New System.Drawing.Point(4, 22)
        Me.tab_Vertical.Name = "tab_Vertical"
        Me.tab_Vertical.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Vertical.Size = New System.Drawing.Size(747, 243)
        Me.tab_Vertical.TabIndex = 1
        Me.tab_Vertical.Text = "Vertical component"
        '
        'grp_VSpectrumParam
        '
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_avg_Unit)
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_avg)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_avg)
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_avg_ag)
        Me.grp_VSpectrumParam.Controls.Add(Me.lbl_Sv)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_Sv)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_avg_ag)
        Me.grp_VSpectrumParam.Controls.Add(Me.lbl_TDv_Unit)
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_TDv)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_TDv)
        Me.grp_VSpectrumParam.Controls.Add(Me.lbl_TCv_Unit)
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_TCv)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_TCv)
        Me.grp_VSpectrumParam.Controls.Add(Me.lbl_TBv_Unit)
        Me.grp_VSpectrumParam.Controls.Add(Me.rtxt_TBv)
        Me.grp_VSpectrumParam.Controls.Add(Me.txt_TBv)
        Me.grp_VSpectrumParam.Location = New System.Drawing.Point(6, 8)
        Me.grp_VSpectrumParam.Name = "grp_VSpectrumParam"
        Me.grp_VSpectrumParam.Size = New System.Drawing.Size(179, 190)
        Me.grp_VSpectrumParam.TabIndex = 28
        Me.grp_VSpectrumParam.TabStop = False
        Me.grp_VSpectrumParam.Text = "Parameters response spectrum"
        '
        'rtxt_avg_Unit
        '
        Me.rtxt_avg_Unit.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_avg_Unit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_avg_Unit.Location = New System.Drawing.Point(144, 160)
        Me.rtxt_avg_Unit.Multiline = False
        Me.rtxt_avg_Unit.Name = "rtxt_avg_Unit"
        Me.rtxt_avg_Unit.ReadOnly = True
        Me.rtxt_avg_Unit.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_avg_Unit.TabIndex = 34
        Me.rtxt_avg_Unit.TabStop = False
        Me.rtxt_avg_Unit.Text = "m/s2"
        '
        'rtxt_avg
        '
        Me.rtxt_avg.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_avg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_avg.Location = New System.Drawing.Point(27, 160)
        Me.rtxt_avg.Multiline = False
        Me.rtxt_avg.Name = "rtxt_avg"
        Me.rtxt_avg.ReadOnly = True
        Me.rtxt_avg.Size = New System.Drawing.Size(31, 21)
        Me.rtxt_avg.TabIndex = 33
        Me.rtxt_avg.TabStop = False
        Me.rtxt_avg.Text = "avg"
        '
        'txt_avg
        '
        Me.txt_avg.Location = New System.Drawing.Point(64, 157)
        Me.txt_avg.Name = "txt_avg"
        Me.txt_avg.ReadOnly = True
        Me.txt_avg.Size = New System.Drawing.Size(74, 20)
        Me.txt_avg.TabIndex = 32
        Me.txt_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rtxt_avg_ag
        '
        Me.rtxt_avg_ag.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_avg_ag.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_avg_ag.Location = New System.Drawing.Point(10, 134)
        Me.rtxt_avg_ag.Multiline = False
        Me.rtxt_avg_ag.Name = "rtxt_avg_ag"
        Me.rtxt_avg_ag.ReadOnly = True
        Me.rtxt_avg_ag.Size = New System.Drawing.Size(48, 21)
        Me.rtxt_avg_ag.TabIndex = 31
        Me.rtxt_avg_ag.TabStop = False
        Me.rtxt_avg_ag.Text = "avg/ag"
        '
        'lbl_Sv
        '
        Me.lbl_Sv.AutoSize = True
        Me.lbl_Sv.Location = New System.Drawing.Point(35, 30)
        Me.lbl_Sv.Name = "lbl_Sv"
        Me.lbl_Sv.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Sv.TabIndex = 27
        Me.lbl_Sv.Text = "S ="
        '
        'txt_Sv
        '
        Me.txt_Sv.Location = New System.Drawing.Point(64, 27)
        Me.txt_Sv.Name = "txt_Sv"
        Me.txt_Sv.ReadOnly = True
        Me.txt_Sv.Size = New System.Drawing.Size(74, 20)
        Me.txt_Sv.TabIndex = 20
        Me.txt_Sv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_avg_ag
        '
        Me.txt_avg_ag.Location = New System.Drawing.Point(64, 131)
        Me.txt_avg_ag.Name = "txt_avg_ag"
        Me.txt_avg_ag.Size = New System.Drawing.Size(74, 20)
        Me.txt_avg_ag.TabIndex = 30
        Me.txt_avg_ag.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TDv_Unit
        '
        Me.lbl_TDv_Unit.AutoSize = True
        Me.lbl_TDv_Unit.Location = New System.Drawing.Point(141, 109)
        Me.lbl_TDv_Unit.Name = "lbl_TDv_Unit"
        Me.lbl_TDv_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TDv_Unit.TabIndex = 23
        Me.lbl_TDv_Unit.Text = "s"
        '
        'rtxt_TDv
        '
        Me.rtxt_TDv.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TDv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TDv.Location = New System.Drawing.Point(31, 108)
        Me.rtxt_TDv.Multiline = False
        Me.rtxt_TDv.Name = "rtxt_TDv"
        Me.rtxt_TDv.ReadOnly = True
        Me.rtxt_TDv.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TDv.TabIndex = 21
        Me.rtxt_TDv.TabStop = False
        Me.rtxt_TDv.Text = "TD"
        '
        'txt_TDv
        '
        Me.txt_TDv.Location = New System.Drawing.Point(64, 105)
        Me.txt_TDv.Name = "txt_TDv"
        Me.txt_TDv.Size = New System.Drawing.Size(74, 20)
        Me.txt_TDv.TabIndex = 23
        Me.txt_TDv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TCv_Unit
        '
        Me.lbl_TCv_Unit.AutoSize = True
        Me.lbl_TCv_Unit.Location = New System.Drawing.Point(141, 83)
        Me.lbl_TCv_Unit.Name = "lbl_TCv_Unit"
        Me.lbl_TCv_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TCv_Unit.TabIndex = 20
        Me.lbl_TCv_Unit.Text = "s"
        '
        'rtxt_TCv
        '
        Me.rtxt_TCv.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TCv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TCv.Location = New System.Drawing.Point(31, 82)
        Me.rtxt_TCv.Multiline = False
        Me.rtxt_TCv.Name = "rtxt_TCv"
        Me.rtxt_TCv.ReadOnly = True
        Me.rtxt_TCv.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TCv.TabIndex = 18
        Me.rtxt_TCv.TabStop = False
        Me.rtxt_TCv.Text = "TC"
        '
        'txt_TCv
        '
        Me.txt_TCv.Location = New System.Drawing.Point(64, 79)
        Me.txt_TCv.Name = "txt_TCv"
        Me.txt_TCv.Size = New System.Drawing.Size(74, 20)
        Me.txt_TCv.TabIndex = 22
        Me.txt_TCv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TBv_Unit
        '
        Me.lbl_TBv_Unit.AutoSize = True
        Me.lbl_TBv_Unit.Location = New System.Drawing.Point(141, 57)
        Me.lbl_TBv_Unit.Name = "lbl_TBv_Unit"
        Me.lbl_TBv_Unit.Size = New System.Drawing.Size(12, 13)
        Me.lbl_TBv_Unit.TabIndex = 17
        Me.lbl_TBv_Unit.Text = "s"
        '
        'rtxt_TBv
        '
        Me.rtxt_TBv.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_TBv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_TBv.Location = New System.Drawing.Point(31, 56)
        Me.rtxt_TBv.Multiline = False
        Me.rtxt_TBv.Name = "rtxt_TBv"
        Me.rtxt_TBv.ReadOnly = True
        Me.rtxt_TBv.Size = New System.Drawing.Size(29, 21)
        Me.rtxt_TBv.TabIndex = 15
        Me.rtxt_TBv.TabStop = False
        Me.rtxt_TBv.Text = "TB"
        '
        'txt_TBv
        '
        Me.txt_TBv.Location = New System.Drawing.Point(64, 53)
        Me.txt_TBv.Name = "txt_TBv"
        Me.txt_TBv.Size = New System.Drawing.Size(74, 20)
        Me.txt_TBv.TabIndex = 21
        Me.txt_TBv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Copy_VSpectrum
        '
        Me.btn_Copy_VSpectrum.Location = New System.Drawing.Point(6, 204)
        Me.btn_Copy_VSpectrum.Name = "btn_Copy_VSpectrum"
        Me.btn_Copy_VSpectrum.Size = New System.Drawing.Size(179, 23)
        Me.btn_Copy_VSpectrum.TabIndex = 29
        Me.btn_Copy_VSpectrum.Text = "&Copy Spectrum"
        Me.btn_Copy_VSpectrum.UseVisualStyleBackColor = True
        '
        'grp_VSpectre
        '
        Me.grp_VSpectre.Controls.Add(Me.rtxt_Neglected)
        Me.grp_VSpectre.Controls.Add(Me.img_VSpectre)
        Me.grp_VSpectre.Location = New System.Drawing.Point(191, 8)
        Me.grp_VSpectre.Name = "grp_VSpectre"
        Me.grp_VSpectre.Size = New System.Drawing.Size(550, 229)
        Me.grp_VSpectre.TabIndex = 27
        Me.grp_VSpectre.TabStop = False
        Me.grp_VSpectre.Text = "Design vertical response spectrum"
        '
        'rtxt_Neglected
        '
        Me.rtxt_Neglected.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_Neglected.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_Neglected.ForeColor = System.Drawing.Color.Red
        Me.rtxt_Neglected.Location = New System.Drawing.Point(52, 19)
        Me.rtxt_Neglected.Multiline = False
        Me.rtxt_Neglected.Name = "rtxt_Neglected"
        Me.rtxt_Neglected.ReadOnly = True
        Me.rtxt_Neglected.Size = New System.Drawing.Size(461, 17)
        Me.rtxt_Neglected.TabIndex = 32
        Me.rtxt_Neglected.TabStop = False
        Me.rtxt_Neglected.Text = "avg  > 0,25g : THE VERTICAL COMPONENT OF THE SEISMIC ACTION IS NEGLECTED"
        '
        'img_VSpectre
        '
        Me.img_VSpectre.BackColor = System.Drawing.SystemColors.Window
        Me.img_VSpectre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_VSpectre.Location = New System.Drawing.Point(9, 42)
        Me.img_VSpectre.Name = "img_VSpectre"
        Me.img_VSpectre.Size = New System.Drawing.Size(532, 177)
        Me.img_VSpectre.TabIndex = 28
        Me.img_VSpectre.TabStop = False
        '
        'Frm_Earthquake
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 672)
        Me.Controls.Add(Me.tab_Directions)
        Me.Controls.Add(Me.btn_Default)
        Me.Controls.Add(Me.grp_CalculationParameters)
        Me.Controls.Add(Me.grp_Parameters)
        Me.Controls.Add(Me.grp_Earthquake)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Parameters.SetHelpKeyword(Me, "0028")
        Me.hlp_Parameters.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Earthquake"
        Me.hlp_Parameters.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculation parameters"
        Me.grp_Earthquake.ResumeLayout(False)
        Me.grp_Earthquake.PerformLayout()
        Me.grp_Parameters.ResumeLayout(False)
        Me.grp_Parameters.PerformLayout()
        CType(Me.err_Earthquake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_HSpectrumParam.ResumeLayout(False)
        Me.grp_HSpectrumParam.PerformLayout()
        Me.grp_CalculationParameters.ResumeLayout(False)
        Me.grp_CalculationParameters.PerformLayout()
        CType(Me.img_HSpectre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_HSpectre.ResumeLayout(False)
        Me.tab_Directions.ResumeLayout(False)
        Me.tab_Horizontal.ResumeLayout(False)
        Me.tab_Vertical.ResumeLayout(False)
        Me.grp_VSpectrumParam.ResumeLayout(False)
        Me.grp_VSpectrumParam.PerformLayout()
        Me.grp_VSpectre.ResumeLayout(False)
        CType(Me.img_VSpectre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
