<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Sections
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Sections))
        DataGridViewCellStyle8 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle9 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle10 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle11 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle12 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle13 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle14 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle7 = New System.Windows.Forms.DataGridViewCellStyle
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_Sections = New System.Windows.Forms.GroupBox
        Me.btn_Modify = New System.Windows.Forms.Button
        Me.btn_Copy = New System.Windows.Forms.Button
        Me.grid_Sections = New System.Windows.Forms.DataGridView
        Me.pic_Span = New System.Windows.Forms.PictureBox
        Me.grp_PortalFrame = New System.Windows.Forms.GroupBox
        Me.Toolbar_Sections = New System.Windows.Forms.StatusStrip
        Me.Toolbar_Sections_Dimension = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Sections_Number = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Sections_Section = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Sections_Nuance = New System.Windows.Forms.ToolStripStatusLabel
        Me.hlp_Sections = New System.Windows.Forms.HelpProvider
        Me.col_No = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Element = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Section = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_SteelGrade = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Quality = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Curve = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_fy = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Length = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Weight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Type = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grp_Sections.SuspendLayout()
        CType(Me.grid_Sections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PortalFrame.SuspendLayout()
        Me.Toolbar_Sections.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(786, 647)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(867, 647)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 7
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Sections
        '
        Me.grp_Sections.Controls.Add(Me.btn_Modify)
        Me.grp_Sections.Controls.Add(Me.btn_Copy)
        Me.grp_Sections.Controls.Add(Me.grid_Sections)
        Me.grp_Sections.Location = New System.Drawing.Point(11, 12)
        Me.grp_Sections.Name = "grp_Sections"
        Me.grp_Sections.Size = New System.Drawing.Size(931, 279)
        Me.grp_Sections.TabIndex = 1
        Me.grp_Sections.TabStop = False
        Me.grp_Sections.Text = "Sections"
        '
        'btn_Modify
        '
        Me.btn_Modify.Location = New System.Drawing.Point(13, 241)
        Me.btn_Modify.Name = "btn_Modify"
        Me.btn_Modify.Size = New System.Drawing.Size(92, 23)
        Me.btn_Modify.TabIndex = 3
        Me.btn_Modify.Text = "&Modify"
        Me.btn_Modify.UseVisualStyleBackColor = True
        '
        'btn_Copy
        '
        Me.btn_Copy.Location = New System.Drawing.Point(111, 241)
        Me.btn_Copy.Name = "btn_Copy"
        Me.btn_Copy.Size = New System.Drawing.Size(74, 23)
        Me.btn_Copy.TabIndex = 4
        Me.btn_Copy.Text = "Co&py"
        Me.btn_Copy.UseVisualStyleBackColor = True
        '
        'grid_Sections
        '
        Me.grid_Sections.AllowUserToAddRows = False
        Me.grid_Sections.AllowUserToDeleteRows = False
        Me.grid_Sections.AllowUserToResizeColumns = False
        Me.grid_Sections.AllowUserToResizeRows = False
        Me.grid_Sections.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_Sections.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Sections.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_Sections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid_Sections.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_No, Me.col_Element, Me.col_Section, Me.col_SteelGrade, Me.col_Quality, Me.col_Curve, Me.col_fy, Me.col_Length, Me.col_Weight, Me.col_Type})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Sections.DefaultCellStyle = DataGridViewCellStyle2
        Me.grid_Sections.Location = New System.Drawing.Point(15, 19)
        Me.grid_Sections.MultiSelect = False
        Me.grid_Sections.Name = "grid_Sections"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Sections.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grid_Sections.RowHeadersVisible = False
        Me.grid_Sections.RowTemplate.Height = 24
        Me.grid_Sections.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Sections.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Sections.Size = New System.Drawing.Size(900, 210)
        Me.grid_Sections.TabIndex = 2
        '
        'pic_Span
        '
        Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Span.Location = New System.Drawing.Point(13, 19)
        Me.pic_Span.Name = "pic_Span"
        Me.pic_Span.Size = New System.Drawing.Size(876, 309)
        Me.pic_Span.TabIndex = 36
        Me.pic_Span.TabStop = False
        '
        'grp_PortalFrame
        '
        Me.grp_PortalFrame.Controls.Add(Me.Toolbar_Sections)
        Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
        Me.grp_PortalFrame.Location = New System.Drawing.Point(11, 297)
        Me.grp_PortalFrame.Name = "grp_PortalFrame"
        Me.grp_PortalFrame.Size = New System.Drawing.Size(929, 344)
        Me.grp_PortalFrame.TabIndex = 5
        Me.grp_PortalFrame.TabStop = False
        Me.grp_PortalFrame.Text = "Portal frame"
        '
        'Toolbar_Sections
        '
        Me.Toolbar_Sections.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Toolbar_Sections.Dock = System.Windows.Forms.DockStyle.Right
        Me.Toolbar_Sections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Sections_Dimension, Me.Toolbar_Sections_Number, Me.Toolbar_Sections_Section, Me.Toolbar_Sections_Nuance})
        Me.Toolbar_Sections.Location = New System.Drawing.Point(892, 16)
        Me.Toolbar_Sections.Name = "Toolbar_Sections"
        Me.Toolbar_Sections.ShowItemToolTips = True
        Me.Toolbar_Sections.Size = New System.Drawing.Size(34, 325)
        Me.Toolbar_Sections.SizingGrip = False
        Me.Toolbar_Sections.TabIndex = 6
        Me.Toolbar_Sections.Text = "StatusStrip1"
        '
        'Toolbar_Sections_Dimension
        '
        Me.Toolbar_Sections_Dimension.AutoSize = False
        Me.Toolbar_Sections_Dimension.AutoToolTip = True
        Me.Toolbar_Sections_Dimension.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Sections_Dimension.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Sections_Dimension.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Sections_Dimension.Image = CType(resources.GetObject("Toolbar_Sections_Dimension.Image"), System.Drawing.Image)
        Me.Toolbar_Sections_Dimension.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Sections_Dimension.Margin = New System.Windows.Forms.Padding(0)
        Me.Toolbar_Sections_Dimension.Name = "Toolbar_Sections_Dimension"
        Me.Toolbar_Sections_Dimension.Size = New System.Drawing.Size(32, 32)
        Me.Toolbar_Sections_Dimension.Text = "ToolStripStatusLabel1"
        Me.Toolbar_Sections_Dimension.ToolTipText = "Show/Hide Dimension"
        '
        'Toolbar_Sections_Number
        '
        Me.Toolbar_Sections_Number.AutoSize = False
        Me.Toolbar_Sections_Number.AutoToolTip = True
        Me.Toolbar_Sections_Number.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Sections_Number.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Sections_Number.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Sections_Number.Image = CType(resources.GetObject("Toolbar_Sections_Number.Image"), System.Drawing.Image)
        Me.Toolbar_Sections_Number.Margin = New System.Windows.Forms.Padding(2)
        Me.Toolbar_Sections_Number.Name = "Toolbar_Sections_Number"
        Me.Toolbar_Sections_Number.Size = New System.Drawing.Size(28, 26)
        Me.Toolbar_Sections_Number.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Sections_Number.ToolTipText = "Show/Hide Number of elements"
        Me.Toolbar_Sections_Number.Visible = False
        '
        'Toolbar_Sections_Section
        '
        Me.Toolbar_Sections_Section.AutoSize = False
        Me.Toolbar_Sections_Section.AutoToolTip = True
        Me.Toolbar_Sections_Section.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Sections_Section.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Sections_Section.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Sections_Section.Image = CType(resources.GetObject("Toolbar_Sections_Section.Image"), System.Drawing.Image)
        Me.Toolbar_Sections_Section.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Sections_Section.Margin = New System.Windows.Forms.Padding(0)
        Me.Toolbar_Sections_Section.Name = "Toolbar_Sections_Section"
        Me.Toolbar_Sections_Section.Size = New System.Drawing.Size(32, 32)
        Me.Toolbar_Sections_Section.Text = "ToolStripStatusLabel3"
        Me.Toolbar_Sections_Section.ToolTipText = "Show/Hide Section of elements"
        '
        'Toolbar_Sections_Nuance
        '
        Me.Toolbar_Sections_Nuance.AutoSize = False
        Me.Toolbar_Sections_Nuance.AutoToolTip = True
        Me.Toolbar_Sections_Nuance.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Sections_Nuance.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Sections_Nuance.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Sections_Nuance.Image = CType(resources.GetObject("Toolbar_Sections_Nuance.Image"), System.Drawing.Image)
        Me.Toolbar_Sections_Nuance.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Sections_Nuance.Margin = New System.Windows.Forms.Padding(0)
        Me.Toolbar_Sections_Nuance.Name = "Toolbar_Sections_Nuance"
        Me.Toolbar_Sections_Nuance.Size = New System.Drawing.Size(32, 32)
        Me.Toolbar_Sections_Nuance.ToolTipText = "Show/Hide Steel grade of elements"
        '
        'col_No
        '
        Me.col_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        Me.col_No.DefaultCellStyle = DataGridViewCellStyle8
        Me.col_No.FillWeight = 5.0!
        Me.col_No.HeaderText = "No."
        Me.col_No.Name = "col_No"
        Me.col_No.ReadOnly = True
        Me.col_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Element
        '
        Me.col_Element.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        Me.col_Element.DefaultCellStyle = DataGridViewCellStyle9
        Me.col_Element.FillWeight = 16.0!
        Me.col_Element.HeaderText = "Element"
        Me.col_Element.MaxInputLength = 2
        Me.col_Element.Name = "col_Element"
        Me.col_Element.ReadOnly = True
        Me.col_Element.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Element.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Section
        '
        Me.col_Section.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Section.DefaultCellStyle = DataGridViewCellStyle10
        Me.col_Section.FillWeight = 18.0!
        Me.col_Section.HeaderText = "Section"
        Me.col_Section.Name = "col_Section"
        Me.col_Section.ReadOnly = True
        Me.col_Section.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Section.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Section.ToolTipText = "Double-click to modify"
        '
        'col_SteelGrade
        '
        Me.col_SteelGrade.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_SteelGrade.DefaultCellStyle = DataGridViewCellStyle11
        Me.col_SteelGrade.FillWeight = 11.0!
        Me.col_SteelGrade.HeaderText = "Steel grade"
        Me.col_SteelGrade.Name = "col_SteelGrade"
        Me.col_SteelGrade.ReadOnly = True
        Me.col_SteelGrade.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SteelGrade.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_SteelGrade.ToolTipText = "Double-click to modify"
        '
        'col_Quality
        '
        Me.col_Quality.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Quality.DefaultCellStyle = DataGridViewCellStyle12
        Me.col_Quality.FillWeight = 10.0!
        Me.col_Quality.HeaderText = "Quality"
        Me.col_Quality.Name = "col_Quality"
        Me.col_Quality.ReadOnly = True
        Me.col_Quality.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Quality.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Quality.ToolTipText = "Double-click to modify"
        '
        'col_Curve
        '
        Me.col_Curve.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Curve.DefaultCellStyle = DataGridViewCellStyle13
        Me.col_Curve.FillWeight = 14.0!
        Me.col_Curve.HeaderText = "Reduction curve"
        Me.col_Curve.Name = "col_Curve"
        Me.col_Curve.ReadOnly = True
        Me.col_Curve.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Curve.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Curve.ToolTipText = "Double-click to modify"
        '
        'col_fy
        '
        Me.col_fy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_fy.DefaultCellStyle = DataGridViewCellStyle14
        Me.col_fy.FillWeight = 7.0!
        Me.col_fy.HeaderText = "fy (MPa)"
        Me.col_fy.Name = "col_fy"
        Me.col_fy.ReadOnly = True
        Me.col_fy.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_fy.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_fy.ToolTipText = "Double-click to modify"
        '
        'col_Length
        '
        Me.col_Length.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        Me.col_Length.DefaultCellStyle = DataGridViewCellStyle15
        Me.col_Length.FillWeight = 10.0!
        Me.col_Length.HeaderText = "Length"
        Me.col_Length.Name = "col_Length"
        Me.col_Length.ReadOnly = True
        Me.col_Length.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Length.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Weight
        '
        Me.col_Weight.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        Me.col_Weight.DefaultCellStyle = DataGridViewCellStyle7
        Me.col_Weight.FillWeight = 9.0!
        Me.col_Weight.HeaderText = "Weight (kg)"
        Me.col_Weight.Name = "col_Weight"
        Me.col_Weight.ReadOnly = True
        Me.col_Weight.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Weight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Type
        '
        Me.col_Type.HeaderText = "Type"
        Me.col_Type.Name = "col_Type"
        Me.col_Type.Visible = False
        '
        'Frm_Sections
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(954, 682)
        Me.Controls.Add(Me.grp_PortalFrame)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Sections)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Sections.SetHelpKeyword(Me, "0013")
        Me.hlp_Sections.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Sections"
        Me.hlp_Sections.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sections of the portal frame"
        Me.grp_Sections.ResumeLayout(False)
        CType(Me.grid_Sections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PortalFrame.ResumeLayout(False)
        Me.grp_PortalFrame.PerformLayout()
        Me.Toolbar_Sections.ResumeLayout(False)
        Me.Toolbar_Sections.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_Sections As System.Windows.Forms.GroupBox
    Friend WithEvents grid_Sections As System.Windows.Forms.DataGridView
    Friend WithEvents pic_Span As System.Windows.Forms.PictureBox
    Friend WithEvents grp_PortalFrame As System.Windows.Forms.GroupBox
    Friend WithEvents Toolbar_Sections As System.Windows.Forms.StatusStrip
    Friend WithEvents Toolbar_Sections_Dimension As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Toolbar_Sections_Number As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Toolbar_Sections_Section As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Toolbar_Sections_Nuance As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_Modify As System.Windows.Forms.Button
    Friend WithEvents btn_Copy As System.Windows.Forms.Button
    Friend WithEvents hlp_Sections As System.Windows.Forms.HelpProvider
    Friend WithEvents col_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Element As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Section As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SteelGrade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Quality As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Curve As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_fy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Length As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Weight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Type As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
