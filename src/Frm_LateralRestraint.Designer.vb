<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_LateralRestraint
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_LateralRestraint))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grp_Element = New System.Windows.Forms.GroupBox()
        Me.pic_Element = New System.Windows.Forms.PictureBox()
        Me.cmb_Elements = New System.Windows.Forms.ComboBox()
        Me.btn_Units = New System.Windows.Forms.Button()
        Me.grp_PortalFrame = New System.Windows.Forms.GroupBox()
        Me.lstupdown_RestraintSize = New System.Windows.Forms.NumericUpDown()
        Me.Toolbar_Restraints = New System.Windows.Forms.StatusStrip()
        Me.Toolbar_Loads_Dimension = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Toolbar_Loads_Number = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pic_Span = New System.Windows.Forms.PictureBox()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.grp_Restraints = New System.Windows.Forms.GroupBox()
        Me.btn_Copy = New System.Windows.Forms.Button()
        Me.btn_Uniformise = New System.Windows.Forms.Button()
        Me.btn_RemoveAll = New System.Windows.Forms.Button()
        Me.btn_Remove = New System.Windows.Forms.Button()
        Me.btn_Add = New System.Windows.Forms.Button()
        Me.grid_Restraints = New System.Windows.Forms.DataGridView()
        Me.col_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Position = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SuperiorFlange = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_InferiorFlange = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.err_LateralRestraints = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tip_Restraints = New System.Windows.Forms.ToolTip(Me.components)
        Me.hlp_Restraints = New System.Windows.Forms.HelpProvider()
        Me.grp_Element.SuspendLayout()
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PortalFrame.SuspendLayout()
        CType(Me.lstupdown_RestraintSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Toolbar_Restraints.SuspendLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Restraints.SuspendLayout()
        CType(Me.grid_Restraints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.err_LateralRestraints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_Element
        '
        Me.grp_Element.Controls.Add(Me.pic_Element)
        Me.grp_Element.Controls.Add(Me.cmb_Elements)
        Me.grp_Element.Location = New System.Drawing.Point(12, 12)
        Me.grp_Element.Name = "grp_Element"
        Me.grp_Element.Size = New System.Drawing.Size(336, 308)
        Me.grp_Element.TabIndex = 1
        Me.grp_Element.TabStop = False
        Me.grp_Element.Text = "Element of the portal frame"
        '
        'pic_Element
        '
        Me.pic_Element.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Element.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Element.Location = New System.Drawing.Point(14, 48)
        Me.pic_Element.Name = "pic_Element"
        Me.pic_Element.Size = New System.Drawing.Size(307, 246)
        Me.pic_Element.TabIndex = 37
        Me.pic_Element.TabStop = False
        '
        'cmb_Elements
        '
        Me.cmb_Elements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Elements.FormattingEnabled = True
        Me.cmb_Elements.Location = New System.Drawing.Point(14, 21)
        Me.cmb_Elements.Name = "cmb_Elements"
        Me.cmb_Elements.Size = New System.Drawing.Size(307, 21)
        Me.cmb_Elements.TabIndex = 2
        '
        'btn_Units
        '
        Me.btn_Units.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Units.Image = CType(resources.GetObject("btn_Units.Image"), System.Drawing.Image)
        Me.btn_Units.Location = New System.Drawing.Point(12, 708)
        Me.btn_Units.Name = "btn_Units"
        Me.btn_Units.Size = New System.Drawing.Size(75, 23)
        Me.btn_Units.TabIndex = 15
        Me.btn_Units.Text = "&Units"
        Me.btn_Units.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_Units.UseVisualStyleBackColor = True
        '
        'grp_PortalFrame
        '
        Me.grp_PortalFrame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_PortalFrame.Controls.Add(Me.lstupdown_RestraintSize)
        Me.grp_PortalFrame.Controls.Add(Me.Toolbar_Restraints)
        Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
        Me.grp_PortalFrame.Location = New System.Drawing.Point(12, 326)
        Me.grp_PortalFrame.Name = "grp_PortalFrame"
        Me.grp_PortalFrame.Size = New System.Drawing.Size(895, 375)
        Me.grp_PortalFrame.TabIndex = 13
        Me.grp_PortalFrame.TabStop = False
        Me.grp_PortalFrame.Text = "Drawing of the portal frame"
        '
        'lstupdown_RestraintSize
        '
        Me.lstupdown_RestraintSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstupdown_RestraintSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstupdown_RestraintSize.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.lstupdown_RestraintSize.Location = New System.Drawing.Point(863, 55)
        Me.lstupdown_RestraintSize.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.lstupdown_RestraintSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.lstupdown_RestraintSize.Name = "lstupdown_RestraintSize"
        Me.lstupdown_RestraintSize.Size = New System.Drawing.Size(26, 20)
        Me.lstupdown_RestraintSize.TabIndex = 0
        Me.lstupdown_RestraintSize.TabStop = False
        Me.lstupdown_RestraintSize.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Toolbar_Restraints
        '
        Me.Toolbar_Restraints.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Toolbar_Restraints.Dock = System.Windows.Forms.DockStyle.Right
        Me.Toolbar_Restraints.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Loads_Dimension, Me.Toolbar_Loads_Number})
        Me.Toolbar_Restraints.Location = New System.Drawing.Point(858, 16)
        Me.Toolbar_Restraints.Name = "Toolbar_Restraints"
        Me.Toolbar_Restraints.ShowItemToolTips = True
        Me.Toolbar_Restraints.Size = New System.Drawing.Size(34, 356)
        Me.Toolbar_Restraints.SizingGrip = False
        Me.Toolbar_Restraints.TabIndex = 14
        Me.Toolbar_Restraints.Text = "StatusStrip1"
        '
        'Toolbar_Loads_Dimension
        '
        Me.Toolbar_Loads_Dimension.AutoSize = False
        Me.Toolbar_Loads_Dimension.AutoToolTip = True
        Me.Toolbar_Loads_Dimension.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Loads_Dimension.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Loads_Dimension.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Loads_Dimension.Image = CType(resources.GetObject("Toolbar_Loads_Dimension.Image"), System.Drawing.Image)
        Me.Toolbar_Loads_Dimension.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Loads_Dimension.Margin = New System.Windows.Forms.Padding(0)
        Me.Toolbar_Loads_Dimension.Name = "Toolbar_Loads_Dimension"
        Me.Toolbar_Loads_Dimension.Size = New System.Drawing.Size(32, 32)
        Me.Toolbar_Loads_Dimension.Text = "ToolStripStatusLabel1"
        Me.Toolbar_Loads_Dimension.ToolTipText = "Show/Hide Dimension"
        '
        'Toolbar_Loads_Number
        '
        Me.Toolbar_Loads_Number.AutoSize = False
        Me.Toolbar_Loads_Number.AutoToolTip = True
        Me.Toolbar_Loads_Number.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Toolbar_Loads_Number.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Loads_Number.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Loads_Number.Image = CType(resources.GetObject("Toolbar_Loads_Number.Image"), System.Drawing.Image)
        Me.Toolbar_Loads_Number.Margin = New System.Windows.Forms.Padding(2)
        Me.Toolbar_Loads_Number.Name = "Toolbar_Loads_Number"
        Me.Toolbar_Loads_Number.Size = New System.Drawing.Size(28, 26)
        Me.Toolbar_Loads_Number.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Loads_Number.ToolTipText = "Show/Hide Number of elements"
        Me.Toolbar_Loads_Number.Visible = False
        '
        'pic_Span
        '
        Me.pic_Span.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Span.Location = New System.Drawing.Point(14, 19)
        Me.pic_Span.Name = "pic_Span"
        Me.pic_Span.Size = New System.Drawing.Size(838, 342)
        Me.pic_Span.TabIndex = 36
        Me.pic_Span.TabStop = False
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(751, 708)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(832, 708)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 17
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Restraints
        '
        Me.grp_Restraints.Controls.Add(Me.btn_Copy)
        Me.grp_Restraints.Controls.Add(Me.btn_Uniformise)
        Me.grp_Restraints.Controls.Add(Me.btn_RemoveAll)
        Me.grp_Restraints.Controls.Add(Me.btn_Remove)
        Me.grp_Restraints.Controls.Add(Me.btn_Add)
        Me.grp_Restraints.Controls.Add(Me.grid_Restraints)
        Me.grp_Restraints.Location = New System.Drawing.Point(354, 12)
        Me.grp_Restraints.Name = "grp_Restraints"
        Me.grp_Restraints.Size = New System.Drawing.Size(553, 308)
        Me.grp_Restraints.TabIndex = 7
        Me.grp_Restraints.TabStop = False
        Me.grp_Restraints.Text = "Lateral restraints"
        '
        'btn_Copy
        '
        Me.btn_Copy.Location = New System.Drawing.Point(94, 271)
        Me.btn_Copy.Name = "btn_Copy"
        Me.btn_Copy.Size = New System.Drawing.Size(67, 23)
        Me.btn_Copy.TabIndex = 13
        Me.btn_Copy.Text = "&Copy"
        Me.btn_Copy.UseVisualStyleBackColor = True
        '
        'btn_Uniformise
        '
        Me.btn_Uniformise.Location = New System.Drawing.Point(167, 271)
        Me.btn_Uniformise.Name = "btn_Uniformise"
        Me.btn_Uniformise.Size = New System.Drawing.Size(163, 23)
        Me.btn_Uniformise.TabIndex = 11
        Me.btn_Uniformise.Text = "&Uniformise distances"
        Me.btn_Uniformise.UseVisualStyleBackColor = True
        '
        'btn_RemoveAll
        '
        Me.btn_RemoveAll.Location = New System.Drawing.Point(429, 271)
        Me.btn_RemoveAll.Name = "btn_RemoveAll"
        Me.btn_RemoveAll.Size = New System.Drawing.Size(110, 23)
        Me.btn_RemoveAll.TabIndex = 12
        Me.btn_RemoveAll.Text = "Remove &All"
        Me.btn_RemoveAll.UseVisualStyleBackColor = True
        '
        'btn_Remove
        '
        Me.btn_Remove.Location = New System.Drawing.Point(336, 271)
        Me.btn_Remove.Name = "btn_Remove"
        Me.btn_Remove.Size = New System.Drawing.Size(87, 23)
        Me.btn_Remove.TabIndex = 10
        Me.btn_Remove.Text = "&Remove"
        Me.btn_Remove.UseVisualStyleBackColor = True
        '
        'btn_Add
        '
        Me.btn_Add.Location = New System.Drawing.Point(13, 271)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.Size = New System.Drawing.Size(75, 23)
        Me.btn_Add.TabIndex = 9
        Me.btn_Add.Text = "&Add"
        Me.btn_Add.UseVisualStyleBackColor = True
        '
        'grid_Restraints
        '
        Me.grid_Restraints.AllowUserToAddRows = False
        Me.grid_Restraints.AllowUserToDeleteRows = False
        Me.grid_Restraints.AllowUserToResizeColumns = False
        Me.grid_Restraints.AllowUserToResizeRows = False
        Me.grid_Restraints.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Restraints.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_Restraints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Restraints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_No, Me.col_Position, Me.col_SuperiorFlange, Me.col_InferiorFlange})
        Me.grid_Restraints.Location = New System.Drawing.Point(13, 23)
        Me.grid_Restraints.MultiSelect = False
        Me.grid_Restraints.Name = "grid_Restraints"
        Me.grid_Restraints.RowHeadersVisible = False
        Me.grid_Restraints.RowTemplate.Height = 24
        Me.grid_Restraints.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Restraints.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Restraints.Size = New System.Drawing.Size(526, 234)
        Me.grid_Restraints.TabIndex = 8
        '
        'col_No
        '
        Me.col_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.col_No.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_No.FillWeight = 15.0!
        Me.col_No.HeaderText = "No."
        Me.col_No.Name = "col_No"
        Me.col_No.ReadOnly = True
        Me.col_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Position
        '
        Me.col_Position.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Position.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_Position.FillWeight = 15.0!
        Me.col_Position.HeaderText = "x (m)"
        Me.col_Position.Name = "col_Position"
        Me.col_Position.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Position.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_SuperiorFlange
        '
        Me.col_SuperiorFlange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_SuperiorFlange.FillWeight = 35.0!
        Me.col_SuperiorFlange.HeaderText = "Restrained superior flange"
        Me.col_SuperiorFlange.Name = "col_SuperiorFlange"
        Me.col_SuperiorFlange.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'col_InferiorFlange
        '
        Me.col_InferiorFlange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_InferiorFlange.FillWeight = 35.0!
        Me.col_InferiorFlange.HeaderText = "Restrained inferior flange"
        Me.col_InferiorFlange.Name = "col_InferiorFlange"
        Me.col_InferiorFlange.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'err_LateralRestraints
        '
        Me.err_LateralRestraints.ContainerControl = Me
        '
        'Frm_LateralRestraint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(919, 743)
        Me.Controls.Add(Me.grp_Restraints)
        Me.Controls.Add(Me.grp_Element)
        Me.Controls.Add(Me.btn_Units)
        Me.Controls.Add(Me.grp_PortalFrame)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Restraints.SetHelpKeyword(Me, "0017")
        Me.hlp_Restraints.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_LateralRestraint"
        Me.hlp_Restraints.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definition of lateral restraints"
        Me.grp_Element.ResumeLayout(False)
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PortalFrame.ResumeLayout(False)
        Me.grp_PortalFrame.PerformLayout()
        CType(Me.lstupdown_RestraintSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Toolbar_Restraints.ResumeLayout(False)
        Me.Toolbar_Restraints.PerformLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Restraints.ResumeLayout(False)
        CType(Me.grid_Restraints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.err_LateralRestraints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Element As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_Elements As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Units As System.Windows.Forms.Button
    Friend WithEvents grp_PortalFrame As System.Windows.Forms.GroupBox
    Friend WithEvents Toolbar_Restraints As System.Windows.Forms.StatusStrip
    Friend WithEvents Toolbar_Loads_Dimension As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Toolbar_Loads_Number As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pic_Span As System.Windows.Forms.PictureBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_Restraints As System.Windows.Forms.GroupBox
    Friend WithEvents grid_Restraints As System.Windows.Forms.DataGridView
    Friend WithEvents btn_Remove As System.Windows.Forms.Button
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents btn_RemoveAll As System.Windows.Forms.Button
    Friend WithEvents err_LateralRestraints As System.Windows.Forms.ErrorProvider
    Friend WithEvents btn_Uniformise As System.Windows.Forms.Button
    Friend WithEvents pic_Element As System.Windows.Forms.PictureBox
    Friend WithEvents lstupdown_RestraintSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents tip_Restraints As System.Windows.Forms.ToolTip
    Friend WithEvents btn_Copy As System.Windows.Forms.Button
    Friend WithEvents hlp_Restraints As System.Windows.Forms.HelpProvider
    Friend WithEvents col_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Position As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SuperiorFlange As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_InferiorFlange As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
