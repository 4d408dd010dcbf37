<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ExportPEP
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ExportPEP))
        Me.grp_Combination = New System.Windows.Forms.GroupBox
        Me.lbl_Loadcase = New System.Windows.Forms.Label
        Me.cmb_LoadCase = New System.Windows.Forms.ComboBox
        Me.cmb_Type = New System.Windows.Forms.ComboBox
        Me.lbl_Type = New System.Windows.Forms.Label
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_Export = New System.Windows.Forms.Button
        Me.err_ExportPEP = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grp_Analysis = New System.Windows.Forms.GroupBox
        Me.rbtn_2ndOrder = New System.Windows.Forms.RadioButton
        Me.rbtn_1stOrder = New System.Windows.Forms.RadioButton
        Me.grp_Imperfection = New System.Windows.Forms.GroupBox
        Me.cmb_Imperfection = New System.Windows.Forms.ComboBox
        Me.grp_Combination.SuspendLayout()
        CType(Me.err_ExportPEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Analysis.SuspendLayout()
        Me.grp_Imperfection.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_Combination
        '
        Me.grp_Combination.Controls.Add(Me.lbl_Loadcase)
        Me.grp_Combination.Controls.Add(Me.cmb_LoadCase)
        Me.grp_Combination.Controls.Add(Me.cmb_Type)
        Me.grp_Combination.Controls.Add(Me.lbl_Type)
        Me.grp_Combination.Location = New System.Drawing.Point(13, 13)
        Me.grp_Combination.Name = "grp_Combination"
        Me.grp_Combination.Size = New System.Drawing.Size(346, 82)
        Me.grp_Combination.TabIndex = 1
        Me.grp_Combination.TabStop = False
        Me.grp_Combination.Text = "Combination"
        '
        'lbl_Loadcase
        '
        Me.lbl_Loadcase.AutoSize = True
        Me.lbl_Loadcase.Location = New System.Drawing.Point(12, 52)
        Me.lbl_Loadcase.Name = "lbl_Loadcase"
        Me.lbl_Loadcase.Size = New System.Drawing.Size(108, 13)
        Me.lbl_Loadcase.TabIndex = 4
        Me.lbl_Loadcase.Text = "Elementary load case"
        '
        'cmb_LoadCase
        '
        Me.cmb_LoadCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LoadCase.FormattingEnabled = True
        Me.cmb_LoadCase.Location = New System.Drawing.Point(161, 49)
        Me.cmb_LoadCase.Name = "cmb_LoadCase"
        Me.cmb_LoadCase.Size = New System.Drawing.Size(162, 21)
        Me.cmb_LoadCase.TabIndex = 5
        '
        'cmb_Type
        '
        Me.cmb_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Type.FormattingEnabled = True
        Me.cmb_Type.Location = New System.Drawing.Point(161, 22)
        Me.cmb_Type.Name = "cmb_Type"
        Me.cmb_Type.Size = New System.Drawing.Size(162, 21)
        Me.cmb_Type.TabIndex = 3
        '
        'lbl_Type
        '
        Me.lbl_Type.AutoSize = True
        Me.lbl_Type.Location = New System.Drawing.Point(12, 25)
        Me.lbl_Type.Name = "lbl_Type"
        Me.lbl_Type.Size = New System.Drawing.Size(31, 13)
        Me.lbl_Type.TabIndex = 2
        Me.lbl_Type.Text = "Type"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(285, 179)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 14
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_Export
        '
        Me.btn_Export.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Export.Location = New System.Drawing.Point(204, 179)
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.Size = New System.Drawing.Size(75, 23)
        Me.btn_Export.TabIndex = 0
        Me.btn_Export.Text = "&Export"
        Me.btn_Export.UseVisualStyleBackColor = True
        '
        'err_ExportPEP
        '
        Me.err_ExportPEP.ContainerControl = Me
        '
        'grp_Analysis
        '
        Me.grp_Analysis.Controls.Add(Me.rbtn_2ndOrder)
        Me.grp_Analysis.Controls.Add(Me.rbtn_1stOrder)
        Me.grp_Analysis.Location = New System.Drawing.Point(12, 101)
        Me.grp_Analysis.Name = "grp_Analysis"
        Me.grp_Analysis.Size = New System.Drawing.Size(172, 72)
        Me.grp_Analysis.TabIndex = 6
        Me.grp_Analysis.TabStop = False
        Me.grp_Analysis.Text = "Analysis"
        '
        'rbtn_2ndOrder
        '
        Me.rbtn_2ndOrder.AutoSize = True
        Me.rbtn_2ndOrder.Location = New System.Drawing.Point(29, 42)
        Me.rbtn_2ndOrder.Name = "rbtn_2ndOrder"
        Me.rbtn_2ndOrder.Size = New System.Drawing.Size(70, 17)
        Me.rbtn_2ndOrder.TabIndex = 8
        Me.rbtn_2ndOrder.TabStop = True
        Me.rbtn_2ndOrder.Text = "2nd order"
        Me.rbtn_2ndOrder.UseVisualStyleBackColor = True
        '
        'rbtn_1stOrder
        '
        Me.rbtn_1stOrder.AutoSize = True
        Me.rbtn_1stOrder.Checked = True
        Me.rbtn_1stOrder.Location = New System.Drawing.Point(29, 19)
        Me.rbtn_1stOrder.Name = "rbtn_1stOrder"
        Me.rbtn_1stOrder.Size = New System.Drawing.Size(66, 17)
        Me.rbtn_1stOrder.TabIndex = 7
        Me.rbtn_1stOrder.TabStop = True
        Me.rbtn_1stOrder.Text = "1st order"
        Me.rbtn_1stOrder.UseVisualStyleBackColor = True
        '
        'grp_Imperfection
        '
        Me.grp_Imperfection.Controls.Add(Me.cmb_Imperfection)
        Me.grp_Imperfection.Location = New System.Drawing.Point(190, 101)
        Me.grp_Imperfection.Name = "grp_Imperfection"
        Me.grp_Imperfection.Size = New System.Drawing.Size(170, 72)
        Me.grp_Imperfection.TabIndex = 9
        Me.grp_Imperfection.TabStop = False
        Me.grp_Imperfection.Text = "Global imperfection"
        '
        'cmb_Imperfection
        '
        Me.cmb_Imperfection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Imperfection.FormattingEnabled = True
        Me.cmb_Imperfection.Location = New System.Drawing.Point(22, 28)
        Me.cmb_Imperfection.Name = "cmb_Imperfection"
        Me.cmb_Imperfection.Size = New System.Drawing.Size(124, 21)
        Me.cmb_Imperfection.TabIndex = 10
        '
        'Frm_ExportPEP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(372, 212)
        Me.Controls.Add(Me.grp_Imperfection)
        Me.Controls.Add(Me.grp_Analysis)
        Me.Controls.Add(Me.btn_Export)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Combination)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ExportPEP"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export to PEPMicro"
        Me.grp_Combination.ResumeLayout(False)
        Me.grp_Combination.PerformLayout()
        CType(Me.err_ExportPEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Analysis.ResumeLayout(False)
        Me.grp_Analysis.PerformLayout()
        Me.grp_Imperfection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Combination As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Type As System.Windows.Forms.Label
    Friend WithEvents lbl_Loadcase As System.Windows.Forms.Label
    Friend WithEvents cmb_LoadCase As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_Type As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_Export As System.Windows.Forms.Button
    Friend WithEvents err_ExportPEP As System.Windows.Forms.ErrorProvider
    Friend WithEvents grp_Analysis As System.Windows.Forms.GroupBox
    Friend WithEvents rbtn_2ndOrder As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn_1stOrder As System.Windows.Forms.RadioButton
    Friend WithEvents grp_Imperfection As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_Imperfection As System.Windows.Forms.ComboBox
End Class
