<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Parameters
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Parameters))
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.hlp_Parameters = New System.Windows.Forms.HelpProvider
        Me.grid_Parameters = New System.Windows.Forms.DataGridView
        Me.col_Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Symbol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cmb_LTBuckling = New System.Windows.Forms.ComboBox
        Me.cmb_FactorsKij = New System.Windows.Forms.ComboBox
        Me.chk_FactorF = New System.Windows.Forms.CheckBox
        Me.cmb_Mpl = New System.Windows.Forms.ComboBox
        Me.chk_ULSCombinations = New System.Windows.Forms.CheckBox
        Me.chk_SLSCombinations = New System.Windows.Forms.CheckBox
        Me.grp_Parameters = New System.Windows.Forms.GroupBox
        Me.lst_Standards = New System.Windows.Forms.ListBox
        Me.grp_Standards = New System.Windows.Forms.GroupBox
        Me.btn_DefaultValues = New System.Windows.Forms.Button
        Me.grp_DefaultValues = New System.Windows.Forms.GroupBox
        CType(Me.grid_Parameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Parameters.SuspendLayout()
        Me.grp_Standards.SuspendLayout()
        Me.grp_DefaultValues.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(456, 546)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(537, 546)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 7
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grid_Parameters
        '
        Me.grid_Parameters.AllowUserToAddRows = False
        Me.grid_Parameters.AllowUserToDeleteRows = False
        Me.grid_Parameters.AllowUserToResizeColumns = False
        Me.grid_Parameters.AllowUserToResizeRows = False
        Me.grid_Parameters.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Parameters.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_Parameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Parameters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Parameter, Me.col_Symbol, Me.col_Value})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Parameters.DefaultCellStyle = DataGridViewCellStyle2
        Me.grid_Parameters.GridColor = System.Drawing.SystemColors.ControlLight
        Me.grid_Parameters.Location = New System.Drawing.Point(14, 21)
        Me.grid_Parameters.MultiSelect = False
        Me.grid_Parameters.Name = "grid_Parameters"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Parameters.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grid_Parameters.RowHeadersVisible = False
        Me.grid_Parameters.RowTemplate.Height = 24
        Me.grid_Parameters.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Parameters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Parameters.Size = New System.Drawing.Size(573, 359)
        Me.grid_Parameters.TabIndex = 4
        '
        'col_Value
        '
        Me.col_Value.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Value.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_Value.FillWeight = 20.0!
        Me.col_Value.HeaderText = "Value"
        Me.col_Value.Name = "col_Value"
        Me.col_Value.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Value.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Symbol
        '
        Me.col_Symbol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        Me.col_Symbol.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_Symbol.FillWeight = 15.0!
        Me.col_Symbol.HeaderText = "Symbol"
        Me.col_Symbol.Name = "col_Symbol"
        Me.col_Symbol.ReadOnly = True
        Me.col_Symbol.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Symbol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Parameter
        '
        Me.col_Parameter.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        Me.col_Parameter.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_Parameter.FillWeight = 65.0!
        Me.col_Parameter.HeaderText = "Parameter"
        Me.col_Parameter.Name = "col_Parameter"
        Me.col_Parameter.ReadOnly = True
        Me.col_Parameter.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Parameter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cmb_LTBuckling
        '
        Me.cmb_LTBuckling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LTBuckling.FormattingEnabled = True
        Me.cmb_LTBuckling.Location = New System.Drawing.Point(209, 177)
        Me.cmb_LTBuckling.Name = "cmb_LTBuckling"
        Me.cmb_LTBuckling.Size = New System.Drawing.Size(121, 21)
        Me.cmb_LTBuckling.TabIndex = 5
        Me.cmb_LTBuckling.TabStop = False
        '
        'cmb_FactorsKij
        '
        Me.cmb_FactorsKij.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_FactorsKij.FormattingEnabled = True
        Me.cmb_FactorsKij.Location = New System.Drawing.Point(209, 204)
        Me.cmb_FactorsKij.Name = "cmb_FactorsKij"
        Me.cmb_FactorsKij.Size = New System.Drawing.Size(121, 21)
        Me.cmb_FactorsKij.TabIndex = 6
        Me.cmb_FactorsKij.TabStop = False
        '
        'chk_FactorF
        '
        Me.chk_FactorF.BackColor = System.Drawing.Color.Transparent
        Me.chk_FactorF.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_FactorF.Location = New System.Drawing.Point(209, 231)
        Me.chk_FactorF.Name = "chk_FactorF"
        Me.chk_FactorF.Size = New System.Drawing.Size(121, 24)
        Me.chk_FactorF.TabIndex = 7
        Me.chk_FactorF.UseVisualStyleBackColor = False
        '
        'cmb_Mpl
        '
        Me.cmb_Mpl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Mpl.FormattingEnabled = True
        Me.cmb_Mpl.Location = New System.Drawing.Point(209, 261)
        Me.cmb_Mpl.Name = "cmb_Mpl"
        Me.cmb_Mpl.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Mpl.TabIndex = 8
        Me.cmb_Mpl.TabStop = False
        '
        'chk_ULSCombinations
        '
        Me.chk_ULSCombinations.BackColor = System.Drawing.Color.Transparent
        Me.chk_ULSCombinations.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_ULSCombinations.Location = New System.Drawing.Point(209, 288)
        Me.chk_ULSCombinations.Name = "chk_ULSCombinations"
        Me.chk_ULSCombinations.Size = New System.Drawing.Size(121, 24)
        Me.chk_ULSCombinations.TabIndex = 9
        Me.chk_ULSCombinations.UseVisualStyleBackColor = False
        '
        'chk_SLSCombinations
        '
        Me.chk_SLSCombinations.BackColor = System.Drawing.Color.Transparent
        Me.chk_SLSCombinations.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_SLSCombinations.Location = New System.Drawing.Point(209, 318)
        Me.chk_SLSCombinations.Name = "chk_SLSCombinations"
        Me.chk_SLSCombinations.Size = New System.Drawing.Size(121, 24)
        Me.chk_SLSCombinations.TabIndex = 10
        Me.chk_SLSCombinations.UseVisualStyleBackColor = False
        '
        'grp_Parameters
        '
        Me.grp_Parameters.Controls.Add(Me.chk_SLSCombinations)
        Me.grp_Parameters.Controls.Add(Me.chk_ULSCombinations)
        Me.grp_Parameters.Controls.Add(Me.cmb_Mpl)
        Me.grp_Parameters.Controls.Add(Me.chk_FactorF)
        Me.grp_Parameters.Controls.Add(Me.cmb_FactorsKij)
        Me.grp_Parameters.Controls.Add(Me.cmb_LTBuckling)
        Me.grp_Parameters.Controls.Add(Me.grid_Parameters)
        Me.grp_Parameters.Location = New System.Drawing.Point(12, 81)
        Me.grp_Parameters.Name = "grp_Parameters"
        Me.grp_Parameters.Size = New System.Drawing.Size(601, 396)
        Me.grp_Parameters.TabIndex = 3
        Me.grp_Parameters.TabStop = False
        Me.grp_Parameters.Text = "Calculation parameters"
        '
        'lst_Standards
        '
        Me.lst_Standards.FormattingEnabled = True
        Me.lst_Standards.Location = New System.Drawing.Point(147, 19)
        Me.lst_Standards.Name = "lst_Standards"
        Me.lst_Standards.Size = New System.Drawing.Size(306, 30)
        Me.lst_Standards.TabIndex = 3
        '
        'grp_Standards
        '
        Me.grp_Standards.Controls.Add(Me.lst_Standards)
        Me.grp_Standards.Location = New System.Drawing.Point(12, 12)
        Me.grp_Standards.Name = "grp_Standards"
        Me.grp_Standards.Size = New System.Drawing.Size(600, 63)
        Me.grp_Standards.TabIndex = 1
        Me.grp_Standards.TabStop = False
        Me.grp_Standards.Text = "Calculation standards"
        '
        'btn_DefaultValues
        '
        Me.btn_DefaultValues.Location = New System.Drawing.Point(13, 20)
        Me.btn_DefaultValues.Name = "btn_DefaultValues"
        Me.btn_DefaultValues.Size = New System.Drawing.Size(573, 23)
        Me.btn_DefaultValues.TabIndex = 6
        Me.btn_DefaultValues.Text = "Reset with default values"
        Me.btn_DefaultValues.UseVisualStyleBackColor = True
        '
        'grp_DefaultValues
        '
        Me.grp_DefaultValues.Controls.Add(Me.btn_DefaultValues)
        Me.grp_DefaultValues.Location = New System.Drawing.Point(13, 484)
        Me.grp_DefaultValues.Name = "grp_DefaultValues"
        Me.grp_DefaultValues.Size = New System.Drawing.Size(599, 56)
        Me.grp_DefaultValues.TabIndex = 5
        Me.grp_DefaultValues.TabStop = False
        Me.grp_DefaultValues.Text = "Default values"
        '
        'Frm_Parameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 577)
        Me.Controls.Add(Me.grp_DefaultValues)
        Me.Controls.Add(Me.grp_Standards)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Parameters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Parameters.SetHelpKeyword(Me, "0009")
        Me.hlp_Parameters.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Parameters"
        Me.hlp_Parameters.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculation parameters"
        CType(Me.grid_Parameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Parameters.ResumeLayout(False)
        Me.grp_Standards.ResumeLayout(False)
        Me.grp_DefaultValues.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents hlp_Parameters As System.Windows.Forms.HelpProvider
    Friend WithEvents grid_Parameters As System.Windows.Forms.DataGridView
    Friend WithEvents col_Parameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Symbol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmb_LTBuckling As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_FactorsKij As System.Windows.Forms.ComboBox
    Friend WithEvents chk_FactorF As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_Mpl As System.Windows.Forms.ComboBox
    Friend WithEvents chk_ULSCombinations As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SLSCombinations As System.Windows.Forms.CheckBox
    Friend WithEvents grp_Parameters As System.Windows.Forms.GroupBox
    Friend WithEvents lst_Standards As System.Windows.Forms.ListBox
    Friend WithEvents grp_Standards As System.Windows.Forms.GroupBox
    Friend WithEvents btn_DefaultValues As System.Windows.Forms.Button
    Friend WithEvents grp_DefaultValues As System.Windows.Forms.GroupBox
End Class
