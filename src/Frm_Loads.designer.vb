Partial Class Frm_Loads
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Loads))
        Me.grp_LoadCases = New System.Windows.Forms.GroupBox()
        Me.chk_ShowAllLoadCases = New System.Windows.Forms.CheckBox()
        Me.chk_PoidsPropre = New System.Windows.Forms.CheckBox()
        Me.btn_LoadCase_Add = New System.Windows.Forms.Button()
        Me.btn_LoadCase_Remove = New System.Windows.Forms.Button()
        Me.grid_LoadCases = New System.Windows.Forms.DataGridView()
        Me.col_LoadCase_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_Notation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_Psi0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_Psi1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_Psi2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase_phi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grp_ConcentratedLoads = New System.Windows.Forms.GroupBox()
        Me.btn_ConLoads_Copy = New System.Windows.Forms.Button()
        Me.grid_ConLoads = New System.Windows.Forms.DataGridView()
        Me.col_ConLoads_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_VerticalPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_System = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_Fh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_Fv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_M = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConLoads_Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.btn_ConLoads_Remove = New System.Windows.Forms.Button()
        Me.btn_ConLoads_Add = New System.Windows.Forms.Button()
        Me.grp_DistributedLoads = New System.Windows.Forms.GroupBox()
        Me.btn_DisLoads_Copy = New System.Windows.Forms.Button()
        Me.grid_DisLoads = New System.Windows.Forms.DataGridView()
        Me.col_DisLoads_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_x1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_x2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_VerticalPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_System = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_qh1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_qv1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_qh2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_qv2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_DisLoads_Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.btn_DisLoads_Remove = New System.Windows.Forms.Button()
        Me.btn_DisLoads_Add = New System.Windows.Forms.Button()
        Me.btn_Units = New System.Windows.Forms.Button()
        Me.grp_PortalFrame = New System.Windows.Forms.GroupBox()
        Me.Toolbar_Loads = New System.Windows.Forms.StatusStrip()
        Me.Toolbar_Loads_Dimensions = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pic_Span = New System.Windows.Forms.PictureBox()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.grp_Element = New System.Windows.Forms.GroupBox()
        Me.Status_Element = New System.Windows.Forms.StatusStrip()
        Me.Status_Element_Dimensions = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status_Element_Intensity = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status_Element_Restraints = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pic_Element = New System.Windows.Forms.PictureBox()
        Me.cmb_Elements = New System.Windows.Forms.ComboBox()
        Me.lbl_Expert = New System.Windows.Forms.Label()
        Me.img_Expert = New System.Windows.Forms.PictureBox()
        Me.hlp_Loads = New System.Windows.Forms.HelpProvider()
        Me.grp_LoadCases.SuspendLayout()
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_ConcentratedLoads.SuspendLayout()
        CType(Me.grid_ConLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_DistributedLoads.SuspendLayout()
        CType(Me.grid_DisLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PortalFrame.SuspendLayout()
        Me.Toolbar_Loads.SuspendLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Element.SuspendLayout()
        Me.Status_Element.SuspendLayout()
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_LoadCases
        '
        Me.grp_LoadCases.Controls.Add(Me.chk_ShowAllLoadCases)
        Me.grp_LoadCases.Controls.Add(Me.chk_PoidsPropre)
        Me.grp_LoadCases.Controls.Add(Me.btn_LoadCase_Add)
        Me.grp_LoadCases.Controls.Add(Me.btn_LoadCase_Remove)
        Me.grp_LoadCases.Controls.Add(Me.grid_LoadCases)
        Me.grp_LoadCases.Location = New System.Drawing.Point(12, 12)
        Me.grp_LoadCases.Name = "grp_LoadCases"
        Me.grp_LoadCases.Size = New System.Drawing.Size(451, 210)
        Me.grp_LoadCases.TabIndex = 0
        Me.grp_LoadCases.TabStop = False
        Me.grp_LoadCases.Text = "Load cases"
        '
        'chk_ShowAllLoadCases
        '
        Me.chk_ShowAllLoadCases.AutoSize = True
        Me.chk_ShowAllLoadCases.Checked = True
        Me.chk_ShowAllLoadCases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_ShowAllLoadCases.Location = New System.Drawing.Point(10, 42)
        Me.chk_ShowAllLoadCases.Name = "chk_ShowAllLoadCases"
        Me.chk_ShowAllLoadCases.Size = New System.Drawing.Size(193, 17)
        Me.chk_ShowAllLoadCases.TabIndex = 5
        Me.chk_ShowAllLoadCases.Text = "Display Snow and Wind load cases"
        Me.chk_ShowAllLoadCases.UseVisualStyleBackColor = True
        '
        'chk_PoidsPropre
        '
        Me.chk_PoidsPropre.AutoSize = True
        Me.chk_PoidsPropre.Checked = True
        Me.chk_PoidsPropre.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_PoidsPropre.Location = New System.Drawing.Point(10, 19)
        Me.chk_PoidsPropre.Name = "chk_PoidsPropre"
        Me.chk_PoidsPropre.Size = New System.Drawing.Size(190, 17)
        Me.chk_PoidsPropre.TabIndex = 4
        Me.chk_PoidsPropre.Text = "Member weight taken into account"
        Me.chk_PoidsPropre.UseVisualStyleBackColor = True
        '
        'btn_LoadCase_Add
        '
        Me.btn_LoadCase_Add.Location = New System.Drawing.Point(10, 178)
        Me.btn_LoadCase_Add.Name = "btn_LoadCase_Add"
        Me.btn_LoadCase_Add.Size = New System.Drawing.Size(75, 23)
        Me.btn_LoadCase_Add.TabIndex = 3
        Me.btn_LoadCase_Add.Text = "Add"
        Me.btn_LoadCase_Add.UseVisualStyleBackColor = True
        '
        'btn_LoadCase_Remove
        '
        Me.btn_LoadCase_Remove.Location = New System.Drawing.Point(91, 178)
        Me.btn_LoadCase_Remove.Name = "btn_LoadCase_Remove"
        Me.btn_LoadCase_Remove.Size = New System.Drawing.Size(90, 23)
        Me.btn_LoadCase_Remove.TabIndex = 1
        Me.btn_LoadCase_Remove.Text = "Remove"
        Me.btn_LoadCase_Remove.UseVisualStyleBackColor = True
        '
        'grid_LoadCases
        '
        Me.grid_LoadCases.AllowUserToAddRows = False
        Me.grid_LoadCases.AllowUserToDeleteRows = False
        Me.grid_LoadCases.AllowUserToResizeColumns = False
        Me.grid_LoadCases.AllowUserToResizeRows = False
        Me.grid_LoadCases.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_LoadCases.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_LoadCases.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_LoadCases.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_LoadCase_No, Me.col_LoadCase_Notation, Me.col_LoadCase_Description, Me.col_LoadCase_Psi0, Me.col_LoadCase_Psi1, Me.col_LoadCase_Psi2, Me.col_LoadCase_phi})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_LoadCases.DefaultCellStyle = DataGridViewCellStyle2
        Me.grid_LoadCases.Location = New System.Drawing.Point(10, 65)
        Me.grid_LoadCases.MultiSelect = False
        Me.grid_LoadCases.Name = "grid_LoadCases"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_LoadCases.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grid_LoadCases.RowHeadersVisible = False
        Me.grid_LoadCases.RowTemplate.Height = 24
        Me.grid_LoadCases.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_LoadCases.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_LoadCases.Size = New System.Drawing.Size(430, 107)
        Me.grid_LoadCases.TabIndex = 0
        '
        'col_LoadCase_No
        '
        Me.col_LoadCase_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.col_LoadCase_No.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_LoadCase_No.FillWeight = 8.0!
        Me.col_LoadCase_No.HeaderText = "No."
        Me.col_LoadCase_No.Name = "col_LoadCase_No"
        Me.col_LoadCase_No.ReadOnly = True
        Me.col_LoadCase_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_Notation
        '
        Me.col_LoadCase_Notation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LoadCase_Notation.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_LoadCase_Notation.FillWeight = 13.0!
        Me.col_LoadCase_Notation.HeaderText = "Notation"
        Me.col_LoadCase_Notation.MaxInputLength = 10
        Me.col_LoadCase_Notation.Name = "col_LoadCase_Notation"
        Me.col_LoadCase_Notation.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_Notation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_Description
        '
        Me.col_LoadCase_Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.col_LoadCase_Description.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_LoadCase_Description.FillWeight = 39.0!
        Me.col_LoadCase_Description.HeaderText = "Description"
        Me.col_LoadCase_Description.Name = "col_LoadCase_Description"
        Me.col_LoadCase_Description.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_Description.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_Psi0
        '
        Me.col_LoadCase_Psi0.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LoadCase_Psi0.DefaultCellStyle = DataGridViewCellStyle7
        Me.col_LoadCase_Psi0.FillWeight = 10.0!
        Me.col_LoadCase_Psi0.HeaderText = "Psi0"
        Me.col_LoadCase_Psi0.Name = "col_LoadCase_Psi0"
        Me.col_LoadCase_Psi0.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_Psi0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_Psi1
        '
        Me.col_LoadCase_Psi1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LoadCase_Psi1.DefaultCellStyle = DataGridViewCellStyle8
        Me.col_LoadCase_Psi1.FillWeight = 10.0!
        Me.col_LoadCase_Psi1.HeaderText = "Psi1"
        Me.col_LoadCase_Psi1.Name = "col_LoadCase_Psi1"
        Me.col_LoadCase_Psi1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_Psi1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_Psi2
        '
        Me.col_LoadCase_Psi2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LoadCase_Psi2.DefaultCellStyle = DataGridViewCellStyle9
        Me.col_LoadCase_Psi2.FillWeight = 10.0!
        Me.col_LoadCase_Psi2.HeaderText = "Psi2"
        Me.col_LoadCase_Psi2.Name = "col_LoadCase_Psi2"
        Me.col_LoadCase_Psi2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_Psi2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase_phi
        '
        Me.col_LoadCase_phi.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LoadCase_phi.DefaultCellStyle = DataGridViewCellStyle10
        Me.col_LoadCase_phi.FillWeight = 10.0!
        Me.col_LoadCase_phi.HeaderText = "phi"
        Me.col_LoadCase_phi.Name = "col_LoadCase_phi"
        Me.col_LoadCase_phi.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase_phi.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'grp_ConcentratedLoads
        '
        Me.grp_ConcentratedLoads.Controls.Add(Me.btn_ConLoads_Copy)
        Me.grp_ConcentratedLoads.Controls.Add(Me.grid_ConLoads)
        Me.grp_ConcentratedLoads.Controls.Add(Me.btn_ConLoads_Remove)
        Me.grp_ConcentratedLoads.Controls.Add(Me.btn_ConLoads_Add)
        Me.grp_ConcentratedLoads.Location = New System.Drawing.Point(469, 12)
        Me.grp_ConcentratedLoads.Name = "grp_ConcentratedLoads"
        Me.grp_ConcentratedLoads.Size = New System.Drawing.Size(537, 210)
        Me.grp_ConcentratedLoads.TabIndex = 1
        Me.grp_ConcentratedLoads.TabStop = False
        Me.grp_ConcentratedLoads.Text = "Concentrated loads (Load case 1)"
        '
        'btn_ConLoads_Copy
        '
        Me.btn_ConLoads_Copy.Location = New System.Drawing.Point(187, 178)
        Me.btn_ConLoads_Copy.Name = "btn_ConLoads_Copy"
        Me.btn_ConLoads_Copy.Size = New System.Drawing.Size(90, 23)
        Me.btn_ConLoads_Copy.TabIndex = 59
        Me.btn_ConLoads_Copy.Text = "Copy"
        Me.btn_ConLoads_Copy.UseVisualStyleBackColor = True
        '
        'grid_ConLoads
        '
        Me.grid_ConLoads.AllowUserToAddRows = False
        Me.grid_ConLoads.AllowUserToDeleteRows = False
        Me.grid_ConLoads.AllowUserToResizeColumns = False
        Me.grid_ConLoads.AllowUserToResizeRows = False
        Me.grid_ConLoads.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_ConLoads.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grid_ConLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_ConLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_ConLoads_No, Me.col_ConLoads_x, Me.col_ConLoads_VerticalPos, Me.col_ConLoads_System, Me.col_ConLoads_Fh, Me.col_ConLoads_Fv, Me.col_ConLoads_M, Me.col_ConLoads_Active})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_ConLoads.DefaultCellStyle = DataGridViewCellStyle12
        Me.grid_ConLoads.Location = New System.Drawing.Point(10, 50)
        Me.grid_ConLoads.MultiSelect = False
        Me.grid_ConLoads.Name = "grid_ConLoads"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_ConLoads.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grid_ConLoads.RowHeadersVisible = False
        Me.grid_ConLoads.RowTemplate.Height = 24
        Me.grid_ConLoads.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_ConLoads.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_ConLoads.Size = New System.Drawing.Size(516, 123)
        Me.grid_ConLoads.TabIndex = 58
        '
        'col_ConLoads_No
        '
        Me.col_ConLoads_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        Me.col_ConLoads_No.DefaultCellStyle = DataGridViewCellStyle14
        Me.col_ConLoads_No.FillWeight = 10.0!
        Me.col_ConLoads_No.HeaderText = "No."
        Me.col_ConLoads_No.Name = "col_ConLoads_No"
        Me.col_ConLoads_No.ReadOnly = True
        Me.col_ConLoads_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_x
        '
        Me.col_ConLoads_x.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConLoads_x.DefaultCellStyle = DataGridViewCellStyle15
        Me.col_ConLoads_x.FillWeight = 10.0!
        Me.col_ConLoads_x.HeaderText = "x (mm)"
        Me.col_ConLoads_x.Name = "col_ConLoads_x"
        Me.col_ConLoads_x.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_x.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_VerticalPos
        '
        Me.col_ConLoads_VerticalPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConLoads_VerticalPos.DefaultCellStyle = DataGridViewCellStyle16
        Me.col_ConLoads_VerticalPos.FillWeight = 20.0!
        Me.col_ConLoads_VerticalPos.HeaderText = "Position"
        Me.col_ConLoads_VerticalPos.Name = "col_ConLoads_VerticalPos"
        Me.col_ConLoads_VerticalPos.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_VerticalPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_System
        '
        Me.col_ConLoads_System.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_ConLoads_System.FillWeight = 15.0!
        Me.col_ConLoads_System.HeaderText = "System"
        Me.col_ConLoads_System.Name = "col_ConLoads_System"
        Me.col_ConLoads_System.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_System.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_Fh
        '
        Me.col_ConLoads_Fh.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConLoads_Fh.DefaultCellStyle = DataGridViewCellStyle17
        Me.col_ConLoads_Fh.FillWeight = 10.0!
        Me.col_ConLoads_Fh.HeaderText = "Fx (daN)"
        Me.col_ConLoads_Fh.Name = "col_ConLoads_Fh"
        Me.col_ConLoads_Fh.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_Fh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_Fv
        '
        Me.col_ConLoads_Fv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConLoads_Fv.DefaultCellStyle = DataGridViewCellStyle18
        Me.col_ConLoads_Fv.FillWeight = 10.0!
        Me.col_ConLoads_Fv.HeaderText = "Fz (daN)"
        Me.col_ConLoads_Fv.Name = "col_ConLoads_Fv"
        Me.col_ConLoads_Fv.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_Fv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_M
        '
        Me.col_ConLoads_M.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConLoads_M.DefaultCellStyle = DataGridViewCellStyle19
        Me.col_ConLoads_M.FillWeight = 15.0!
        Me.col_ConLoads_M.HeaderText = "M (daN.mm)"
        Me.col_ConLoads_M.Name = "col_ConLoads_M"
        Me.col_ConLoads_M.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConLoads_M.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConLoads_Active
        '
        Me.col_ConLoads_Active.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_ConLoads_Active.FillWeight = 10.0!
        Me.col_ConLoads_Active.HeaderText = "Active"
        Me.col_ConLoads_Active.Name = "col_ConLoads_Active"
        Me.col_ConLoads_Active.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'btn_ConLoads_Remove
        '
        Me.btn_ConLoads_Remove.Location = New System.Drawing.Point(91, 178)
        Me.btn_ConLoads_Remove.Name = "btn_ConLoads_Remove"
        Me.btn_ConLoads_Remove.Size = New System.Drawing.Size(90, 23)
        Me.btn_ConLoads_Remove.TabIndex = 6
        Me.btn_ConLoads_Remove.Text = "Remove"
        Me.btn_ConLoads_Remove.UseVisualStyleBackColor = True
        '
        'btn_ConLoads_Add
        '
        Me.btn_ConLoads_Add.Location = New System.Drawing.Point(10, 178)
        Me.btn_ConLoads_Add.Name = "btn_ConLoads_Add"
        Me.btn_ConLoads_Add.Size = New System.Drawing.Size(75, 23)
        Me.btn_ConLoads_Add.TabIndex = 4
        Me.btn_ConLoads_Add.Text = "Add"
        Me.btn_ConLoads_Add.UseVisualStyleBackColor = True
        '
        'grp_DistributedLoads
        '
        Me.grp_DistributedLoads.Controls.Add(Me.btn_DisLoads_Copy)
        Me.grp_DistributedLoads.Controls.Add(Me.grid_DisLoads)
        Me.grp_DistributedLoads.Controls.Add(Me.btn_DisLoads_Remove)
        Me.grp_DistributedLoads.Controls.Add(Me.btn_DisLoads_Add)
        Me.grp_DistributedLoads.Location = New System.Drawing.Point(367, 232)
        Me.grp_DistributedLoads.Name = "grp_DistributedLoads"
        Me.grp_DistributedLoads.Size = New System.Drawing.Size(639, 178)
        Me.grp_DistributedLoads.TabIndex = 2
        Me.grp_DistributedLoads.TabStop = False
        Me.grp_DistributedLoads.Text = "Distributed loads (Load case 1)"
        '
        'btn_DisLoads_Copy
        '
        Me.btn_DisLoads_Copy.Location = New System.Drawing.Point(187, 145)
        Me.btn_DisLoads_Copy.Name = "btn_DisLoads_Copy"
        Me.btn_DisLoads_Copy.Size = New System.Drawing.Size(90, 23)
        Me.btn_DisLoads_Copy.TabIndex = 18
        Me.btn_DisLoads_Copy.Text = "Copy"
        Me.btn_DisLoads_Copy.UseVisualStyleBackColor = True
        '
        'grid_DisLoads
        '
        Me.grid_DisLoads.AllowUserToAddRows = False
        Me.grid_DisLoads.AllowUserToDeleteRows = False
        Me.grid_DisLoads.AllowUserToResizeColumns = False
        Me.grid_DisLoads.AllowUserToResizeRows = False
        Me.grid_DisLoads.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle30.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_DisLoads.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle30
        Me.grid_DisLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_DisLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_DisLoads_No, Me.col_DisLoads_x1, Me.col_DisLoads_x2, Me.col_DisLoads_VerticalPos, Me.col_DisLoads_System, Me.col_DisLoads_qh1, Me.col_DisLoads_qv1, Me.col_DisLoads_qh2, Me.col_DisLoads_qv2, Me.col_DisLoads_Active})
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_DisLoads.DefaultCellStyle = DataGridViewCellStyle31
        Me.grid_DisLoads.Location = New System.Drawing.Point(10, 18)
        Me.grid_DisLoads.MultiSelect = False
        Me.grid_DisLoads.Name = "grid_DisLoads"
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_DisLoads.RowHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.grid_DisLoads.RowHeadersVisible = False
        Me.grid_DisLoads.RowTemplate.Height = 24
        Me.grid_DisLoads.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_DisLoads.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_DisLoads.Size = New System.Drawing.Size(619, 121)
        Me.grid_DisLoads.TabIndex = 17
        '
        'col_DisLoads_No
        '
        Me.col_DisLoads_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        Me.col_DisLoads_No.DefaultCellStyle = DataGridViewCellStyle33
        Me.col_DisLoads_No.FillWeight = 8.0!
        Me.col_DisLoads_No.HeaderText = "No."
        Me.col_DisLoads_No.Name = "col_DisLoads_No"
        Me.col_DisLoads_No.ReadOnly = True
        Me.col_DisLoads_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_x1
        '
        Me.col_DisLoads_x1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DisLoads_x1.DefaultCellStyle = DataGridViewCellStyle34
        Me.col_DisLoads_x1.FillWeight = 8.0!
        Me.col_DisLoads_x1.HeaderText = "x1 (mm)"
        Me.col_DisLoads_x1.Name = "col_DisLoads_x1"
        Me.col_DisLoads_x1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_x1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_x2
        '
        Me.col_DisLoads_x2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DisLoads_x2.DefaultCellStyle = DataGridViewCellStyle35
        Me.col_DisLoads_x2.FillWeight = 8.0!
        Me.col_DisLoads_x2.HeaderText = "x2 (mm)"
        Me.col_DisLoads_x2.Name = "col_DisLoads_x2"
        Me.col_DisLoads_x2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_x2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_VerticalPos
        '
        Me.col_DisLoads_VerticalPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DisLoads_VerticalPos.DefaultCellStyle = DataGridViewCellStyle36
        Me.col_DisLoads_VerticalPos.FillWeight = 18.0!
        Me.col_DisLoads_VerticalPos.HeaderText = "Position"
        Me.col_DisLoads_VerticalPos.Name = "col_DisLoads_VerticalPos"
        Me.col_DisLoads_VerticalPos.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_VerticalPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_System
        '
        Me.col_DisLoads_System.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_DisLoads_System.FillWeight = 10.0!
        Me.col_DisLoads_System.HeaderText = "System"
        Me.col_DisLoads_System.Name = "col_DisLoads_System"
        Me.col_DisLoads_System.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_System.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_qh1
        '
        Me.col_DisLoads_qh1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DisLoads_qh1.DefaultCellStyle = DataGridViewCellStyle29
        Me.col_DisLoads_qh1.FillWeight = 10.0!
        Me.col_DisLoads_qh1.HeaderText = "qx1 (daN/mm)"
        Me.col_DisLoads_qh1.Name = "col_DisLoads_qh1"
        Me.col_DisLoads_qh1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_qh1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_qv1
        '
        Me.col_DisLoads_qv1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DisLoads_qv1.DefaultCellStyle = DataGridViewCellStyle21
        Me.col_DisLoads_qv1.FillWeight = 10.0!
        Me.col_DisLoads_qv1.HeaderText = "qz1 (daN/mm)"
        Me.col_DisLoads_qv1.Name = "col_DisLoads_qv1"
        Me.col_DisLoads_qv1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_qv1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_qh2
        '
        Me.col_DisLoads_qh2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_DisLoads_qh2.FillWeight = 10.0!
        Me.col_DisLoads_qh2.HeaderText = "qx2 (daN/mm)"
        Me.col_DisLoads_qh2.Name = "col_DisLoads_qh2"
        Me.col_DisLoads_qh2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_qh2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_qv2
        '
        Me.col_DisLoads_qv2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_DisLoads_qv2.FillWeight = 10.0!
        Me.col_DisLoads_qv2.HeaderText = "qz2 (daN/mm)"
        Me.col_DisLoads_qv2.Name = "col_DisLoads_qv2"
        Me.col_DisLoads_qv2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DisLoads_qv2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DisLoads_Active
        '
        Me.col_DisLoads_Active.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_DisLoads_Active.FillWeight = 8.0!
        Me.col_DisLoads_Active.HeaderText = "Active"
        Me.col_DisLoads_Active.Name = "col_DisLoads_Active"
        Me.col_DisLoads_Active.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'btn_DisLoads_Remove
        '
        Me.btn_DisLoads_Remove.Location = New System.Drawing.Point(91, 145)
        Me.btn_DisLoads_Remove.Name = "btn_DisLoads_Remove"
        Me.btn_DisLoads_Remove.Size = New System.Drawing.Size(90, 23)
        Me.btn_DisLoads_Remove.TabIndex = 6
        Me.btn_DisLoads_Remove.Text = "Remove"
        Me.btn_DisLoads_Remove.UseVisualStyleBackColor = True
        '
        'btn_DisLoads_Add
        '
        Me.btn_DisLoads_Add.Location = New System.Drawing.Point(10, 145)
        Me.btn_DisLoads_Add.Name = "btn_DisLoads_Add"
        Me.btn_DisLoads_Add.Size = New System.Drawing.Size(75, 23)
        Me.btn_DisLoads_Add.TabIndex = 4
        Me.btn_DisLoads_Add.Text = "Add"
        Me.btn_DisLoads_Add.UseVisualStyleBackColor = True
        '
        'btn_Units
        '
        Me.btn_Units.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Units.Image = CType(resources.GetObject("btn_Units.Image"), System.Drawing.Image)
        Me.btn_Units.Location = New System.Drawing.Point(12, 707)
        Me.btn_Units.Name = "btn_Units"
        Me.btn_Units.Size = New System.Drawing.Size(75, 23)
        Me.btn_Units.TabIndex = 53
        Me.btn_Units.Text = "&Units"
        Me.btn_Units.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_Units.UseVisualStyleBackColor = True
        '
        'grp_PortalFrame
        '
        Me.grp_PortalFrame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_PortalFrame.Controls.Add(Me.Toolbar_Loads)
        Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
        Me.grp_PortalFrame.Location = New System.Drawing.Point(367, 416)
        Me.grp_PortalFrame.Name = "grp_PortalFrame"
        Me.grp_PortalFrame.Size = New System.Drawing.Size(639, 285)
        Me.grp_PortalFrame.TabIndex = 56
        Me.grp_PortalFrame.TabStop = False
        Me.grp_PortalFrame.Text = "Portal frame"
        '
        'Toolbar_Loads
        '
        Me.Toolbar_Loads.AutoSize = False
        Me.Toolbar_Loads.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Toolbar_Loads.Dock = System.Windows.Forms.DockStyle.Right
        Me.Toolbar_Loads.GripMargin = New System.Windows.Forms.Padding(1)
        Me.Toolbar_Loads.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Loads_Dimensions})
        Me.Toolbar_Loads.Location = New System.Drawing.Point(606, 16)
        Me.Toolbar_Loads.Name = "Toolbar_Loads"
        Me.Toolbar_Loads.ShowItemToolTips = True
        Me.Toolbar_Loads.Size = New System.Drawing.Size(30, 266)
        Me.Toolbar_Loads.SizingGrip = False
        Me.Toolbar_Loads.TabIndex = 38
        Me.Toolbar_Loads.Text = "StatusStrip1"
        '
        'Toolbar_Loads_Dimensions
        '
        Me.Toolbar_Loads_Dimensions.AutoSize = False
        Me.Toolbar_Loads_Dimensions.AutoToolTip = True
        Me.Toolbar_Loads_Dimensions.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Loads_Dimensions.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Loads_Dimensions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Loads_Dimensions.Image = CType(resources.GetObject("Toolbar_Loads_Dimensions.Image"), System.Drawing.Image)
        Me.Toolbar_Loads_Dimensions.Margin = New System.Windows.Forms.Padding(1)
        Me.Toolbar_Loads_Dimensions.Name = "Toolbar_Loads_Dimensions"
        Me.Toolbar_Loads_Dimensions.Size = New System.Drawing.Size(26, 26)
        Me.Toolbar_Loads_Dimensions.Text = "ToolStripStatusLabel1"
        Me.Toolbar_Loads_Dimensions.ToolTipText = "Show/Hide Dimension"
        '
        'pic_Span
        '
        Me.pic_Span.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Span.Location = New System.Drawing.Point(11, 17)
        Me.pic_Span.Name = "pic_Span"
        Me.pic_Span.Size = New System.Drawing.Size(592, 257)
        Me.pic_Span.TabIndex = 36
        Me.pic_Span.TabStop = False
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(850, 707)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 55
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(931, 707)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 54
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Element
        '
        Me.grp_Element.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Element.Controls.Add(Me.Status_Element)
        Me.grp_Element.Controls.Add(Me.pic_Element)
        Me.grp_Element.Controls.Add(Me.cmb_Elements)
        Me.grp_Element.Location = New System.Drawing.Point(12, 228)
        Me.grp_Element.Name = "grp_Element"
        Me.grp_Element.Size = New System.Drawing.Size(349, 473)
        Me.grp_Element.TabIndex = 57
        Me.grp_Element.TabStop = False
        Me.grp_Element.Text = "Element of the portal frame"
        '
        'Status_Element
        '
        Me.Status_Element.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Status_Element.AutoSize = False
        Me.Status_Element.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Status_Element.Dock = System.Windows.Forms.DockStyle.None
        Me.Status_Element.GripMargin = New System.Windows.Forms.Padding(1)
        Me.Status_Element.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status_Element_Dimensions, Me.Status_Element_Intensity, Me.Status_Element_Restraints})
        Me.Status_Element.Location = New System.Drawing.Point(10, 438)
        Me.Status_Element.Name = "Status_Element"
        Me.Status_Element.ShowItemToolTips = True
        Me.Status_Element.Size = New System.Drawing.Size(328, 28)
        Me.Status_Element.SizingGrip = False
        Me.Status_Element.TabIndex = 39
        Me.Status_Element.Text = "StatusStrip1"
        '
        'Status_Element_Dimensions
        '
        Me.Status_Element_Dimensions.AutoSize = False
        Me.Status_Element_Dimensions.AutoToolTip = True
        Me.Status_Element_Dimensions.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status_Element_Dimensions.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Status_Element_Dimensions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Status_Element_Dimensions.Image = CType(resources.GetObject("Status_Element_Dimensions.Image"), System.Drawing.Image)
        Me.Status_Element_Dimensions.Margin = New System.Windows.Forms.Padding(1)
        Me.Status_Element_Dimensions.Name = "Status_Element_Dimensions"
        Me.Status_Element_Dimensions.Size = New System.Drawing.Size(26, 26)
        Me.Status_Element_Dimensions.Text = "ToolStripStatusLabel1"
        Me.Status_Element_Dimensions.ToolTipText = "Show/Hide Dimension"
        Me.Status_Element_Dimensions.Visible = False
        '
        'Status_Element_Intensity
        '
        Me.Status_Element_Intensity.AutoSize = False
        Me.Status_Element_Intensity.AutoToolTip = True
        Me.Status_Element_Intensity.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status_Element_Intensity.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Status_Element_Intensity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Status_Element_Intensity.Image = CType(resources.GetObject("Status_Element_Intensity.Image"), System.Drawing.Image)
        Me.Status_Element_Intensity.Margin = New System.Windows.Forms.Padding(1)
        Me.Status_Element_Intensity.Name = "Status_Element_Intensity"
        Me.Status_Element_Intensity.Size = New System.Drawing.Size(26, 26)
        Me.Status_Element_Intensity.Text = "ToolStripStatusLabel1"
        Me.Status_Element_Intensity.ToolTipText = "Show/Hide Loads intensity"
        Me.Status_Element_Intensity.Visible = False
        '
        'Status_Element_Restraints
        '
        Me.Status_Element_Restraints.AutoSize = False
        Me.Status_Element_Restraints.AutoToolTip = True
        Me.Status_Element_Restraints.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status_Element_Restraints.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Status_Element_Restraints.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Status_Element_Restraints.Image = CType(resources.GetObject("Status_Element_Restraints.Image"), System.Drawing.Image)
        Me.Status_Element_Restraints.Margin = New System.Windows.Forms.Padding(1)
        Me.Status_Element_Restraints.Name = "Status_Element_Restraints"
        Me.Status_Element_Restraints.Size = New System.Drawing.Size(26, 26)
        Me.Status_Element_Restraints.Text = "ToolStripStatusLabel1"
        Me.Status_Element_Restraints.ToolTipText = "Show/Hide Restraints"
        '
        'pic_Element
        '
        Me.pic_Element.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_Element.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Element.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Element.Location = New System.Drawing.Point(10, 60)
        Me.pic_Element.Name = "pic_Element"
        Me.pic_Element.Size = New System.Drawing.Size(328, 375)
        Me.pic_Element.TabIndex = 37
        Me.pic_Element.TabStop = False
        '
        'cmb_Elements
        '
        Me.cmb_Elements.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_Elements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Elements.FormattingEnabled = True
        Me.cmb_Elements.Location = New System.Drawing.Point(10, 24)
        Me.cmb_Elements.Name = "cmb_Elements"
        Me.cmb_Elements.Size = New System.Drawing.Size(328, 21)
        Me.cmb_Elements.TabIndex = 2
        '
        'lbl_Expert
        '
        Me.lbl_Expert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Expert.AutoSize = True
        Me.lbl_Expert.Location = New System.Drawing.Point(124, 713)
        Me.lbl_Expert.Name = "lbl_Expert"
        Me.lbl_Expert.Size = New System.Drawing.Size(98, 13)
        Me.lbl_Expert.TabIndex = 61
        Me.lbl_Expert.Text = "Mode expert active"
        '
        'img_Expert
        '
        Me.img_Expert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.img_Expert.Image = CType(resources.GetObject("img_Expert.Image"), System.Drawing.Image)
        Me.img_Expert.Location = New System.Drawing.Point(93, 707)
        Me.img_Expert.Name = "img_Expert"
        Me.img_Expert.Size = New System.Drawing.Size(25, 26)
        Me.img_Expert.TabIndex = 60
        Me.img_Expert.TabStop = False
        '
        'Frm_Loads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 742)
        Me.Controls.Add(Me.lbl_Expert)
        Me.Controls.Add(Me.img_Expert)
        Me.Controls.Add(Me.grp_Element)
        Me.Controls.Add(Me.btn_Units)
        Me.Controls.Add(Me.grp_LoadCases)
        Me.Controls.Add(Me.grp_PortalFrame)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.grp_ConcentratedLoads)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_DistributedLoads)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Loads.SetHelpKeyword(Me, "0011")
        Me.hlp_Loads.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Loads"
        Me.hlp_Loads.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grp_LoadCases.ResumeLayout(False)
        Me.grp_LoadCases.PerformLayout()
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_ConcentratedLoads.ResumeLayout(False)
        CType(Me.grid_ConLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_DistributedLoads.ResumeLayout(False)
        CType(Me.grid_DisLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PortalFrame.ResumeLayout(False)
        Me.Toolbar_Loads.ResumeLayout(False)
        Me.Toolbar_Loads.PerformLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Element.ResumeLayout(False)
        Me.Status_Element.ResumeLayout(False)
        Me.Status_Element.PerformLayout()
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
