<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Ouvertures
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPignonA = New System.Windows.Forms.TabPage
        Me.TabPignonX = New System.Windows.Forms.TabPage
        Me.TabLongPan1 = New System.Windows.Forms.TabPage
        Me.TabLongPanN = New System.Windows.Forms.TabPage
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.img_Dessin = New System.Windows.Forms.PictureBox
        Me.opt_Simple = New System.Windows.Forms.RadioButton
        Me.opt_Detaille = New System.Windows.Forms.RadioButton
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.Onglet = New System.Windows.Forms.TabPage
        Me.grp_Ouvertures = New System.Windows.Forms.GroupBox
        Me.btn_Supprimer = New System.Windows.Forms.Button
        Me.btn_Ajouter = New System.Windows.Forms.Button
        Me.txtEnteteZPos = New System.Windows.Forms.TextBox
        Me.txtEnteteXPos = New System.Windows.Forms.TextBox
        Me.txtEnteteLargeur = New System.Windows.Forms.TextBox
        Me.txtEnteteHauteur = New System.Windows.Forms.TextBox
        Me.txtEnteteIndice = New System.Windows.Forms.TextBox
        Me.txt_Pourcentage = New System.Windows.Forms.TextBox
        Me.etq_UnitPourcentage = New System.Windows.Forms.Label
        Me.etq_Pourcentage = New System.Windows.Forms.Label
        Me.txt_AireTotale = New System.Windows.Forms.TextBox
        Me.etq_UnitAireTotale = New System.Windows.Forms.Label
        Me.etq_AireTotale = New System.Windows.Forms.Label
        Me.txt_AireSimplifiee = New System.Windows.Forms.TextBox
        Me.etq_UnitAireSimplifiee = New System.Windows.Forms.Label
        Me.etq_AireSimplifiee = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        CType(Me.img_Dessin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.Onglet.SuspendLayout()
        Me.grp_Ouvertures.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPignonA)
        Me.TabControl1.Controls.Add(Me.TabPignonX)
        Me.TabControl1.Controls.Add(Me.TabLongPan1)
        Me.TabControl1.Controls.Add(Me.TabLongPanN)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(329, 25)
        Me.TabControl1.TabIndex = 0
        '
        'TabPignonA
        '
        Me.TabPignonA.Location = New System.Drawing.Point(4, 22)
        Me.TabPignonA.Name = "TabPignonA"
        Me.TabPignonA.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPignonA.Size = New System.Drawing.Size(321, 0)
        Me.TabPignonA.TabIndex = 0
        Me.TabPignonA.Text = "TabPignonA"
        Me.TabPignonA.UseVisualStyleBackColor = True
        '
        'TabPignonX
        '
        Me.TabPignonX.Location = New System.Drawing.Point(4, 22)
        Me.TabPignonX.Name = "TabPignonX"
        Me.TabPignonX.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPignonX.Size = New System.Drawing.Size(321, 0)
        Me.TabPignonX.TabIndex = 1
        Me.TabPignonX.Text = "TabPignonX"
        Me.TabPignonX.UseVisualStyleBackColor = True
        '
        'TabLongPan1
        '
        Me.TabLongPan1.Location = New System.Drawing.Point(4, 22)
        Me.TabLongPan1.Name = "TabLongPan1"
        Me.TabLongPan1.Size = New System.Drawing.Size(321, 0)
        Me.TabLongPan1.TabIndex = 2
        Me.TabLongPan1.Text = "TabLongPan1"
        Me.TabLongPan1.UseVisualStyleBackColor = True
        '
        'TabLongPanN
        '
        Me.TabLongPanN.Location = New System.Drawing.Point(4, 22)
        Me.TabLongPanN.Name = "TabLongPanN"
        Me.TabLongPanN.Size = New System.Drawing.Size(321, 0)
        Me.TabLongPanN.TabIndex = 3
        Me.TabLongPanN.Text = "TabLongPanN"
        Me.TabLongPanN.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_OK.Location = New System.Drawing.Point(185, 534)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 60
        Me.btn_OK.Text = "btn_OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(266, 534)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 61
        Me.btn_Cancel.Text = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'img_Dessin
        '
        Me.img_Dessin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_Dessin.Location = New System.Drawing.Point(12, 349)
        Me.img_Dessin.Name = "img_Dessin"
        Me.img_Dessin.Size = New System.Drawing.Size(329, 179)
        Me.img_Dessin.TabIndex = 63
        Me.img_Dessin.TabStop = False
        '
        'opt_Simple
        '
        Me.opt_Simple.AutoSize = True
        Me.opt_Simple.Location = New System.Drawing.Point(9, 36)
        Me.opt_Simple.Name = "opt_Simple"
        Me.opt_Simple.Size = New System.Drawing.Size(77, 17)
        Me.opt_Simple.TabIndex = 64
        Me.opt_Simple.TabStop = True
        Me.opt_Simple.Text = "opt_Simple"
        Me.opt_Simple.UseVisualStyleBackColor = True
        '
        'opt_Detaille
        '
        Me.opt_Detaille.AutoSize = True
        Me.opt_Detaille.Location = New System.Drawing.Point(9, 109)
        Me.opt_Detaille.Name = "opt_Detaille"
        Me.opt_Detaille.Size = New System.Drawing.Size(81, 17)
        Me.opt_Detaille.TabIndex = 65
        Me.opt_Detaille.TabStop = True
        Me.opt_Detaille.Text = "opt_Detaille"
        Me.opt_Detaille.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.Onglet)
        Me.TabControl2.Location = New System.Drawing.Point(12, 12)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(329, 331)
        Me.TabControl2.TabIndex = 66
        '
        'Onglet
        '
        Me.Onglet.Controls.Add(Me.grp_Ouvertures)
        Me.Onglet.Controls.Add(Me.txt_Pourcentage)
        Me.Onglet.Controls.Add(Me.etq_UnitPourcentage)
        Me.Onglet.Controls.Add(Me.etq_Pourcentage)
        Me.Onglet.Controls.Add(Me.txt_AireTotale)
        Me.Onglet.Controls.Add(Me.etq_UnitAireTotale)
        Me.Onglet.Controls.Add(Me.etq_AireTotale)
        Me.Onglet.Controls.Add(Me.txt_AireSimplifiee)
        Me.Onglet.Controls.Add(Me.etq_UnitAireSimplifiee)
        Me.Onglet.Controls.Add(Me.etq_AireSimplifiee)
        Me.Onglet.Controls.Add(Me.opt_Detaille)
        Me.Onglet.Controls.Add(Me.opt_Simple)
        Me.Onglet.Location = New System.Drawing.Point(4, 22)
        Me.Onglet.Name = "Onglet"
        Me.Onglet.Size = New System.Drawing.Size(321, 305)
        Me.Onglet.TabIndex = 0
        Me.Onglet.Text = "TabPage1"
        Me.Onglet.UseVisualStyleBackColor = True
        '
        'grp_Ouvertures
        '
        Me.grp_Ouvertures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Ouvertures.Controls.Add(Me.btn_Supprimer)
        Me.grp_Ouvertures.Controls.Add(Me.btn_Ajouter)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteZPos)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteXPos)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteLargeur)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteHauteur)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteIndice)
        Me.grp_Ouvertures.Location = New System.Drawing.Point(25, 132)
        Me.grp_Ouvertures.Name = "grp_Ouvertures"
        Me.grp_Ouvertures.Size = New System.Drawing.Size(286, 160)
        Me.grp_Ouvertures.TabIndex = 80
        Me.grp_Ouvertures.TabStop = False
        Me.grp_Ouvertures.Text = "grp_Ouvertures"
        '
        'btn_Supprimer
        '
        Me.btn_Supprimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Supprimer.Location = New System.Drawing.Point(147, 133)
        Me.btn_Supprimer.Name = "btn_Supprimer"
        Me.btn_Supprimer.Size = New System.Drawing.Size(133, 21)
        Me.btn_Supprimer.TabIndex = 78
        Me.btn_Supprimer.Text = "btn_Supprimer"
        Me.btn_Supprimer.UseVisualStyleBackColor = True
        '
        'btn_Ajouter
        '
        Me.btn_Ajouter.Location = New System.Drawing.Point(6, 133)
        Me.btn_Ajouter.Name = "btn_Ajouter"
        Me.btn_Ajouter.Size = New System.Drawing.Size(133, 21)
        Me.btn_Ajouter.TabIndex = 77
        Me.btn_Ajouter.Text = "btn_Ajouter"
        Me.btn_Ajouter.UseVisualStyleBackColor = True
        '
        'txtEnteteZPos
        '
        Me.txtEnteteZPos.Location = New System.Drawing.Point(98, 20)
        Me.txtEnteteZPos.Name = "txtEnteteZPos"
        Me.txtEnteteZPos.Size = New System.Drawing.Size(59, 20)
        Me.txtEnteteZPos.TabIndex = 73
        Me.txtEnteteZPos.Text = "z"
        Me.txtEnteteZPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEnteteXPos
        '
        Me.txtEnteteXPos.Location = New System.Drawing.Point(40, 20)
        Me.txtEnteteXPos.Name = "txtEnteteXPos"
        Me.txtEnteteXPos.Size = New System.Drawing.Size(59, 20)
        Me.txtEnteteXPos.TabIndex = 72
        Me.txtEnteteXPos.Text = "x-y"
        Me.txtEnteteXPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEnteteLargeur
        '
        Me.txtEnteteLargeur.Location = New System.Drawing.Point(156, 20)
        Me.txtEnteteLargeur.Name = "txtEnteteLargeur"
        Me.txtEnteteLargeur.Size = New System.Drawing.Size(59, 20)
        Me.txtEnteteLargeur.TabIndex = 74
        Me.txtEnteteLargeur.Text = "L"
        Me.txtEnteteLargeur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEnteteHauteur
        '
        Me.txtEnteteHauteur.Location = New System.Drawing.Point(214, 20)
        Me.txtEnteteHauteur.Name = "txtEnteteHauteur"
        Me.txtEnteteHauteur.Size = New System.Drawing.Size(59, 20)
        Me.txtEnteteHauteur.TabIndex = 75
        Me.txtEnteteHauteur.Text = "H"
        Me.txtEnteteHauteur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEnteteIndice
        '
        Me.txtEnteteIndice.Location = New System.Drawing.Point(18, 20)
        Me.txtEnteteIndice.Name = "txtEnteteIndice"
        Me.txtEnteteIndice.Size = New System.Drawing.Size(23, 20)
        Me.txtEnteteIndice.TabIndex = 76
        Me.txtEnteteIndice.Text = "i"
        Me.txtEnteteIndice.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Pourcentage
        '
        Me.txt_Pourcentage.Location = New System.Drawing.Point(205, 78)
        Me.txt_Pourcentage.Name = "txt_Pourcentage"
        Me.txt_Pourcentage.ReadOnly = True
        Me.txt_Pourcentage.Size = New System.Drawing.Size(59, 20)
        Me.txt_Pourcentage.TabIndex = 78
        '
        'etq_UnitPourcentage
        '
        Me.etq_UnitPourcentage.AutoSize = True
        Me.etq_UnitPourcentage.Location = New System.Drawing.Point(270, 81)
        Me.etq_UnitPourcentage.Name = "etq_UnitPourcentage"
        Me.etq_UnitPourcentage.Size = New System.Drawing.Size(15, 13)
        Me.etq_UnitPourcentage.TabIndex = 79
        Me.etq_UnitPourcentage.Text = "%"
        '
        'etq_Pourcentage
        '
        Me.etq_Pourcentage.Location = New System.Drawing.Point(22, 79)
        Me.etq_Pourcentage.Name = "etq_Pourcentage"
        Me.etq_Pourcentage.Size = New System.Drawing.Size(177, 19)
        Me.etq_Pourcentage.TabIndex = 77
        Me.etq_Pourcentage.Text = "etq_Pourcentage"
        Me.etq_Pourcentage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AireTotale
        '
        Me.txt_AireTotale.Location = New System.Drawing.Point(205, 9)
        Me.txt_AireTotale.Name = "txt_AireTotale"
        Me.txt_AireTotale.Size = New System.Drawing.Size(59, 20)
        Me.txt_AireTotale.TabIndex = 70
        '
        'etq_UnitAireTotale
        '
        Me.etq_UnitAireTotale.AutoSize = True
        Me.etq_UnitAireTotale.Location = New System.Drawing.Point(270, 12)
        Me.etq_UnitAireTotale.Name = "etq_UnitAireTotale"
        Me.etq_UnitAireTotale.Size = New System.Drawing.Size(21, 13)
        Me.etq_UnitAireTotale.TabIndex = 71
        Me.etq_UnitAireTotale.Text = "m2"
        '
        'etq_AireTotale
        '
        Me.etq_AireTotale.Location = New System.Drawing.Point(22, 10)
        Me.etq_AireTotale.Name = "etq_AireTotale"
        Me.etq_AireTotale.Size = New System.Drawing.Size(177, 19)
        Me.etq_AireTotale.TabIndex = 69
        Me.etq_AireTotale.Text = "etq_AireTotale"
        Me.etq_AireTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AireSimplifiee
        '
        Me.txt_AireSimplifiee.Location = New System.Drawing.Point(205, 56)
        Me.txt_AireSimplifiee.Name = "txt_AireSimplifiee"
        Me.txt_AireSimplifiee.ReadOnly = True
        Me.txt_AireSimplifiee.Size = New System.Drawing.Size(59, 20)
        Me.txt_AireSimplifiee.TabIndex = 67
        '
        'etq_UnitAireSimplifiee
        '
        Me.etq_UnitAireSimplifiee.AutoSize = True
        Me.etq_UnitAireSimplifiee.Location = New System.Drawing.Point(270, 59)
        Me.etq_UnitAireSimplifiee.Name = "etq_UnitAireSimplifiee"
        Me.etq_UnitAireSimplifiee.Size = New System.Drawing.Size(21, 13)
        Me.etq_UnitAireSimplifiee.TabIndex = 68
        Me.etq_UnitAireSimplifiee.Text = "m2"
        '
        'etq_AireSimplifiee
        '
        Me.etq_AireSimplifiee.Location = New System.Drawing.Point(22, 57)
        Me.etq_AireSimplifiee.Name = "etq_AireSimplifiee"
        Me.etq_AireSimplifiee.Size = New System.Drawing.Size(177, 19)
        Me.etq_AireSimplifiee.TabIndex = 66
        Me.etq_AireSimplifiee.Text = "etq_AireSimplifiee"
        Me.etq_AireSimplifiee.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Ouvertures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(353, 569)
        Me.Controls.Add(Me.img_Dessin)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.TabControl2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Ouvertures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Ouvertures"
        Me.TabControl1.ResumeLayout(False)
        CType(Me.img_Dessin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.Onglet.ResumeLayout(False)
        Me.Onglet.PerformLayout()
        Me.grp_Ouvertures.ResumeLayout(False)
        Me.grp_Ouvertures.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPignonA As System.Windows.Forms.TabPage
    Friend WithEvents TabPignonX As System.Windows.Forms.TabPage
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents TabLongPan1 As System.Windows.Forms.TabPage
    Friend WithEvents TabLongPanN As System.Windows.Forms.TabPage
    Friend WithEvents img_Dessin As System.Windows.Forms.PictureBox
    Friend WithEvents opt_Simple As System.Windows.Forms.RadioButton
    Friend WithEvents opt_Detaille As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents Onglet As System.Windows.Forms.TabPage
    Friend WithEvents txt_AireTotale As System.Windows.Forms.TextBox
    Friend WithEvents etq_UnitAireTotale As System.Windows.Forms.Label
    Friend WithEvents etq_AireTotale As System.Windows.Forms.Label
    Friend WithEvents txt_AireSimplifiee As System.Windows.Forms.TextBox
    Friend WithEvents etq_UnitAireSimplifiee As System.Windows.Forms.Label
    Friend WithEvents etq_AireSimplifiee As System.Windows.Forms.Label
    Friend WithEvents txtEnteteHauteur As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteLargeur As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteZPos As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteXPos As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteIndice As System.Windows.Forms.TextBox
    Friend WithEvents txt_Pourcentage As System.Windows.Forms.TextBox
    Friend WithEvents etq_UnitPourcentage As System.Windows.Forms.Label
    Friend WithEvents etq_Pourcentage As System.Windows.Forms.Label
    Friend WithEvents grp_Ouvertures As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Ajouter As System.Windows.Forms.Button
    Friend WithEvents btn_Supprimer As System.Windows.Forms.Button
End Class
