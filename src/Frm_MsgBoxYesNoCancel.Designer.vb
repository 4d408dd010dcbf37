<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MsgBoxYesNoCancel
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
        Me.lbl_MsgBox_Question = New System.Windows.Forms.Label()
        Me.btn_Yes = New System.Windows.Forms.Button()
        Me.btn_No = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_MsgBox_Question
        '
        Me.lbl_MsgBox_Question.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_MsgBox_Question.Location = New System.Drawing.Point(12, 12)
        Me.lbl_MsgBox_Question.Name = "lbl_MsgBox_Question"
        Me.lbl_MsgBox_Question.Size = New System.Drawing.Size(360, 66)
        Me.lbl_MsgBox_Question.TabIndex = 0
        Me.lbl_MsgBox_Question.Text = "lbl_MsgBox_Question"
        Me.lbl_MsgBox_Question.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Yes
        '
        Me.btn_Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btn_Yes.Location = New System.Drawing.Point(114, 84)
        Me.btn_Yes.Name = "btn_Yes"
        Me.btn_Yes.Size = New System.Drawing.Size(82, 24)
        Me.btn_Yes.TabIndex = 1
        Me.btn_Yes.Text = "&Yes"
        Me.btn_Yes.UseVisualStyleBackColor = True
        '
        'btn_No
        '
        Me.btn_No.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_No.Location = New System.Drawing.Point(202, 84)
        Me.btn_No.Name = "btn_No"
        Me.btn_No.Size = New System.Drawing.Size(82, 24)
        Me.btn_No.TabIndex = 2
        Me.btn_No.Text = "&No"
        Me.btn_No.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(290, 84)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(82, 24)
        Me.btn_Cancel.TabIndex = 3
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'Frm_MsgBoxYesNoCancel
        '
        Me.AcceptButton = Me.btn_Yes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(384, 120)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_No)
        Me.Controls.Add(Me.btn_Yes)
        Me.Controls.Add(Me.lbl_MsgBox_Question)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_MsgBoxYesNoCancel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_MsgBoxYesNoCancel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_MsgBox_Question As System.Windows.Forms.Label
    Friend WithEvents btn_Yes As System.Windows.Forms.Button
    Friend WithEvents btn_No As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
End Class
