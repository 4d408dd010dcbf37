<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_References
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_References))
        Me.grp_References = New System.Windows.Forms.GroupBox
        Me.txt_InfoBatimentID = New System.Windows.Forms.TextBox
        Me.lbl_InfoBatimentID = New System.Windows.Forms.Label
        Me.lbl_InfoUtilisateur = New System.Windows.Forms.Label
        Me.txt_InfoProjet = New System.Windows.Forms.TextBox
        Me.lbl_InfoCommentaire = New System.Windows.Forms.Label
        Me.lbl_InfoProjet = New System.Windows.Forms.Label
        Me.txt_InfoCommentaire = New System.Windows.Forms.TextBox
        Me.txt_InfoSociete = New System.Windows.Forms.TextBox
        Me.txt_InfoUtilisateur = New System.Windows.Forms.TextBox
        Me.lbl_InfoSociete = New System.Windows.Forms.Label
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.hlp_References = New System.Windows.Forms.HelpProvider
        Me.btn_RemoveLogo = New System.Windows.Forms.Button
        Me.pic_logo = New System.Windows.Forms.PictureBox
        Me.btn_SelectLogo = New System.Windows.Forms.Button
        Me.lbl_logo = New System.Windows.Forms.Label
        Me.grp_References.SuspendLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_References
        '
        Me.grp_References.Controls.Add(Me.btn_RemoveLogo)
        Me.grp_References.Controls.Add(Me.pic_logo)
        Me.grp_References.Controls.Add(Me.btn_SelectLogo)
        Me.grp_References.Controls.Add(Me.lbl_logo)
        Me.grp_References.Controls.Add(Me.txt_InfoBatimentID)
        Me.grp_References.Controls.Add(Me.lbl_InfoBatimentID)
        Me.grp_References.Controls.Add(Me.lbl_InfoUtilisateur)
        Me.grp_References.Controls.Add(Me.txt_InfoProjet)
        Me.grp_References.Controls.Add(Me.lbl_InfoCommentaire)
        Me.grp_References.Controls.Add(Me.lbl_InfoProjet)
        Me.grp_References.Controls.Add(Me.txt_InfoCommentaire)
        Me.grp_References.Controls.Add(Me.txt_InfoSociete)
        Me.grp_References.Controls.Add(Me.txt_InfoUtilisateur)
        Me.grp_References.Controls.Add(Me.lbl_InfoSociete)
        Me.grp_References.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grp_References.Location = New System.Drawing.Point(12, 12)
        Me.grp_References.Name = "grp_References"
        Me.grp_References.Size = New System.Drawing.Size(410, 286)
        Me.grp_References.TabIndex = 1
        Me.grp_References.TabStop = False
        '
        'txt_InfoBatimentID
        '
        Me.txt_InfoBatimentID.Location = New System.Drawing.Point(177, 105)
        Me.txt_InfoBatimentID.MaxLength = 100
        Me.txt_InfoBatimentID.Name = "txt_InfoBatimentID"
        Me.txt_InfoBatimentID.Size = New System.Drawing.Size(219, 20)
        Me.txt_InfoBatimentID.TabIndex = 10
        '
        'lbl_InfoBatimentID
        '
        Me.lbl_InfoBatimentID.AutoSize = True
        Me.lbl_InfoBatimentID.Location = New System.Drawing.Point(33, 108)
        Me.lbl_InfoBatimentID.Name = "lbl_InfoBatimentID"
        Me.lbl_InfoBatimentID.Size = New System.Drawing.Size(58, 13)
        Me.lbl_InfoBatimentID.TabIndex = 9
        Me.lbl_InfoBatimentID.Text = "Building ID"
        '
        'lbl_InfoUtilisateur
        '
        Me.lbl_InfoUtilisateur.AutoSize = True
        Me.lbl_InfoUtilisateur.Location = New System.Drawing.Point(33, 24)
        Me.lbl_InfoUtilisateur.Name = "lbl_InfoUtilisateur"
        Me.lbl_InfoUtilisateur.Size = New System.Drawing.Size(55, 13)
        Me.lbl_InfoUtilisateur.TabIndex = 3
        Me.lbl_InfoUtilisateur.Text = "Username"
        '
        'txt_InfoProjet
        '
        Me.txt_InfoProjet.Location = New System.Drawing.Point(177, 77)
        Me.txt_InfoProjet.MaxLength = 100
        Me.txt_InfoProjet.Name = "txt_InfoProjet"
        Me.txt_InfoProjet.Size = New System.Drawing.Size(219, 20)
        Me.txt_InfoProjet.TabIndex = 8
        '
        'lbl_InfoCommentaire
        '
        Me.lbl_InfoCommentaire.AutoSize = True
        Me.lbl_InfoCommentaire.Location = New System.Drawing.Point(33, 136)
        Me.lbl_InfoCommentaire.Name = "lbl_InfoCommentaire"
        Me.lbl_InfoCommentaire.Size = New System.Drawing.Size(51, 13)
        Me.lbl_InfoCommentaire.TabIndex = 11
        Me.lbl_InfoCommentaire.Text = "Comment"
        '
        'lbl_InfoProjet
        '
        Me.lbl_InfoProjet.AutoSize = True
        Me.lbl_InfoProjet.Location = New System.Drawing.Point(33, 80)
        Me.lbl_InfoProjet.Name = "lbl_InfoProjet"
        Me.lbl_InfoProjet.Size = New System.Drawing.Size(40, 13)
        Me.lbl_InfoProjet.TabIndex = 7
        Me.lbl_InfoProjet.Text = "Project"
        '
        'txt_InfoCommentaire
        '
        Me.txt_InfoCommentaire.Location = New System.Drawing.Point(177, 133)
        Me.txt_InfoCommentaire.Multiline = True
        Me.txt_InfoCommentaire.Name = "txt_InfoCommentaire"
        Me.txt_InfoCommentaire.Size = New System.Drawing.Size(219, 70)
        Me.txt_InfoCommentaire.TabIndex = 12
        '
        'txt_InfoSociete
        '
        Me.txt_InfoSociete.Location = New System.Drawing.Point(177, 49)
        Me.txt_InfoSociete.MaxLength = 100
        Me.txt_InfoSociete.Name = "txt_InfoSociete"
        Me.txt_InfoSociete.Size = New System.Drawing.Size(219, 20)
        Me.txt_InfoSociete.TabIndex = 6
        '
        'txt_InfoUtilisateur
        '
        Me.txt_InfoUtilisateur.Location = New System.Drawing.Point(177, 21)
        Me.txt_InfoUtilisateur.MaxLength = 100
        Me.txt_InfoUtilisateur.Name = "txt_InfoUtilisateur"
        Me.txt_InfoUtilisateur.Size = New System.Drawing.Size(219, 20)
        Me.txt_InfoUtilisateur.TabIndex = 4
        '
        'lbl_InfoSociete
        '
        Me.lbl_InfoSociete.AutoSize = True
        Me.lbl_InfoSociete.Location = New System.Drawing.Point(33, 52)
        Me.lbl_InfoSociete.Name = "lbl_InfoSociete"
        Me.lbl_InfoSociete.Size = New System.Drawing.Size(51, 13)
        Me.lbl_InfoSociete.TabIndex = 5
        Me.lbl_InfoSociete.Text = "Company"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(347, 304)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 13
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(266, 304)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_RemoveLogo
        '
        Me.btn_RemoveLogo.Location = New System.Drawing.Point(267, 246)
        Me.btn_RemoveLogo.Name = "btn_RemoveLogo"
        Me.btn_RemoveLogo.Size = New System.Drawing.Size(129, 24)
        Me.btn_RemoveLogo.TabIndex = 15
        Me.btn_RemoveLogo.Text = "Supprimer Logo"
        Me.btn_RemoveLogo.UseVisualStyleBackColor = True
        '
        'pic_logo
        '
        Me.pic_logo.BackColor = System.Drawing.Color.White
        Me.pic_logo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_logo.Location = New System.Drawing.Point(176, 216)
        Me.pic_logo.Name = "pic_logo"
        Me.pic_logo.Size = New System.Drawing.Size(85, 54)
        Me.pic_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_logo.TabIndex = 16
        Me.pic_logo.TabStop = False
        '
        'btn_SelectLogo
        '
        Me.btn_SelectLogo.Location = New System.Drawing.Point(267, 216)
        Me.btn_SelectLogo.Name = "btn_SelectLogo"
        Me.btn_SelectLogo.Size = New System.Drawing.Size(129, 24)
        Me.btn_SelectLogo.TabIndex = 13
        Me.btn_SelectLogo.Text = "Sélectionner Logo"
        Me.btn_SelectLogo.UseVisualStyleBackColor = True
        '
        'lbl_logo
        '
        Me.lbl_logo.AutoSize = True
        Me.lbl_logo.Location = New System.Drawing.Point(33, 222)
        Me.lbl_logo.Name = "lbl_logo"
        Me.lbl_logo.Size = New System.Drawing.Size(74, 13)
        Me.lbl_logo.TabIndex = 14
        Me.lbl_logo.Text = "Company logo"
        '
        'Frm_References
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(434, 339)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_References)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_References.SetHelpKeyword(Me, "0005")
        Me.hlp_References.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_References"
        Me.hlp_References.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "References"
        Me.grp_References.ResumeLayout(False)
        Me.grp_References.PerformLayout()
        CType(Me.pic_logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_References As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_InfoCommentaire As System.Windows.Forms.Label
    Friend WithEvents txt_InfoBatimentID As System.Windows.Forms.TextBox
    Friend WithEvents lbl_InfoBatimentID As System.Windows.Forms.Label
    Friend WithEvents txt_InfoProjet As System.Windows.Forms.TextBox
    Friend WithEvents lbl_InfoProjet As System.Windows.Forms.Label
    Friend WithEvents txt_InfoSociete As System.Windows.Forms.TextBox
    Friend WithEvents lbl_InfoSociete As System.Windows.Forms.Label
    Friend WithEvents txt_InfoUtilisateur As System.Windows.Forms.TextBox
    Friend WithEvents lbl_InfoUtilisateur As System.Windows.Forms.Label
    Friend WithEvents txt_InfoCommentaire As System.Windows.Forms.TextBox
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents hlp_References As System.Windows.Forms.HelpProvider
    Friend WithEvents btn_RemoveLogo As System.Windows.Forms.Button
    Friend WithEvents pic_logo As System.Windows.Forms.PictureBox
    Friend WithEvents btn_SelectLogo As System.Windows.Forms.Button
    Friend WithEvents lbl_logo As System.Windows.Forms.Label
End Class
