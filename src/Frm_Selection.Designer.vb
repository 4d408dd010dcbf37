<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Selection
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Selection))
        Me.grp_Elements = New System.Windows.Forms.GroupBox
        Me.btn_DeselectAll = New System.Windows.Forms.Button
        Me.btn_SelectAll = New System.Windows.Forms.Button
        Me.grid_Elements = New System.Windows.Forms.DataGridView
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.grp_PortalFrame = New System.Windows.Forms.GroupBox
        Me.pic_Span = New System.Windows.Forms.PictureBox
        Me.grp_Element = New System.Windows.Forms.GroupBox
        Me.lbl_DrawingNotAvailable = New System.Windows.Forms.Label
        Me.pic_Element = New System.Windows.Forms.PictureBox
        Me.hlp_Selection = New System.Windows.Forms.HelpProvider
        Me.col_No = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Element = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Selection = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.grp_Elements.SuspendLayout()
        CType(Me.grid_Elements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PortalFrame.SuspendLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Element.SuspendLayout()
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_Elements
        '
        Me.grp_Elements.Controls.Add(Me.btn_DeselectAll)
        Me.grp_Elements.Controls.Add(Me.btn_SelectAll)
        Me.grp_Elements.Controls.Add(Me.grid_Elements)
        Me.grp_Elements.Location = New System.Drawing.Point(16, 15)
        Me.grp_Elements.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Elements.Name = "grp_Elements"
        Me.grp_Elements.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Elements.Size = New System.Drawing.Size(456, 348)
        Me.grp_Elements.TabIndex = 1
        Me.grp_Elements.TabStop = False
        Me.grp_Elements.Text = "Elements"
        '
        'btn_DeselectAll
        '
        Me.btn_DeselectAll.Location = New System.Drawing.Point(268, 302)
        Me.btn_DeselectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_DeselectAll.Name = "btn_DeselectAll"
        Me.btn_DeselectAll.Size = New System.Drawing.Size(171, 28)
        Me.btn_DeselectAll.TabIndex = 4
        Me.btn_DeselectAll.Text = "&Deselect All"
        Me.btn_DeselectAll.UseVisualStyleBackColor = True
        '
        'btn_SelectAll
        '
        Me.btn_SelectAll.Location = New System.Drawing.Point(21, 302)
        Me.btn_SelectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_SelectAll.Name = "btn_SelectAll"
        Me.btn_SelectAll.Size = New System.Drawing.Size(171, 28)
        Me.btn_SelectAll.TabIndex = 3
        Me.btn_SelectAll.Text = "Select &All"
        Me.btn_SelectAll.UseVisualStyleBackColor = True
        '
        'grid_Elements
        '
        Me.grid_Elements.AllowUserToAddRows = False
        Me.grid_Elements.AllowUserToDeleteRows = False
        Me.grid_Elements.AllowUserToResizeColumns = False
        Me.grid_Elements.AllowUserToResizeRows = False
        Me.grid_Elements.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Elements.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grid_Elements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Elements.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_No, Me.col_Element, Me.col_Selection})
        Me.grid_Elements.Location = New System.Drawing.Point(21, 27)
        Me.grid_Elements.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_Elements.MultiSelect = False
        Me.grid_Elements.Name = "grid_Elements"
        Me.grid_Elements.RowHeadersVisible = False
        Me.grid_Elements.RowTemplate.Height = 24
        Me.grid_Elements.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grid_Elements.Size = New System.Drawing.Size(417, 262)
        Me.grid_Elements.TabIndex = 2
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(821, 716)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 5
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_OK.Location = New System.Drawing.Point(713, 716)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(100, 28)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'grp_PortalFrame
        '
        Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
        Me.grp_PortalFrame.Location = New System.Drawing.Point(16, 370)
        Me.grp_PortalFrame.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrame.Name = "grp_PortalFrame"
        Me.grp_PortalFrame.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrame.Size = New System.Drawing.Size(905, 338)
        Me.grp_PortalFrame.TabIndex = 14
        Me.grp_PortalFrame.TabStop = False
        Me.grp_PortalFrame.Text = "Drawing of the portal frame"
        '
        'pic_Span
        '
        Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Span.Location = New System.Drawing.Point(19, 25)
        Me.pic_Span.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pic_Span.Name = "pic_Span"
        Me.pic_Span.Size = New System.Drawing.Size(870, 297)
        Me.pic_Span.TabIndex = 36
        Me.pic_Span.TabStop = False
        '
        'grp_Element
        '
        Me.grp_Element.Controls.Add(Me.lbl_DrawingNotAvailable)
        Me.grp_Element.Controls.Add(Me.pic_Element)
        Me.grp_Element.Location = New System.Drawing.Point(480, 15)
        Me.grp_Element.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Element.Name = "grp_Element"
        Me.grp_Element.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Element.Size = New System.Drawing.Size(443, 348)
        Me.grp_Element.TabIndex = 15
        Me.grp_Element.TabStop = False
        Me.grp_Element.Text = "Element of the portal frame"
        '
        'lbl_DrawingNotAvailable
        '
        Me.lbl_DrawingNotAvailable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_DrawingNotAvailable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_DrawingNotAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_DrawingNotAvailable.Location = New System.Drawing.Point(16, 27)
        Me.lbl_DrawingNotAvailable.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_DrawingNotAvailable.Name = "lbl_DrawingNotAvailable"
        Me.lbl_DrawingNotAvailable.Size = New System.Drawing.Size(409, 302)
        Me.lbl_DrawingNotAvailable.TabIndex = 38
        Me.lbl_DrawingNotAvailable.Text = "Drawing not available"
        Me.lbl_DrawingNotAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pic_Element
        '
        Me.pic_Element.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Element.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Element.Location = New System.Drawing.Point(16, 27)
        Me.pic_Element.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pic_Element.Name = "pic_Element"
        Me.pic_Element.Size = New System.Drawing.Size(409, 302)
        Me.pic_Element.TabIndex = 37
        Me.pic_Element.TabStop = False
        '
        'col_No
        '
        Me.col_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_No.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_No.FillWeight = 15.0!
        Me.col_No.HeaderText = "No."
        Me.col_No.Name = "col_No"
        Me.col_No.ReadOnly = True
        Me.col_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Element
        '
        Me.col_Element.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.col_Element.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_Element.FillWeight = 50.0!
        Me.col_Element.HeaderText = "Element"
        Me.col_Element.Name = "col_Element"
        Me.col_Element.ReadOnly = True
        Me.col_Element.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Element.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Selection
        '
        Me.col_Selection.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Selection.FillWeight = 35.0!
        Me.col_Selection.HeaderText = "Selection"
        Me.col_Selection.Name = "col_Selection"
        Me.col_Selection.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Frm_Selection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(937, 757)
        Me.Controls.Add(Me.grp_Element)
        Me.Controls.Add(Me.grp_PortalFrame)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Elements)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Selection.SetHelpKeyword(Me, "0008")
        Me.hlp_Selection.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Selection"
        Me.hlp_Selection.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selection"
        Me.grp_Elements.ResumeLayout(False)
        CType(Me.grid_Elements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PortalFrame.ResumeLayout(False)
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Element.ResumeLayout(False)
        CType(Me.pic_Element, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Elements As System.Windows.Forms.GroupBox
    Friend WithEvents grid_Elements As System.Windows.Forms.DataGridView
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_DeselectAll As System.Windows.Forms.Button
    Friend WithEvents btn_SelectAll As System.Windows.Forms.Button
    Friend WithEvents grp_PortalFrame As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Span As System.Windows.Forms.PictureBox
    Friend WithEvents grp_Element As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Element As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_DrawingNotAvailable As System.Windows.Forms.Label
    Friend WithEvents hlp_Selection As System.Windows.Forms.HelpProvider
    Friend WithEvents col_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Element As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Selection As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
