<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Haunches
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Haunches))
    Me.grp_PortalFrame = New System.Windows.Forms.GroupBox()
    Me.Toolbar_Haunches = New System.Windows.Forms.StatusStrip()
    Me.Toolbar_Haunches_Dimension = New System.Windows.Forms.ToolStripStatusLabel()
    Me.Toolbar_Haunches_Number = New System.Windows.Forms.ToolStripStatusLabel()
    Me.pic_Span = New System.Windows.Forms.PictureBox()
    Me.btn_OK = New System.Windows.Forms.Button()
    Me.btn_Cancel = New System.Windows.Forms.Button()
    Me.grp_Haunches = New System.Windows.Forms.GroupBox()
    Me.grid_Haunches = New System.Windows.Forms.DataGridView()
    Me.hlp_Haunches = New System.Windows.Forms.HelpProvider()
    Me.grp_ApexHaunches = New System.Windows.Forms.GroupBox()
    Me.grid_ApexHaunches = New System.Windows.Forms.DataGridView()
    Me.col_HaunchNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_lHaunch = New System.Windows.Forms.DataGridViewCheckBoxColumn()
    Me.col_HaunchType = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_Length = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_Height = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_ApexNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_ApexActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
    Me.col_ApexType = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_ApexLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.col_ApexHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.grp_PortalFrame.SuspendLayout()
    Me.Toolbar_Haunches.SuspendLayout()
    CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grp_Haunches.SuspendLayout()
    CType(Me.grid_Haunches, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.grp_ApexHaunches.SuspendLayout()
    CType(Me.grid_ApexHaunches, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'grp_PortalFrame
    '
    Me.grp_PortalFrame.Controls.Add(Me.Toolbar_Haunches)
    Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
    Me.grp_PortalFrame.Location = New System.Drawing.Point(16, 400)
    Me.grp_PortalFrame.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_PortalFrame.Name = "grp_PortalFrame"
    Me.grp_PortalFrame.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_PortalFrame.Size = New System.Drawing.Size(967, 345)
    Me.grp_PortalFrame.TabIndex = 3
    Me.grp_PortalFrame.TabStop = False
    Me.grp_PortalFrame.Text = "Portal frame"
    '
    'Toolbar_Haunches
    '
    Me.Toolbar_Haunches.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Toolbar_Haunches.Dock = System.Windows.Forms.DockStyle.Right
    Me.Toolbar_Haunches.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Haunches_Dimension, Me.Toolbar_Haunches_Number})
    Me.Toolbar_Haunches.Location = New System.Drawing.Point(929, 19)
    Me.Toolbar_Haunches.Name = "Toolbar_Haunches"
    Me.Toolbar_Haunches.Padding = New System.Windows.Forms.Padding(1, 4, 1, 27)
    Me.Toolbar_Haunches.ShowItemToolTips = True
    Me.Toolbar_Haunches.Size = New System.Drawing.Size(34, 322)
    Me.Toolbar_Haunches.SizingGrip = False
    Me.Toolbar_Haunches.TabIndex = 4
    Me.Toolbar_Haunches.Text = "StatusStrip1"
    '
    'Toolbar_Haunches_Dimension
    '
    Me.Toolbar_Haunches_Dimension.AutoSize = False
    Me.Toolbar_Haunches_Dimension.AutoToolTip = True
    Me.Toolbar_Haunches_Dimension.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.Toolbar_Haunches_Dimension.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.Toolbar_Haunches_Dimension.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.Toolbar_Haunches_Dimension.Image = CType(resources.GetObject("Toolbar_Haunches_Dimension.Image"), System.Drawing.Image)
    Me.Toolbar_Haunches_Dimension.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.Toolbar_Haunches_Dimension.Margin = New System.Windows.Forms.Padding(0)
    Me.Toolbar_Haunches_Dimension.Name = "Toolbar_Haunches_Dimension"
    Me.Toolbar_Haunches_Dimension.Size = New System.Drawing.Size(32, 32)
    Me.Toolbar_Haunches_Dimension.Text = "ToolStripStatusLabel1"
    Me.Toolbar_Haunches_Dimension.ToolTipText = "Show/Hide Dimension"
    '
    'Toolbar_Haunches_Number
    '
    Me.Toolbar_Haunches_Number.AutoSize = False
    Me.Toolbar_Haunches_Number.AutoToolTip = True
    Me.Toolbar_Haunches_Number.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
    Me.Toolbar_Haunches_Number.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
    Me.Toolbar_Haunches_Number.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.Toolbar_Haunches_Number.Image = CType(resources.GetObject("Toolbar_Haunches_Number.Image"), System.Drawing.Image)
    Me.Toolbar_Haunches_Number.Margin = New System.Windows.Forms.Padding(2)
    Me.Toolbar_Haunches_Number.Name = "Toolbar_Haunches_Number"
    Me.Toolbar_Haunches_Number.Size = New System.Drawing.Size(28, 26)
    Me.Toolbar_Haunches_Number.Text = "ToolStripStatusLabel2"
    Me.Toolbar_Haunches_Number.ToolTipText = "Show/Hide Number of elements"
    Me.Toolbar_Haunches_Number.Visible = False
    '
    'pic_Span
    '
    Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
    Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pic_Span.Location = New System.Drawing.Point(17, 23)
    Me.pic_Span.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.pic_Span.Name = "pic_Span"
    Me.pic_Span.Size = New System.Drawing.Size(887, 305)
    Me.pic_Span.TabIndex = 36
    Me.pic_Span.TabStop = False
    '
    'btn_OK
    '
    Me.btn_OK.Location = New System.Drawing.Point(775, 752)
    Me.btn_OK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btn_OK.Name = "btn_OK"
    Me.btn_OK.Size = New System.Drawing.Size(100, 28)
    Me.btn_OK.TabIndex = 0
    Me.btn_OK.Text = "&OK"
    Me.btn_OK.UseVisualStyleBackColor = True
    '
    'btn_Cancel
    '
    Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btn_Cancel.Location = New System.Drawing.Point(883, 752)
    Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.btn_Cancel.Name = "btn_Cancel"
    Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
    Me.btn_Cancel.TabIndex = 5
    Me.btn_Cancel.Text = "&Cancel"
    Me.btn_Cancel.UseVisualStyleBackColor = True
    '
    'grp_Haunches
    '
    Me.grp_Haunches.Controls.Add(Me.grid_Haunches)
    Me.grp_Haunches.Location = New System.Drawing.Point(16, 15)
    Me.grp_Haunches.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_Haunches.Name = "grp_Haunches"
    Me.grp_Haunches.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_Haunches.Size = New System.Drawing.Size(969, 198)
    Me.grp_Haunches.TabIndex = 1
    Me.grp_Haunches.TabStop = False
    Me.grp_Haunches.Text = "Haunches at beam-column connexions"
    '
    'grid_Haunches
    '
    Me.grid_Haunches.AllowUserToAddRows = False
    Me.grid_Haunches.AllowUserToDeleteRows = False
    Me.grid_Haunches.AllowUserToResizeColumns = False
    Me.grid_Haunches.AllowUserToResizeRows = False
    Me.grid_Haunches.BackgroundColor = System.Drawing.SystemColors.Window
    Me.grid_Haunches.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grid_Haunches.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
    Me.grid_Haunches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.grid_Haunches.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_HaunchNo, Me.col_lHaunch, Me.col_HaunchType, Me.col_Length, Me.col_Height})
    DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.grid_Haunches.DefaultCellStyle = DataGridViewCellStyle7
    Me.grid_Haunches.Location = New System.Drawing.Point(20, 23)
    Me.grid_Haunches.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grid_Haunches.MultiSelect = False
    Me.grid_Haunches.Name = "grid_Haunches"
    DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grid_Haunches.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
    Me.grid_Haunches.RowHeadersVisible = False
    Me.grid_Haunches.RowTemplate.Height = 24
    Me.grid_Haunches.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.grid_Haunches.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
    Me.grid_Haunches.Size = New System.Drawing.Size(929, 156)
    Me.grid_Haunches.TabIndex = 2
    '
    'hlp_Haunches
    '
    '
    'grp_ApexHaunches
    '
    Me.grp_ApexHaunches.Controls.Add(Me.grid_ApexHaunches)
    Me.grp_ApexHaunches.Location = New System.Drawing.Point(16, 220)
    Me.grp_ApexHaunches.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_ApexHaunches.Name = "grp_ApexHaunches"
    Me.grp_ApexHaunches.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grp_ApexHaunches.Size = New System.Drawing.Size(969, 172)
    Me.grp_ApexHaunches.TabIndex = 6
    Me.grp_ApexHaunches.TabStop = False
    Me.grp_ApexHaunches.Text = "Haunches at apex"
    '
    'grid_ApexHaunches
    '
    Me.grid_ApexHaunches.AllowUserToAddRows = False
    Me.grid_ApexHaunches.AllowUserToDeleteRows = False
    Me.grid_ApexHaunches.AllowUserToResizeColumns = False
    Me.grid_ApexHaunches.AllowUserToResizeRows = False
    Me.grid_ApexHaunches.BackgroundColor = System.Drawing.SystemColors.Window
    Me.grid_ApexHaunches.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
    DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grid_ApexHaunches.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
    Me.grid_ApexHaunches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.grid_ApexHaunches.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_ApexNo, Me.col_ApexActive, Me.col_ApexType, Me.col_ApexLength, Me.col_ApexHeight})
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.grid_ApexHaunches.DefaultCellStyle = DataGridViewCellStyle2
    Me.grid_ApexHaunches.Location = New System.Drawing.Point(20, 23)
    Me.grid_ApexHaunches.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.grid_ApexHaunches.MultiSelect = False
    Me.grid_ApexHaunches.Name = "grid_ApexHaunches"
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.grid_ApexHaunches.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
    Me.grid_ApexHaunches.RowHeadersVisible = False
    Me.grid_ApexHaunches.RowTemplate.Height = 24
    Me.grid_ApexHaunches.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.grid_ApexHaunches.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
    Me.grid_ApexHaunches.Size = New System.Drawing.Size(929, 132)
    Me.grid_ApexHaunches.TabIndex = 2
    '
    'col_HaunchNo
    '
    Me.col_HaunchNo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
    Me.col_HaunchNo.DefaultCellStyle = DataGridViewCellStyle4
    Me.col_HaunchNo.FillWeight = 15.0!
    Me.col_HaunchNo.HeaderText = "Haunch No."
    Me.col_HaunchNo.Name = "col_HaunchNo"
    Me.col_HaunchNo.ReadOnly = True
    Me.col_HaunchNo.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_HaunchNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_lHaunch
    '
    Me.col_lHaunch.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.col_lHaunch.FillWeight = 15.0!
    Me.col_lHaunch.HeaderText = "Active"
    Me.col_lHaunch.Name = "col_lHaunch"
    Me.col_lHaunch.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    '
    'col_HaunchType
    '
    Me.col_HaunchType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
    Me.col_HaunchType.DefaultCellStyle = DataGridViewCellStyle5
    Me.col_HaunchType.FillWeight = 30.0!
    Me.col_HaunchType.HeaderText = "Haunch type"
    Me.col_HaunchType.Name = "col_HaunchType"
    Me.col_HaunchType.ReadOnly = True
    Me.col_HaunchType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_HaunchType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_Length
    '
    Me.col_Length.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
    Me.col_Length.DefaultCellStyle = DataGridViewCellStyle6
    Me.col_Length.FillWeight = 20.0!
    Me.col_Length.HeaderText = "Length (cm)"
    Me.col_Length.Name = "col_Length"
    Me.col_Length.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_Length.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_Height
    '
    Me.col_Height.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
    Me.col_Height.DefaultCellStyle = DataGridViewCellStyle10
    Me.col_Height.FillWeight = 20.0!
    Me.col_Height.HeaderText = "Height (cm)"
    Me.col_Height.Name = "col_Height"
    Me.col_Height.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_Height.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_ApexNo
    '
    Me.col_ApexNo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
    Me.col_ApexNo.DefaultCellStyle = DataGridViewCellStyle13
    Me.col_ApexNo.FillWeight = 15.0!
    Me.col_ApexNo.HeaderText = "Haunch No."
    Me.col_ApexNo.Name = "col_ApexNo"
    Me.col_ApexNo.ReadOnly = True
    Me.col_ApexNo.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_ApexNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_ApexActive
    '
    Me.col_ApexActive.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.col_ApexActive.FillWeight = 15.0!
    Me.col_ApexActive.HeaderText = "Active"
    Me.col_ApexActive.Name = "col_ApexActive"
    Me.col_ApexActive.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    '
    'col_ApexType
    '
    Me.col_ApexType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
    Me.col_ApexType.DefaultCellStyle = DataGridViewCellStyle12
    Me.col_ApexType.FillWeight = 30.0!
    Me.col_ApexType.HeaderText = "Haunch type"
    Me.col_ApexType.Name = "col_ApexType"
    Me.col_ApexType.ReadOnly = True
    Me.col_ApexType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_ApexType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_ApexLength
    '
    Me.col_ApexLength.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
    Me.col_ApexLength.DefaultCellStyle = DataGridViewCellStyle11
    Me.col_ApexLength.FillWeight = 20.0!
    Me.col_ApexLength.HeaderText = "Length (cm)"
    Me.col_ApexLength.Name = "col_ApexLength"
    Me.col_ApexLength.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_ApexLength.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'col_ApexHeight
    '
    Me.col_ApexHeight.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
    DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
    Me.col_ApexHeight.DefaultCellStyle = DataGridViewCellStyle14
    Me.col_ApexHeight.FillWeight = 20.0!
    Me.col_ApexHeight.HeaderText = "Height (cm)"
    Me.col_ApexHeight.Name = "col_ApexHeight"
    Me.col_ApexHeight.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
    Me.col_ApexHeight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'Frm_Haunches
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1001, 790)
    Me.Controls.Add(Me.grp_ApexHaunches)
    Me.Controls.Add(Me.grp_PortalFrame)
    Me.Controls.Add(Me.btn_OK)
    Me.Controls.Add(Me.btn_Cancel)
    Me.Controls.Add(Me.grp_Haunches)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.HelpButton = True
    Me.hlp_Haunches.SetHelpKeyword(Me, "0012")
    Me.hlp_Haunches.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Frm_Haunches"
    Me.hlp_Haunches.SetShowHelp(Me, True)
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Definition of haunches"
    Me.grp_PortalFrame.ResumeLayout(False)
    Me.grp_PortalFrame.PerformLayout()
    Me.Toolbar_Haunches.ResumeLayout(False)
    Me.Toolbar_Haunches.PerformLayout()
    CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grp_Haunches.ResumeLayout(False)
    CType(Me.grid_Haunches, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grp_ApexHaunches.ResumeLayout(False)
    CType(Me.grid_ApexHaunches, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents grp_PortalFrame As System.Windows.Forms.GroupBox
  Friend WithEvents Toolbar_Haunches As System.Windows.Forms.StatusStrip
  Friend WithEvents Toolbar_Haunches_Dimension As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents Toolbar_Haunches_Number As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents pic_Span As System.Windows.Forms.PictureBox
  Friend WithEvents btn_OK As System.Windows.Forms.Button
  Friend WithEvents btn_Cancel As System.Windows.Forms.Button
  Friend WithEvents grp_Haunches As System.Windows.Forms.GroupBox
  Friend WithEvents grid_Haunches As System.Windows.Forms.DataGridView
  Friend WithEvents hlp_Haunches As System.Windows.Forms.HelpProvider
  Friend WithEvents grp_ApexHaunches As System.Windows.Forms.GroupBox
  Friend WithEvents grid_ApexHaunches As System.Windows.Forms.DataGridView
  Friend WithEvents col_HaunchNo As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_lHaunch As System.Windows.Forms.DataGridViewCheckBoxColumn
  Friend WithEvents col_HaunchType As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_Length As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_Height As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_ApexNo As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_ApexActive As System.Windows.Forms.DataGridViewCheckBoxColumn
  Friend WithEvents col_ApexType As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_ApexLength As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_ApexHeight As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
