<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DisplayedLoadCases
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DisplayedLoadCases))
        Me.grp_LoadCases = New System.Windows.Forms.GroupBox()
        Me.grid_LoadCases = New System.Windows.Forms.DataGridView()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_SelectAll = New System.Windows.Forms.Button()
        Me.btn_DeselectAll = New System.Windows.Forms.Button()
        Me.hlp_ElementaryLoadCases = New System.Windows.Forms.HelpProvider()
        Me.col_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Notation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Displayed = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_CaseNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grp_LoadCases.SuspendLayout()
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_LoadCases
        '
        Me.grp_LoadCases.Controls.Add(Me.grid_LoadCases)
        Me.grp_LoadCases.Location = New System.Drawing.Point(17, 16)
        Me.grp_LoadCases.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_LoadCases.Name = "grp_LoadCases"
        Me.grp_LoadCases.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_LoadCases.Size = New System.Drawing.Size(841, 334)
        Me.grp_LoadCases.TabIndex = 1
        Me.grp_LoadCases.TabStop = False
        Me.grp_LoadCases.Text = "Elementary load cases"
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
        Me.grid_LoadCases.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_No, Me.col_Notation, Me.col_LoadCase, Me.col_Displayed, Me.col_CaseNumber})
        Me.grid_LoadCases.Location = New System.Drawing.Point(21, 25)
        Me.grid_LoadCases.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_LoadCases.MultiSelect = False
        Me.grid_LoadCases.Name = "grid_LoadCases"
        Me.grid_LoadCases.RowHeadersVisible = False
        Me.grid_LoadCases.RowTemplate.Height = 24
        Me.grid_LoadCases.Size = New System.Drawing.Size(800, 288)
        Me.grid_LoadCases.TabIndex = 2
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(651, 357)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(100, 28)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(759, 357)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 9
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_SelectAll
        '
        Me.btn_SelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SelectAll.Location = New System.Drawing.Point(299, 357)
        Me.btn_SelectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_SelectAll.Name = "btn_SelectAll"
        Me.btn_SelectAll.Size = New System.Drawing.Size(153, 28)
        Me.btn_SelectAll.TabIndex = 7
        Me.btn_SelectAll.Text = "&Select All"
        Me.btn_SelectAll.UseVisualStyleBackColor = True
        '
        'btn_DeselectAll
        '
        Me.btn_DeselectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_DeselectAll.Location = New System.Drawing.Point(460, 357)
        Me.btn_DeselectAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_DeselectAll.Name = "btn_DeselectAll"
        Me.btn_DeselectAll.Size = New System.Drawing.Size(165, 28)
        Me.btn_DeselectAll.TabIndex = 8
        Me.btn_DeselectAll.Text = "&Deselect All"
        Me.btn_DeselectAll.UseVisualStyleBackColor = True
        '
        'col_No
        '
        Me.col_No.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.col_No.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_No.FillWeight = 10.0!
        Me.col_No.HeaderText = "No."
        Me.col_No.Name = "col_No"
        Me.col_No.ReadOnly = True
        Me.col_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Notation
        '
        Me.col_Notation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.col_Notation.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_Notation.FillWeight = 15.0!
        Me.col_Notation.HeaderText = "Notation"
        Me.col_Notation.Name = "col_Notation"
        Me.col_Notation.ReadOnly = True
        Me.col_Notation.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Notation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LoadCase
        '
        Me.col_LoadCase.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.col_LoadCase.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_LoadCase.FillWeight = 60.0!
        Me.col_LoadCase.HeaderText = "Load case"
        Me.col_LoadCase.Name = "col_LoadCase"
        Me.col_LoadCase.ReadOnly = True
        Me.col_LoadCase.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Displayed
        '
        Me.col_Displayed.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.col_Displayed.FillWeight = 15.0!
        Me.col_Displayed.HeaderText = "Displayed"
        Me.col_Displayed.Name = "col_Displayed"
        Me.col_Displayed.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'col_CaseNumber
        '
        Me.col_CaseNumber.HeaderText = "Case number"
        Me.col_CaseNumber.Name = "col_CaseNumber"
        Me.col_CaseNumber.ReadOnly = True
        Me.col_CaseNumber.Visible = False
        '
        'Frm_DisplayedLoadCases
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(877, 395)
        Me.Controls.Add(Me.btn_DeselectAll)
        Me.Controls.Add(Me.btn_SelectAll)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.grp_LoadCases)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_ElementaryLoadCases.SetHelpKeyword(Me, "0019")
        Me.hlp_ElementaryLoadCases.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_DisplayedLoadCases"
        Me.hlp_ElementaryLoadCases.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Elementary Load cases"
        Me.grp_LoadCases.ResumeLayout(False)
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_LoadCases As System.Windows.Forms.GroupBox
    Friend WithEvents grid_LoadCases As System.Windows.Forms.DataGridView
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_SelectAll As System.Windows.Forms.Button
    Friend WithEvents btn_DeselectAll As System.Windows.Forms.Button
    Friend WithEvents hlp_ElementaryLoadCases As System.Windows.Forms.HelpProvider
    Friend WithEvents col_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Notation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_LoadCase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Displayed As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_CaseNumber As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
