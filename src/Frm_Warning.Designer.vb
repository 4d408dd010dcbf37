<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Warning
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Warning))
        Me.tab_Warning = New System.Windows.Forms.TabControl
        Me.tab_English = New System.Windows.Forms.TabPage
        Me.btn_Accept = New System.Windows.Forms.Button
        Me.btn_Exit = New System.Windows.Forms.Button
        Me.tab_Warning.SuspendLayout()
        Me.SuspendLayout()
        '
        'tab_Warning
        '
        Me.tab_Warning.Controls.Add(Me.tab_English)
        Me.tab_Warning.ItemSize = New System.Drawing.Size(209, 18)
        Me.tab_Warning.Location = New System.Drawing.Point(12, 12)
        Me.tab_Warning.Name = "tab_Warning"
        Me.tab_Warning.SelectedIndex = 0
        Me.tab_Warning.Size = New System.Drawing.Size(490, 429)
        Me.tab_Warning.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tab_Warning.TabIndex = 0
        '
        'tab_English
        '
        Me.tab_English.Location = New System.Drawing.Point(4, 22)
        Me.tab_English.Name = "tab_English"
        Me.tab_English.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_English.Size = New System.Drawing.Size(482, 403)
        Me.tab_English.TabIndex = 0
        Me.tab_English.Text = "English"
        Me.tab_English.UseVisualStyleBackColor = True
        '
        'btn_Accept
        '
        Me.btn_Accept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Accept.Location = New System.Drawing.Point(101, 447)
        Me.btn_Accept.Name = "btn_Accept"
        Me.btn_Accept.Size = New System.Drawing.Size(109, 33)
        Me.btn_Accept.TabIndex = 1
        Me.btn_Accept.Text = "&Accept"
        Me.btn_Accept.UseVisualStyleBackColor = True
        '
        'btn_Exit
        '
        Me.btn_Exit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Exit.Location = New System.Drawing.Point(306, 447)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(109, 33)
        Me.btn_Exit.TabIndex = 2
        Me.btn_Exit.Text = "&Exit Portal+"
        Me.btn_Exit.UseVisualStyleBackColor = True
        '
        'Frm_Warning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Exit
        Me.ClientSize = New System.Drawing.Size(514, 492)
        Me.Controls.Add(Me.btn_Accept)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.tab_Warning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Warning"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Portal+"
        Me.tab_Warning.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tab_Warning As System.Windows.Forms.TabControl
    Friend WithEvents tab_English As System.Windows.Forms.TabPage
    Friend WithEvents btn_Accept As System.Windows.Forms.Button
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
End Class
