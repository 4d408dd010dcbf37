<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Compatibility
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Compatibility))
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.grp_LoadCases = New System.Windows.Forms.GroupBox()
        Me.grid_LoadCases = New System.Windows.Forms.DataGridView()
        Me.col_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Notation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_LoadCase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.hlp_Compatibility = New System.Windows.Forms.HelpProvider()
        Me.grp_LoadCases.SuspendLayout()
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(719, 357)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 6
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(611, 357)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(100, 28)
        Me.btn_OK.TabIndex = 5
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'grp_LoadCases
        '
        Me.grp_LoadCases.Controls.Add(Me.grid_LoadCases)
        Me.grp_LoadCases.Location = New System.Drawing.Point(16, 15)
        Me.grp_LoadCases.Margin = New System.Windows.Forms.Padding(4)
        Me.grp_LoadCases.Name = "grp_LoadCases"
        Me.grp_LoadCases.Padding = New System.Windows.Forms.Padding(4)
        Me.grp_LoadCases.Size = New System.Drawing.Size(801, 334)
        Me.grp_LoadCases.TabIndex = 4
        Me.grp_LoadCases.TabStop = False
        Me.grp_LoadCases.Text = "Compatibility betwwen load cases"
        '
        'grid_LoadCases
        '
        Me.grid_LoadCases.AllowUserToAddRows = False
        Me.grid_LoadCases.AllowUserToDeleteRows = False
        Me.grid_LoadCases.AllowUserToResizeColumns = False
        Me.grid_LoadCases.AllowUserToResizeRows = False
        Me.grid_LoadCases.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_LoadCases.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grid_LoadCases.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_LoadCases.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_No, Me.col_Notation, Me.col_LoadCase})
        Me.grid_LoadCases.Location = New System.Drawing.Point(21, 25)
        Me.grid_LoadCases.Margin = New System.Windows.Forms.Padding(4)
        Me.grid_LoadCases.Name = "grid_LoadCases"
        Me.grid_LoadCases.RowHeadersVisible = False
        Me.grid_LoadCases.RowTemplate.Height = 24
        Me.grid_LoadCases.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_LoadCases.Size = New System.Drawing.Size(760, 289)
        Me.grid_LoadCases.TabIndex = 0
        '
        'col_No
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.col_No.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_No.Frozen = True
        Me.col_No.HeaderText = "No."
        Me.col_No.Name = "col_No"
        Me.col_No.ReadOnly = True
        Me.col_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_No.Width = 50
        '
        'col_Notation
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.col_Notation.DefaultCellStyle = DataGridViewCellStyle1
        Me.col_Notation.Frozen = True
        Me.col_Notation.HeaderText = "Notation"
        Me.col_Notation.Name = "col_Notation"
        Me.col_Notation.ReadOnly = True
        Me.col_Notation.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Notation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Notation.Width = 60
        '
        'col_LoadCase
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.col_LoadCase.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_LoadCase.Frozen = True
        Me.col_LoadCase.HeaderText = "Load case"
        Me.col_LoadCase.Name = "col_LoadCase"
        Me.col_LoadCase.ReadOnly = True
        Me.col_LoadCase.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LoadCase.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_LoadCase.Width = 340
        '
        'Frm_Compatibility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(835, 400)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.grp_LoadCases)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Compatibility.SetHelpKeyword(Me, "0020")
        Me.hlp_Compatibility.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Compatibility"
        Me.hlp_Compatibility.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compatibility between Load cases"
        Me.grp_LoadCases.ResumeLayout(False)
        CType(Me.grid_LoadCases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents grp_LoadCases As System.Windows.Forms.GroupBox
    Friend WithEvents grid_LoadCases As System.Windows.Forms.DataGridView
    Friend WithEvents col_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Notation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_LoadCase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents hlp_Compatibility As System.Windows.Forms.HelpProvider
End Class
