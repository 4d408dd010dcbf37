<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SelectFrames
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SelectFrames))
        Me.grp_PortalFrames = New System.Windows.Forms.GroupBox
        Me.btn_DeselectAll = New System.Windows.Forms.Button
        Me.btn_SelectAll = New System.Windows.Forms.Button
        Me.grid_PortalFrames = New System.Windows.Forms.DataGridView
        Me.pic_Geometry = New System.Windows.Forms.PictureBox
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.grp_DrawingLong = New System.Windows.Forms.GroupBox
        Me.hlp_DisplayFrames = New System.Windows.Forms.HelpProvider
        Me.col_Frame = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_DFrames = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_PosFrame = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Calculated = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Display = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.grp_PortalFrames.SuspendLayout()
        CType(Me.grid_PortalFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_Geometry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_DrawingLong.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_PortalFrames
        '
        Me.grp_PortalFrames.Controls.Add(Me.btn_DeselectAll)
        Me.grp_PortalFrames.Controls.Add(Me.btn_SelectAll)
        Me.grp_PortalFrames.Controls.Add(Me.grid_PortalFrames)
        Me.grp_PortalFrames.Location = New System.Drawing.Point(17, 16)
        Me.grp_PortalFrames.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrames.Name = "grp_PortalFrames"
        Me.grp_PortalFrames.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrames.Size = New System.Drawing.Size(1076, 206)
        Me.grp_PortalFrames.TabIndex = 1
        Me.grp_PortalFrames.TabStop = False
        '
        'btn_DeselectAll
        '
        Me.btn_DeselectAll.Location = New System.Drawing.Point(869, 162)
        Me.btn_DeselectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_DeselectAll.Name = "btn_DeselectAll"
        Me.btn_DeselectAll.Size = New System.Drawing.Size(188, 28)
        Me.btn_DeselectAll.TabIndex = 4
        Me.btn_DeselectAll.Text = "Deselect All"
        Me.btn_DeselectAll.UseVisualStyleBackColor = True
        '
        'btn_SelectAll
        '
        Me.btn_SelectAll.Location = New System.Drawing.Point(689, 162)
        Me.btn_SelectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_SelectAll.Name = "btn_SelectAll"
        Me.btn_SelectAll.Size = New System.Drawing.Size(172, 28)
        Me.btn_SelectAll.TabIndex = 3
        Me.btn_SelectAll.Text = "Select All"
        Me.btn_SelectAll.UseVisualStyleBackColor = True
        '
        'grid_PortalFrames
        '
        Me.grid_PortalFrames.AllowUserToAddRows = False
        Me.grid_PortalFrames.AllowUserToDeleteRows = False
        Me.grid_PortalFrames.AllowUserToResizeColumns = False
        Me.grid_PortalFrames.AllowUserToResizeRows = False
        Me.grid_PortalFrames.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_PortalFrames.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_PortalFrames.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grid_PortalFrames.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_PortalFrames.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Frame, Me.col_DFrames, Me.col_PosFrame, Me.col_Calculated, Me.col_Display})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_PortalFrames.DefaultCellStyle = DataGridViewCellStyle1
        Me.grid_PortalFrames.Location = New System.Drawing.Point(20, 23)
        Me.grid_PortalFrames.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_PortalFrames.MultiSelect = False
        Me.grid_PortalFrames.Name = "grid_PortalFrames"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_PortalFrames.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grid_PortalFrames.RowHeadersVisible = False
        Me.grid_PortalFrames.RowTemplate.Height = 24
        Me.grid_PortalFrames.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_PortalFrames.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_PortalFrames.Size = New System.Drawing.Size(1036, 132)
        Me.grid_PortalFrames.TabIndex = 2
        '
        'pic_Geometry
        '
        Me.pic_Geometry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pic_Geometry.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Geometry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Geometry.Location = New System.Drawing.Point(20, 23)
        Me.pic_Geometry.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pic_Geometry.Name = "pic_Geometry"
        Me.pic_Geometry.Size = New System.Drawing.Size(1037, 305)
        Me.pic_Geometry.TabIndex = 36
        Me.pic_Geometry.TabStop = False
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(993, 583)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 6
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_OK.Location = New System.Drawing.Point(885, 583)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(100, 28)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'grp_DrawingLong
        '
        Me.grp_DrawingLong.Controls.Add(Me.pic_Geometry)
        Me.grp_DrawingLong.Location = New System.Drawing.Point(17, 229)
        Me.grp_DrawingLong.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_DrawingLong.Name = "grp_DrawingLong"
        Me.grp_DrawingLong.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_DrawingLong.Size = New System.Drawing.Size(1076, 347)
        Me.grp_DrawingLong.TabIndex = 5
        Me.grp_DrawingLong.TabStop = False
        '
        'col_Frame
        '
        Me.col_Frame.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.col_Frame.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_Frame.FillWeight = 15.0!
        Me.col_Frame.HeaderText = "Portal frame"
        Me.col_Frame.MaxInputLength = 2
        Me.col_Frame.Name = "col_Frame"
        Me.col_Frame.ReadOnly = True
        Me.col_Frame.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Frame.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DFrames
        '
        Me.col_DFrames.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.col_DFrames.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_DFrames.FillWeight = 30.0!
        Me.col_DFrames.HeaderText = "Distance to the right portal frame"
        Me.col_DFrames.MaxInputLength = 20
        Me.col_DFrames.Name = "col_DFrames"
        Me.col_DFrames.ReadOnly = True
        Me.col_DFrames.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DFrames.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_PosFrame
        '
        Me.col_PosFrame.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        Me.col_PosFrame.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_PosFrame.FillWeight = 30.0!
        Me.col_PosFrame.HeaderText = "Position of the portal frame"
        Me.col_PosFrame.MaxInputLength = 20
        Me.col_PosFrame.Name = "col_PosFrame"
        Me.col_PosFrame.ReadOnly = True
        Me.col_PosFrame.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_PosFrame.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Calculated
        '
        Me.col_Calculated.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        Me.col_Calculated.DefaultCellStyle = DataGridViewCellStyle7
        Me.col_Calculated.FillWeight = 15.0!
        Me.col_Calculated.HeaderText = "Calculated"
        Me.col_Calculated.Name = "col_Calculated"
        Me.col_Calculated.ReadOnly = True
        Me.col_Calculated.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Calculated.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Display
        '
        Me.col_Display.FillWeight = 10.0!
        Me.col_Display.HeaderText = "Display"
        Me.col_Display.Name = "col_Display"
        Me.col_Display.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Display.Width = 111
        '
        'Frm_SelectFrames
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(1109, 623)
        Me.Controls.Add(Me.grp_DrawingLong)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_PortalFrames)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_DisplayFrames.SetHelpKeyword(Me, "0007")
        Me.hlp_DisplayFrames.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_SelectFrames"
        Me.hlp_DisplayFrames.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Display portal frames"
        Me.grp_PortalFrames.ResumeLayout(False)
        CType(Me.grid_PortalFrames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_Geometry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_DrawingLong.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_PortalFrames As System.Windows.Forms.GroupBox
    Friend WithEvents grid_PortalFrames As System.Windows.Forms.DataGridView
    Friend WithEvents pic_Geometry As System.Windows.Forms.PictureBox
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_DeselectAll As System.Windows.Forms.Button
    Friend WithEvents btn_SelectAll As System.Windows.Forms.Button
    Friend WithEvents grp_DrawingLong As System.Windows.Forms.GroupBox
    Friend WithEvents hlp_DisplayFrames As System.Windows.Forms.HelpProvider
    Friend WithEvents col_Frame As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_DFrames As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_PosFrame As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Calculated As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Display As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
