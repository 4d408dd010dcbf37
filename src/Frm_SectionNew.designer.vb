Partial Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SectionNew))
        Me.lbl_Rolled_Serie = New System.Windows.Forms.Label
        Me.lbl_Rolled_Number = New System.Windows.Forms.Label
        Me.img_Profile = New System.Windows.Forms.PictureBox
        Me.grp_TypeOfProfile = New System.Windows.Forms.GroupBox
        Me.lst_TypeOfProfile = New System.Windows.Forms.ListBox
        Me.grp_PRSDimensions_Geometry = New System.Windows.Forms.GroupBox
        Me.rtxt_PRSDimensions_r = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_Hw = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_tw = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_tf = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_bf = New System.Windows.Forms.RichTextBox
        Me.lbl_PRSDimensions_Rc_Unit = New System.Windows.Forms.Label
        Me.txt_PRSDimensions_Rc = New System.Windows.Forms.TextBox
        Me.lbl_PRSDimensions_Tw_Unit = New System.Windows.Forms.Label
        Me.txt_PRSDimensions_Hw = New System.Windows.Forms.TextBox
        Me.lbl_PRSDimensions_Hw_Unit = New System.Windows.Forms.Label
        Me.txt_PRSDimensions_Tw = New System.Windows.Forms.TextBox
        Me.lbl_PRSDimensions_Tf_Unit = New System.Windows.Forms.Label
        Me.txt_PRSDimensions_Tf = New System.Windows.Forms.TextBox
        Me.lbl_PRSDimensions_Bf_Unit = New System.Windows.Forms.Label
        Me.txt_PRSDimensions_Bf = New System.Windows.Forms.TextBox
        Me.btn_PRSDimensions_Add = New System.Windows.Forms.Button
        Me.lst_Rolled_Serie = New System.Windows.Forms.ListBox
        Me.grp_Profile = New System.Windows.Forms.GroupBox
        Me.grid_Properties = New System.Windows.Forms.DataGridView
        Me.col_Property = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.err_Calculation = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.hlp_Calculation = New System.Windows.Forms.HelpProvider
        Me.grp_Rolled = New System.Windows.Forms.GroupBox
        Me.lbl_VersionProfiles = New System.Windows.Forms.Label
        Me.lbl_Delivery = New System.Windows.Forms.Label
        Me.lst_Rolled_Profiles = New System.Windows.Forms.ListBox
        Me.grid_Delivery = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grp_PRSDimensions = New System.Windows.Forms.GroupBox
        Me.lbl_PRSDimensions_Profile = New System.Windows.Forms.Label
        Me.lst_PRSDimensions_Profiles = New System.Windows.Forms.ListBox
        Me.btn_PRSDimensions_Remove = New System.Windows.Forms.Button
        Me.grp_PRSCatalogue = New System.Windows.Forms.GroupBox
        Me.lst_PRSCatalogue_Profile = New System.Windows.Forms.ListBox
        Me.lst_PRSCatalogue_Serie = New System.Windows.Forms.ListBox
        Me.lbl_PRSCatalogue_Serie = New System.Windows.Forms.Label
        Me.lbl_PRSCatalogue_Profile = New System.Windows.Forms.Label
        Me.grp_Steel = New System.Windows.Forms.GroupBox
        Me.lbl_tecom2 = New System.Windows.Forms.Label
        Me.lnk_tecom = New System.Windows.Forms.LinkLabel
        Me.lbl_tecom1 = New System.Windows.Forms.Label
        Me.lbl_VersionAciers = New System.Windows.Forms.Label
        Me.rtxt_fy = New System.Windows.Forms.RichTextBox
        Me.lbl_fy_Unit = New System.Windows.Forms.Label
        Me.txt_fy = New System.Windows.Forms.TextBox
        Me.chk_FyImposed = New System.Windows.Forms.CheckBox
        Me.img_ReductionCurve = New System.Windows.Forms.PictureBox
        Me.grid_Steel = New System.Windows.Forms.DataGridView
        Me.col_Steel_Grade = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Steel_Quality = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Steel_Curve = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tip_Calculation = New System.Windows.Forms.ToolTip(Me.components)
        Me.img_Expert = New System.Windows.Forms.PictureBox
        CType(Me.img_Profile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_TypeOfProfile.SuspendLayout()
        Me.grp_PRSDimensions_Geometry.SuspendLayout()
        Me.grp_Profile.SuspendLayout()
        CType(Me.grid_Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.err_Calculation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Rolled.SuspendLayout()
        CType(Me.grid_Delivery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PRSDimensions.SuspendLayout()
        Me.grp_PRSCatalogue.SuspendLayout()
        Me.grp_Steel.SuspendLayout()
        CType(Me.img_ReductionCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid_Steel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Rolled_Serie
        '
        Me.lbl_Rolled_Serie.AutoSize = True
        Me.lbl_Rolled_Serie.Location = New System.Drawing.Point(10, 24)
        Me.lbl_Rolled_Serie.Name = "lbl_Rolled_Serie"
        Me.lbl_Rolled_Serie.Size = New System.Drawing.Size(36, 13)
        Me.lbl_Rolled_Serie.TabIndex = 4
        Me.lbl_Rolled_Serie.Text = "Series"
        '
        'lbl_Rolled_Number
        '
        Me.lbl_Rolled_Number.AutoSize = True
        Me.lbl_Rolled_Number.Location = New System.Drawing.Point(136, 24)
        Me.lbl_Rolled_Number.Name = "lbl_Rolled_Number"
        Me.lbl_Rolled_Number.Size = New System.Drawing.Size(36, 13)
        Me.lbl_Rolled_Number.TabIndex = 9
        Me.lbl_Rolled_Number.Text = "Profile"
        '
        'img_Profile
        '
        Me.img_Profile.BackColor = System.Drawing.SystemColors.Window
        Me.img_Profile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_Profile.Location = New System.Drawing.Point(14, 152)
        Me.img_Profile.Name = "img_Profile"
        Me.img_Profile.Size = New System.Drawing.Size(257, 327)
        Me.img_Profile.TabIndex = 14
        Me.img_Profile.TabStop = False
        '
        'grp_TypeOfProfile
        '
        Me.grp_TypeOfProfile.Controls.Add(Me.lst_TypeOfProfile)
        Me.grp_TypeOfProfile.ForeColor = System.Drawing.Color.DarkRed
        Me.grp_TypeOfProfile.Location = New System.Drawing.Point(12, 12)
        Me.grp_TypeOfProfile.Name = "grp_TypeOfProfile"
        Me.grp_TypeOfProfile.Size = New System.Drawing.Size(133, 177)
        Me.grp_TypeOfProfile.TabIndex = 1
        Me.grp_TypeOfProfile.TabStop = False
        Me.grp_TypeOfProfile.Text = "Type of profile"
        '
        'lst_TypeOfProfile
        '
        Me.lst_TypeOfProfile.FormattingEnabled = True
        Me.lst_TypeOfProfile.Location = New System.Drawing.Point(14, 29)
        Me.lst_TypeOfProfile.Name = "lst_TypeOfProfile"
        Me.lst_TypeOfProfile.Size = New System.Drawing.Size(107, 134)
        Me.lst_TypeOfProfile.TabIndex = 2
        '
        'grp_PRSDimensions_Geometry
        '
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.rtxt_PRSDimensions_r)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.rtxt_PRSDimensions_Hw)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.rtxt_PRSDimensions_tw)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.rtxt_PRSDimensions_tf)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.rtxt_PRSDimensions_bf)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.lbl_PRSDimensions_Rc_Unit)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.txt_PRSDimensions_Rc)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.lbl_PRSDimensions_Tw_Unit)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.txt_PRSDimensions_Hw)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.lbl_PRSDimensions_Hw_Unit)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.txt_PRSDimensions_Tw)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.lbl_PRSDimensions_Tf_Unit)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.txt_PRSDimensions_Tf)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.lbl_PRSDimensions_Bf_Unit)
        Me.grp_PRSDimensions_Geometry.Controls.Add(Me.txt_PRSDimensions_Bf)
        Me.grp_PRSDimensions_Geometry.Location = New System.Drawing.Point(70, ROWHEIGHT)
        Me.grp_PRSDimensions_Geometry.Name = "grp_PRSDimensions_Geometry"
        Me.grp_PRSDimensions_Geometry.Size = New System.Drawing.Size(120, 139)
        Me.grp_PRSDimensions_Geometry.TabIndex = 12
        Me.grp_PRSDimensions_Geometry.TabStop = False
        Me.grp_PRSDimensions_Geometry.Text = "Geometry"
        '
        'rtxt_PRSDimensions_r
        '
        Me.rtxt_PRSDimensions_r.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_r.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_r.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_r.Location = New System.Drawing.Point(15, 114)
        Me.rtxt_PRSDimensions_r.Multiline = False
        Me.rtxt_PRSDimensions_r.Name = "rtxt_PRSDimensions_r"
        Me.rtxt_PRSDimensions_r.ReadOnly = True
        Me.rtxt_PRSDimensions_r.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_r.TabIndex = 27
        Me.rtxt_PRSDimensions_r.TabStop = False
        Me.rtxt_PRSDimensions_r.Text = "r"
        '
        'rtxt_PRSDimensions_Hw
        '
        Me.rtxt_PRSDimensions_Hw.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_Hw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_Hw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_Hw.Location = New System.Drawing.Point(15, 68)
        Me.rtxt_PRSDimensions_Hw.Multiline = False
        Me.rtxt_PRSDimensions_Hw.Name = "rtxt_PRSDimensions_Hw"
        Me.rtxt_PRSDimensions_Hw.ReadOnly = True
        Me.rtxt_PRSDimensions_Hw.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_Hw.TabIndex = ROWHEIGHT
        Me.rtxt_PRSDimensions_Hw.TabStop = False
        Me.rtxt_PRSDimensions_Hw.Text = "hw"
        '
        'rtxt_PRSDimensions_tw
        '
        Me.rtxt_PRSDimensions_tw.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_tw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_tw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_tw.Location = New System.Drawing.Point(15, 91)
        Me.rtxt_PRSDimensions_tw.Multiline = False
        Me.rtxt_PRSDimensions_tw.Name = "rtxt_PRSDimensions_tw"
        Me.rtxt_PRSDimensions_tw.ReadOnly = True
        Me.rtxt_PRSDimensions_tw.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_tw.TabIndex = 24
        Me.rtxt_PRSDimensions_tw.TabStop = False
        Me.rtxt_PRSDimensions_tw.Text = "tw"
        '
        'rtxt_PRSDimensions_tf
        '
        Me.rtxt_PRSDimensions_tf.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_tf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_tf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_tf.Location = New System.Drawing.Point(15, 45)
        Me.rtxt_PRSDimensions_tf.Multiline = False
        Me.rtxt_PRSDimensions_tf.Name = "rtxt_PRSDimensions_tf"
        Me.rtxt_PRSDimensions_tf.ReadOnly = True
        Me.rtxt_PRSDimensions_tf.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_tf.TabIndex = 18
        Me.rtxt_PRSDimensions_tf.TabStop = False
        Me.rtxt_PRSDimensions_tf.Text = "tf"
        '
        'rtxt_PRSDimensions_bf
        '
        Me.rtxt_PRSDimensions_bf.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_bf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_bf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_bf.Location = New System.Drawing.Point(15, 24)
        Me.rtxt_PRSDimensions_bf.Multiline = False
        Me.rtxt_PRSDimensions_bf.Name = "rtxt_PRSDimensions_bf"
        Me.rtxt_PRSDimensions_bf.ReadOnly = True
        Me.rtxt_PRSDimensions_bf.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_bf.TabIndex = 13
        Me.rtxt_PRSDimensions_bf.TabStop = False
        Me.rtxt_PRSDimensions_bf.Text = "bf"
        '
        'lbl_PRSDimensions_Rc_Unit
        '
        Me.lbl_PRSDimensions_Rc_Unit.AutoSize = True
        Me.lbl_PRSDimensions_Rc_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_PRSDimensions_Rc_Unit.Location = New System.Drawing.Point(90, 115)
        Me.lbl_PRSDimensions_Rc_Unit.Name = "lbl_PRSDimensions_Rc_Unit"
        Me.lbl_PRSDimensions_Rc_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_PRSDimensions_Rc_Unit.TabIndex = 29
        Me.lbl_PRSDimensions_Rc_Unit.Text = "mm"
        '
        'txt_PRSDimensions_Rc
        '
        Me.txt_PRSDimensions_Rc.Location = New System.Drawing.Point(35, 112)
        Me.txt_PRSDimensions_Rc.Name = "txt_PRSDimensions_Rc"
        Me.txt_PRSDimensions_Rc.Size = New System.Drawing.Size(49, 20)
        Me.txt_PRSDimensions_Rc.TabIndex = 28
        Me.txt_PRSDimensions_Rc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_PRSDimensions_Tw_Unit
        '
        Me.lbl_PRSDimensions_Tw_Unit.AutoSize = True
        Me.lbl_PRSDimensions_Tw_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_PRSDimensions_Tw_Unit.Location = New System.Drawing.Point(90, 92)
        Me.lbl_PRSDimensions_Tw_Unit.Name = "lbl_PRSDimensions_Tw_Unit"
        Me.lbl_PRSDimensions_Tw_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_PRSDimensions_Tw_Unit.TabIndex = 26
        Me.lbl_PRSDimensions_Tw_Unit.Text = "mm"
        '
        'txt_PRSDimensions_Hw
        '
        Me.txt_PRSDimensions_Hw.Location = New System.Drawing.Point(35, 66)
        Me.txt_PRSDimensions_Hw.Name = "txt_PRSDimensions_Hw"
        Me.txt_PRSDimensions_Hw.Size = New System.Drawing.Size(49, 20)
        Me.txt_PRSDimensions_Hw.TabIndex = 22
        Me.txt_PRSDimensions_Hw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_PRSDimensions_Hw_Unit
        '
        Me.lbl_PRSDimensions_Hw_Unit.AutoSize = True
        Me.lbl_PRSDimensions_Hw_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_PRSDimensions_Hw_Unit.Location = New System.Drawing.Point(90, 69)
        Me.lbl_PRSDimensions_Hw_Unit.Name = "lbl_PRSDimensions_Hw_Unit"
        Me.lbl_PRSDimensions_Hw_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_PRSDimensions_Hw_Unit.TabIndex = 23
        Me.lbl_PRSDimensions_Hw_Unit.Text = "mm"
        '
        'txt_PRSDimensions_Tw
        '
        Me.txt_PRSDimensions_Tw.Location = New System.Drawing.Point(35, 89)
        Me.txt_PRSDimensions_Tw.Name = "txt_PRSDimensions_Tw"
        Me.txt_PRSDimensions_Tw.Size = New System.Drawing.Size(49, 20)
        Me.txt_PRSDimensions_Tw.TabIndex = 25
        Me.txt_PRSDimensions_Tw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_PRSDimensions_Tf_Unit
        '
        Me.lbl_PRSDimensions_Tf_Unit.AutoSize = True
        Me.lbl_PRSDimensions_Tf_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_PRSDimensions_Tf_Unit.Location = New System.Drawing.Point(90, 46)
        Me.lbl_PRSDimensions_Tf_Unit.Name = "lbl_PRSDimensions_Tf_Unit"
        Me.lbl_PRSDimensions_Tf_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_PRSDimensions_Tf_Unit.TabIndex = 20
        Me.lbl_PRSDimensions_Tf_Unit.Text = "mm"
        '
        'txt_PRSDimensions_Tf
        '
        Me.txt_PRSDimensions_Tf.Location = New System.Drawing.Point(35, 43)
        Me.txt_PRSDimensions_Tf.Name = "txt_PRSDimensions_Tf"
        Me.txt_PRSDimensions_Tf.Size = New System.Drawing.Size(49, 20)
        Me.txt_PRSDimensions_Tf.TabIndex = 19
        Me.txt_PRSDimensions_Tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_PRSDimensions_Bf_Unit
        '
        Me.lbl_PRSDimensions_Bf_Unit.AutoSize = True
        Me.lbl_PRSDimensions_Bf_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_PRSDimensions_Bf_Unit.Location = New System.Drawing.Point(90, 24)
        Me.lbl_PRSDimensions_Bf_Unit.Name = "lbl_PRSDimensions_Bf_Unit"
        Me.lbl_PRSDimensions_Bf_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_PRSDimensions_Bf_Unit.TabIndex = 15
        Me.lbl_PRSDimensions_Bf_Unit.Text = "mm"
        '
        'txt_PRSDimensions_Bf
        '
        Me.txt_PRSDimensions_Bf.Location = New System.Drawing.Point(35, ROWHEIGHT)
        Me.txt_PRSDimensions_Bf.Name = "txt_PRSDimensions_Bf"
        Me.txt_PRSDimensions_Bf.Size = New System.Drawing.Size(49, 20)
        Me.txt_PRSDimensions_Bf.TabIndex = 14
        Me.txt_PRSDimensions_Bf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_PRSDimensions_Add
        '
        Me.btn_PRSDimensions_Add.Image = CType(resources.GetObject("btn_PRSDimensions_Add.Image"), System.Drawing.Image)
        Me.btn_PRSDimensions_Add.Location = New System.Drawing.Point(219, 66)
        Me.btn_PRSDimensions_Add.Name = "btn_PRSDimensions_Add"
        Me.btn_PRSDimensions_Add.Size = New System.Drawing.Size(26, 23)
        Me.btn_PRSDimensions_Add.TabIndex = 32
        Me.btn_PRSDimensions_Add.UseVisualStyleBackColor = True
        '
        'lst_Rolled_Serie
        '
        Me.lst_Rolled_Serie.FormattingEnabled = True
        Me.lst_Rolled_Serie.Location = New System.Drawing.Point(10, 42)
        Me.lst_Rolled_Serie.Name = "lst_Rolled_Serie"
        Me.lst_Rolled_Serie.Size = New System.Drawing.Size(120, 121)
        Me.lst_Rolled_Serie.TabIndex = 5
        '
        'grp_Profile
        '
        Me.grp_Profile.Controls.Add(Me.grid_Properties)
        Me.grp_Profile.Controls.Add(Me.img_Profile)
        Me.grp_Profile.Location = New System.Drawing.Point(707, 12)
        Me.grp_Profile.Name = "grp_Profile"
        Me.grp_Profile.Size = New System.Drawing.Size(284, 493)
        Me.grp_Profile.TabIndex = 48
        Me.grp_Profile.TabStop = False
        '
        'grid_Properties
        '
        Me.grid_Properties.AllowUserToAddRows = False
        Me.grid_Properties.AllowUserToDeleteRows = False
        Me.grid_Properties.AllowUserToResizeColumns = False
        Me.grid_Properties.AllowUserToResizeRows = False
        Me.grid_Properties.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Properties.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.grid_Properties.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Properties.ColumnHeadersVisible = False
        Me.grid_Properties.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Property, Me.col_Value})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Properties.DefaultCellStyle = DataGridViewCellStyle15
        Me.grid_Properties.Location = New System.Drawing.Point(14, 22)
        Me.grid_Properties.MultiSelect = False
        Me.grid_Properties.Name = "grid_Properties"
        Me.grid_Properties.ReadOnly = True
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Properties.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.grid_Properties.RowHeadersVisible = False
        Me.grid_Properties.RowTemplate.Height = 24
        Me.grid_Properties.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Properties.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Properties.ShowCellToolTips = False
        Me.grid_Properties.Size = New System.Drawing.Size(257, 113)
        Me.grid_Properties.TabIndex = 49
        '
        'col_Property
        '
        Me.col_Property.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Property.FillWeight = 50.0!
        Me.col_Property.HeaderText = "Properties"
        Me.col_Property.Name = "col_Property"
        Me.col_Property.ReadOnly = True
        '
        'col_Value
        '
        Me.col_Value.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Value.FillWeight = 50.0!
        Me.col_Value.HeaderText = "Value"
        Me.col_Value.Name = "col_Value"
        Me.col_Value.ReadOnly = True
        Me.col_Value.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(915, 511)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 50
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(834, 511)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'err_Calculation
        '
        Me.err_Calculation.ContainerControl = Me
        '
        'hlp_Calculation
        '
        '
        'grp_Rolled
        '
        Me.grp_Rolled.Controls.Add(Me.lbl_VersionProfiles)
        Me.grp_Rolled.Controls.Add(Me.lbl_Delivery)
        Me.grp_Rolled.Controls.Add(Me.lst_Rolled_Profiles)
        Me.grp_Rolled.Controls.Add(Me.grid_Delivery)
        Me.grp_Rolled.Controls.Add(Me.lst_Rolled_Serie)
        Me.grp_Rolled.Controls.Add(Me.lbl_Rolled_Serie)
        Me.grp_Rolled.Controls.Add(Me.lbl_Rolled_Number)
        Me.grp_Rolled.ForeColor = System.Drawing.Color.DarkRed
        Me.grp_Rolled.Location = New System.Drawing.Point(151, 12)
        Me.grp_Rolled.Name = "grp_Rolled"
        Me.grp_Rolled.Size = New System.Drawing.Size(546, 177)
        Me.grp_Rolled.TabIndex = 3
        Me.grp_Rolled.TabStop = False
        Me.grp_Rolled.Text = "Rolled profiles"
        '
        'lbl_VersionProfiles
        '
        Me.lbl_VersionProfiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_VersionProfiles.AutoSize = True
        Me.lbl_VersionProfiles.ForeColor = System.Drawing.Color.Black
        Me.lbl_VersionProfiles.Location = New System.Drawing.Point(474, 0)
        Me.lbl_VersionProfiles.Name = "lbl_VersionProfiles"
        Me.lbl_VersionProfiles.Size = New System.Drawing.Size(58, 13)
        Me.lbl_VersionProfiles.TabIndex = 53
        Me.lbl_VersionProfiles.Text = "v. 2015-01"
        Me.lbl_VersionProfiles.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Delivery
        '
        Me.lbl_Delivery.AutoSize = True
        Me.lbl_Delivery.Location = New System.Drawing.Point(274, 24)
        Me.lbl_Delivery.Name = "lbl_Delivery"
        Me.lbl_Delivery.Size = New System.Drawing.Size(96, 13)
        Me.lbl_Delivery.TabIndex = 13
        Me.lbl_Delivery.Text = "Delivery conditions"
        '
        'lst_Rolled_Profiles
        '
        Me.lst_Rolled_Profiles.FormattingEnabled = True
        Me.lst_Rolled_Profiles.Location = New System.Drawing.Point(139, 42)
        Me.lst_Rolled_Profiles.Name = "lst_Rolled_Profiles"
        Me.lst_Rolled_Profiles.Size = New System.Drawing.Size(132, 121)
        Me.lst_Rolled_Profiles.TabIndex = 12
        '
        'grid_Delivery
        '
        Me.grid_Delivery.AllowUserToAddRows = False
        Me.grid_Delivery.AllowUserToDeleteRows = False
        Me.grid_Delivery.AllowUserToResizeColumns = False
        Me.grid_Delivery.AllowUserToResizeRows = False
        Me.grid_Delivery.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grid_Delivery.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_Delivery.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Delivery.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grid_Delivery.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Delivery.ColumnHeadersVisible = False
        Me.grid_Delivery.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.DarkRed
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Delivery.DefaultCellStyle = DataGridViewCellStyle14
        Me.grid_Delivery.Location = New System.Drawing.Point(277, 42)
        Me.grid_Delivery.Name = "grid_Delivery"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Delivery.RowHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.grid_Delivery.RowHeadersVisible = False
        Me.grid_Delivery.RowTemplate.Height = 24
        Me.grid_Delivery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Delivery.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Delivery.ShowCellToolTips = False
        Me.grid_Delivery.Size = New System.Drawing.Size(255, 121)
        Me.grid_Delivery.TabIndex = 11
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn4.FillWeight = 10.0!
        Me.DataGridViewTextBoxColumn4.HeaderText = "col_Delivery_No"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Blue
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn5.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn5.HeaderText = "col_Delivery_Conditions"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'grp_PRSDimensions
        '
        Me.grp_PRSDimensions.Controls.Add(Me.lbl_PRSDimensions_Profile)
        Me.grp_PRSDimensions.Controls.Add(Me.lst_PRSDimensions_Profiles)
        Me.grp_PRSDimensions.Controls.Add(Me.btn_PRSDimensions_Remove)
        Me.grp_PRSDimensions.Controls.Add(Me.grp_PRSDimensions_Geometry)
        Me.grp_PRSDimensions.Controls.Add(Me.btn_PRSDimensions_Add)
        Me.grp_PRSDimensions.ForeColor = System.Drawing.Color.Maroon
        Me.grp_PRSDimensions.Location = New System.Drawing.Point(871, -2)
        Me.grp_PRSDimensions.Name = "grp_PRSDimensions"
        Me.grp_PRSDimensions.Size = New System.Drawing.Size(547, 177)
        Me.grp_PRSDimensions.TabIndex = 11
        Me.grp_PRSDimensions.TabStop = False
        Me.grp_PRSDimensions.Text = "Welded profiles (by Dimensions)"
        '
        'lbl_PRSDimensions_Profile
        '
        Me.lbl_PRSDimensions_Profile.AutoSize = True
        Me.lbl_PRSDimensions_Profile.Location = New System.Drawing.Point(273, 16)
        Me.lbl_PRSDimensions_Profile.Name = "lbl_PRSDimensions_Profile"
        Me.lbl_PRSDimensions_Profile.Size = New System.Drawing.Size(36, 13)
        Me.lbl_PRSDimensions_Profile.TabIndex = 31
        Me.lbl_PRSDimensions_Profile.Text = "Profile"
        '
        'lst_PRSDimensions_Profiles
        '
        Me.lst_PRSDimensions_Profiles.FormattingEnabled = True
        Me.lst_PRSDimensions_Profiles.Location = New System.Drawing.Point(271, 34)
        Me.lst_PRSDimensions_Profiles.Name = "lst_PRSDimensions_Profiles"
        Me.lst_PRSDimensions_Profiles.Size = New System.Drawing.Size(210, 95)
        Me.lst_PRSDimensions_Profiles.TabIndex = 33
        '
        'btn_PRSDimensions_Remove
        '
        Me.btn_PRSDimensions_Remove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_PRSDimensions_Remove.Location = New System.Drawing.Point(405, 137)
        Me.btn_PRSDimensions_Remove.Name = "btn_PRSDimensions_Remove"
        Me.btn_PRSDimensions_Remove.Size = New System.Drawing.Size(76, 23)
        Me.btn_PRSDimensions_Remove.TabIndex = 34
        Me.btn_PRSDimensions_Remove.Text = "Remove"
        Me.btn_PRSDimensions_Remove.UseVisualStyleBackColor = True
        '
        'grp_PRSCatalogue
        '
        Me.grp_PRSCatalogue.Controls.Add(Me.lst_PRSCatalogue_Profile)
        Me.grp_PRSCatalogue.Controls.Add(Me.lst_PRSCatalogue_Serie)
        Me.grp_PRSCatalogue.Controls.Add(Me.lbl_PRSCatalogue_Serie)
        Me.grp_PRSCatalogue.Controls.Add(Me.lbl_PRSCatalogue_Profile)
        Me.grp_PRSCatalogue.ForeColor = System.Drawing.Color.Maroon
        Me.grp_PRSCatalogue.Location = New System.Drawing.Point(703, 195)
        Me.grp_PRSCatalogue.Name = "grp_PRSCatalogue"
        Me.grp_PRSCatalogue.Size = New System.Drawing.Size(546, 177)
        Me.grp_PRSCatalogue.TabIndex = 34
        Me.grp_PRSCatalogue.TabStop = False
        Me.grp_PRSCatalogue.Text = "Welded profiles (in Catalogue)"
        '
        'lst_PRSCatalogue_Profile
        '
        Me.lst_PRSCatalogue_Profile.FormattingEnabled = True
        Me.lst_PRSCatalogue_Profile.Location = New System.Drawing.Point(273, 42)
        Me.lst_PRSCatalogue_Profile.Name = "lst_PRSCatalogue_Profile"
        Me.lst_PRSCatalogue_Profile.Size = New System.Drawing.Size(207, 121)
        Me.lst_PRSCatalogue_Profile.TabIndex = 40
        '
        'lst_PRSCatalogue_Serie
        '
        Me.lst_PRSCatalogue_Serie.FormattingEnabled = True
        Me.lst_PRSCatalogue_Serie.Location = New System.Drawing.Point(70, 42)
        Me.lst_PRSCatalogue_Serie.Name = "lst_PRSCatalogue_Serie"
        Me.lst_PRSCatalogue_Serie.Size = New System.Drawing.Size(120, 121)
        Me.lst_PRSCatalogue_Serie.TabIndex = 36
        '
        'lbl_PRSCatalogue_Serie
        '
        Me.lbl_PRSCatalogue_Serie.AutoSize = True
        Me.lbl_PRSCatalogue_Serie.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_PRSCatalogue_Serie.Location = New System.Drawing.Point(70, 24)
        Me.lbl_PRSCatalogue_Serie.Name = "lbl_PRSCatalogue_Serie"
        Me.lbl_PRSCatalogue_Serie.Size = New System.Drawing.Size(31, 13)
        Me.lbl_PRSCatalogue_Serie.TabIndex = 35
        Me.lbl_PRSCatalogue_Serie.Text = "Serie"
        '
        'lbl_PRSCatalogue_Profile
        '
        Me.lbl_PRSCatalogue_Profile.AutoSize = True
        Me.lbl_PRSCatalogue_Profile.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_PRSCatalogue_Profile.Location = New System.Drawing.Point(273, 24)
        Me.lbl_PRSCatalogue_Profile.Name = "lbl_PRSCatalogue_Profile"
        Me.lbl_PRSCatalogue_Profile.Size = New System.Drawing.Size(36, 13)
        Me.lbl_PRSCatalogue_Profile.TabIndex = 39
        Me.lbl_PRSCatalogue_Profile.Text = "Profile"
        '
        'grp_Steel
        '
        Me.grp_Steel.Controls.Add(Me.lbl_tecom2)
        Me.grp_Steel.Controls.Add(Me.lnk_tecom)
        Me.grp_Steel.Controls.Add(Me.lbl_tecom1)
        Me.grp_Steel.Controls.Add(Me.lbl_VersionAciers)
        Me.grp_Steel.Controls.Add(Me.rtxt_fy)
        Me.grp_Steel.Controls.Add(Me.lbl_fy_Unit)
        Me.grp_Steel.Controls.Add(Me.txt_fy)
        Me.grp_Steel.Controls.Add(Me.chk_FyImposed)
        Me.grp_Steel.Controls.Add(Me.img_ReductionCurve)
        Me.grp_Steel.Controls.Add(Me.grid_Steel)
        Me.grp_Steel.ForeColor = System.Drawing.Color.DarkRed
        Me.grp_Steel.Location = New System.Drawing.Point(12, 195)
        Me.grp_Steel.Name = "grp_Steel"
        Me.grp_Steel.Size = New System.Drawing.Size(685, 310)
        Me.grp_Steel.TabIndex = 51
        Me.grp_Steel.TabStop = False
        Me.grp_Steel.Text = "Steel"
        '
        'lbl_tecom2
        '
        Me.lbl_tecom2.BackColor = System.Drawing.SystemColors.Window
        Me.lbl_tecom2.Location = New System.Drawing.Point(341, 103)
        Me.lbl_tecom2.Name = "lbl_tecom2"
        Me.lbl_tecom2.Size = New System.Drawing.Size(304, 25)
        Me.lbl_tecom2.TabIndex = 66
        Me.lbl_tecom2.Text = "L'assistance technique est à votre disposition:"
        Me.lbl_tecom2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lnk_tecom
        '
        Me.lnk_tecom.BackColor = System.Drawing.SystemColors.Window
        Me.lnk_tecom.Location = New System.Drawing.Point(338, 128)
        Me.lnk_tecom.Name = "lnk_tecom"
        Me.lnk_tecom.Size = New System.Drawing.Size(307, 23)
        Me.lnk_tecom.TabIndex = 65
        Me.lnk_tecom.TabStop = True
        Me.lnk_tecom.Text = "profiles.support@vendor.example"
        Me.lnk_tecom.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_tecom1
        '
        Me.lbl_tecom1.BackColor = System.Drawing.SystemColors.Window
        Me.lbl_tecom1.Location = New System.Drawing.Point(341, 47)
        Me.lbl_tecom1.Name = "lbl_tecom1"
        Me.lbl_tecom1.Size = New System.Drawing.Size(304, 46)
        Me.lbl_tecom1.TabIndex = 64
        Me.lbl_tecom1.Text = "Les profilés laminés à chaud avec des limites d'élasticité inférieure à 355 N/mm2" & _
            " conduisent en général à des dimensionnements moins économiques."
        Me.lbl_tecom1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lbl_VersionAciers
        '
        Me.lbl_VersionAciers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_VersionAciers.AutoSize = True
        Me.lbl_VersionAciers.ForeColor = System.Drawing.Color.Black
        Me.lbl_VersionAciers.Location = New System.Drawing.Point(613, 0)
        Me.lbl_VersionAciers.Name = "lbl_VersionAciers"
        Me.lbl_VersionAciers.Size = New System.Drawing.Size(58, 13)
        Me.lbl_VersionAciers.TabIndex = 49
        Me.lbl_VersionAciers.Text = "v. 2015-01"
        Me.lbl_VersionAciers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rtxt_fy
        '
        Me.rtxt_fy.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_fy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_fy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_fy.Location = New System.Drawing.Point(206, 22)
        Me.rtxt_fy.Multiline = False
        Me.rtxt_fy.Name = "rtxt_fy"
        Me.rtxt_fy.ReadOnly = True
        Me.rtxt_fy.Size = New System.Drawing.Size(19, 19)
        Me.rtxt_fy.TabIndex = 46
        Me.rtxt_fy.TabStop = False
        Me.rtxt_fy.Text = "fy"
        '
        'lbl_fy_Unit
        '
        Me.lbl_fy_Unit.AutoSize = True
        Me.lbl_fy_Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fy_Unit.Location = New System.Drawing.Point(281, 22)
        Me.lbl_fy_Unit.Name = "lbl_fy_Unit"
        Me.lbl_fy_Unit.Size = New System.Drawing.Size(29, 13)
        Me.lbl_fy_Unit.TabIndex = 48
        Me.lbl_fy_Unit.Text = "MPa"
        '
        'txt_fy
        '
        Me.txt_fy.Location = New System.Drawing.Point(226, 19)
        Me.txt_fy.Name = "txt_fy"
        Me.txt_fy.Size = New System.Drawing.Size(49, 20)
        Me.txt_fy.TabIndex = 47
        Me.txt_fy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk_FyImposed
        '
        Me.chk_FyImposed.AutoSize = True
        Me.chk_FyImposed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_FyImposed.Location = New System.Drawing.Point(16, 24)
        Me.chk_FyImposed.Name = "chk_FyImposed"
        Me.chk_FyImposed.Size = New System.Drawing.Size(132, 17)
        Me.chk_FyImposed.TabIndex = 45
        Me.chk_FyImposed.Text = "Yield strength imposed"
        Me.chk_FyImposed.UseVisualStyleBackColor = True
        '
        'img_ReductionCurve
        '
        Me.img_ReductionCurve.BackColor = System.Drawing.SystemColors.Window
        Me.img_ReductionCurve.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_ReductionCurve.Location = New System.Drawing.Point(317, 23)
        Me.img_ReductionCurve.Name = "img_ReductionCurve"
        Me.img_ReductionCurve.Size = New System.Drawing.Size(354, 270)
        Me.img_ReductionCurve.TabIndex = 44
        Me.img_ReductionCurve.TabStop = False
        '
        'grid_Steel
        '
        Me.grid_Steel.AllowUserToAddRows = False
        Me.grid_Steel.AllowUserToDeleteRows = False
        Me.grid_Steel.AllowUserToResizeColumns = False
        Me.grid_Steel.AllowUserToResizeRows = False
        Me.grid_Steel.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_Steel.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Steel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.grid_Steel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Steel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Steel_Grade, Me.col_Steel_Quality, Me.col_Steel_Curve})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.DarkRed
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Steel.DefaultCellStyle = DataGridViewCellStyle9
        Me.grid_Steel.Location = New System.Drawing.Point(16, 47)
        Me.grid_Steel.MultiSelect = False
        Me.grid_Steel.Name = "grid_Steel"
        Me.grid_Steel.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Steel.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grid_Steel.RowHeadersVisible = False
        Me.grid_Steel.RowTemplate.Height = 24
        Me.grid_Steel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Steel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Steel.ShowCellToolTips = False
        Me.grid_Steel.Size = New System.Drawing.Size(295, 246)
        Me.grid_Steel.TabIndex = 43
        '
        'col_Steel_Grade
        '
        Me.col_Steel_Grade.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Steel_Grade.FillWeight = 30.0!
        Me.col_Steel_Grade.HeaderText = "Grade"
        Me.col_Steel_Grade.Name = "col_Steel_Grade"
        Me.col_Steel_Grade.ReadOnly = True
        Me.col_Steel_Grade.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Steel_Grade.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Steel_Quality
        '
        Me.col_Steel_Quality.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Steel_Quality.FillWeight = 30.0!
        Me.col_Steel_Quality.HeaderText = "Quality"
        Me.col_Steel_Quality.Name = "col_Steel_Quality"
        Me.col_Steel_Quality.ReadOnly = True
        Me.col_Steel_Quality.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Steel_Quality.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Steel_Curve
        '
        Me.col_Steel_Curve.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.NullValue = Nothing
        Me.col_Steel_Curve.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_Steel_Curve.FillWeight = 40.0!
        Me.col_Steel_Curve.HeaderText = "Reduction curve"
        Me.col_Steel_Curve.Name = "col_Steel_Curve"
        Me.col_Steel_Curve.ReadOnly = True
        Me.col_Steel_Curve.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Steel_Curve.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'img_Expert
        '
        Me.img_Expert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.img_Expert.Image = CType(resources.GetObject("img_Expert.Image"), System.Drawing.Image)
        Me.img_Expert.Location = New System.Drawing.Point(12, 511)
        Me.img_Expert.Name = "img_Expert"
        Me.img_Expert.Size = New System.Drawing.Size(25, 26)
        Me.img_Expert.TabIndex = 52
        Me.img_Expert.TabStop = False
        '
        'Frm_SectionNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 548)
        Me.Controls.Add(Me.img_Expert)
        Me.Controls.Add(Me.grp_Steel)
        Me.Controls.Add(Me.grp_PRSDimensions)
        Me.Controls.Add(Me.grp_PRSCatalogue)
        Me.Controls.Add(Me.grp_Rolled)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Profile)
        Me.Controls.Add(Me.grp_TypeOfProfile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Calculation.SetHelpKeyword(Me, "0014")
        Me.hlp_Calculation.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_SectionNew"
        Me.hlp_Calculation.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Profile"
        CType(Me.img_Profile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_TypeOfProfile.ResumeLayout(False)
        Me.grp_PRSDimensions_Geometry.ResumeLayout(False)
        Me.grp_PRSDimensions_Geometry.PerformLayout()
        Me.grp_Profile.ResumeLayout(False)
        CType(Me.grid_Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.err_Calculation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Rolled.ResumeLayout(False)
        Me.grp_Rolled.PerformLayout()
        CType(Me.grid_Delivery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PRSDimensions.ResumeLayout(False)
        Me.grp_PRSDimensions.PerformLayout()
        Me.grp_PRSCatalogue.ResumeLayout(False)
        Me.grp_PRSCatalogue.PerformLayout()
        Me.grp_Steel.ResumeLayout(False)
        Me.grp_Steel.PerformLayout()
        CType(Me.img_ReductionCurve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid_Steel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
