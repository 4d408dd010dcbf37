<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_OuverturesNew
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
    'Elle peut être modifiée à l’aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l’aide de l’éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Btn_PignonA = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_PignonX = New System.Windows.Forms.Button()
        Me.Btn_LongPan1 = New System.Windows.Forms.Button()
        Me.Btn_LongPanN = New System.Windows.Forms.Button()
        Me.Pan_Main = New System.Windows.Forms.Panel()
        Me.etq_Info = New System.Windows.Forms.Label()
        Me.grp_Ouvertures = New System.Windows.Forms.GroupBox()
        Me.btn_NewSupprimer = New System.Windows.Forms.Button()
        Me.btn_Ajouter = New System.Windows.Forms.Button()
        Me.txtEnteteZPos = New System.Windows.Forms.TextBox()
        Me.txtEnteteXPos = New System.Windows.Forms.TextBox()
        Me.txtEnteteLargeur = New System.Windows.Forms.TextBox()
        Me.txtEnteteHauteur = New System.Windows.Forms.TextBox()
        Me.txtEnteteIndice = New System.Windows.Forms.TextBox()
        Me.grp_Forfaitaire = New System.Windows.Forms.GroupBox()
        Me.txt_DefinitionTauxOuvertures = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.etq_DefinitionTauxOuvertures = New System.Windows.Forms.Label()
        Me.txt_DefinitionAireOuvertures = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.etq_DefinitionAireOuvertures = New System.Windows.Forms.Label()
        Me.grp_Methode = New System.Windows.Forms.GroupBox()
        Me.opt_Detaille = New System.Windows.Forms.RadioButton()
        Me.opt_Simple = New System.Windows.Forms.RadioButton()
        Me.grp_General = New System.Windows.Forms.GroupBox()
        Me.txt_TauxOuvertures = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.etq_TauxOuvertures = New System.Windows.Forms.Label()
        Me.txt_AireOuvertures = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.etq_AireOuvertures = New System.Windows.Forms.Label()
        Me.txt_AireTotale = New System.Windows.Forms.TextBox()
        Me.etq_UnitAireTotale = New System.Windows.Forms.Label()
        Me.etq_AireTotale = New System.Windows.Forms.Label()
        Me.img_Main = New System.Windows.Forms.PictureBox()
        Me.hlp_Ouvertures = New System.Windows.Forms.HelpProvider()
        Me.err_Ouvertures = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Pan_Main.SuspendLayout()
        Me.grp_Ouvertures.SuspendLayout()
        Me.grp_Forfaitaire.SuspendLayout()
        Me.grp_Methode.SuspendLayout()
        Me.grp_General.SuspendLayout()
        CType(Me.img_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.err_Ouvertures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_PignonA
        '
        Me.Btn_PignonA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PignonA.Location = New System.Drawing.Point(12, 12)
        Me.Btn_PignonA.Name = "Btn_PignonA"
        Me.Btn_PignonA.Size = New System.Drawing.Size(125, 28)
        Me.Btn_PignonA.TabIndex = 67
        Me.Btn_PignonA.Text = "Btn_PignonA"
        Me.Btn_PignonA.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_OK.Location = New System.Drawing.Point(876, 566)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 65
        Me.btn_OK.Text = "btn_OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(957, 566)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 66
        Me.btn_Cancel.Text = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_PignonX
        '
        Me.Btn_PignonX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PignonX.Location = New System.Drawing.Point(136, 12)
        Me.Btn_PignonX.Name = "Btn_PignonX"
        Me.Btn_PignonX.Size = New System.Drawing.Size(125, 28)
        Me.Btn_PignonX.TabIndex = 68
        Me.Btn_PignonX.Text = "Btn_PignonX"
        Me.Btn_PignonX.UseVisualStyleBackColor = True
        '
        'Btn_LongPan1
        '
        Me.Btn_LongPan1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_LongPan1.Location = New System.Drawing.Point(260, 12)
        Me.Btn_LongPan1.Name = "Btn_LongPan1"
        Me.Btn_LongPan1.Size = New System.Drawing.Size(125, 28)
        Me.Btn_LongPan1.TabIndex = 69
        Me.Btn_LongPan1.Text = "Btn_LongPan1"
        Me.Btn_LongPan1.UseVisualStyleBackColor = True
        '
        'Btn_LongPanN
        '
        Me.Btn_LongPanN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_LongPanN.Location = New System.Drawing.Point(384, 12)
        Me.Btn_LongPanN.Name = "Btn_LongPanN"
        Me.Btn_LongPanN.Size = New System.Drawing.Size(125, 28)
        Me.Btn_LongPanN.TabIndex = 70
        Me.Btn_LongPanN.Text = "Btn_LongPanN"
        Me.Btn_LongPanN.UseVisualStyleBackColor = True
        '
        'Pan_Main
        '
        Me.Pan_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pan_Main.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pan_Main.Controls.Add(Me.etq_Info)
        Me.Pan_Main.Controls.Add(Me.grp_Ouvertures)
        Me.Pan_Main.Controls.Add(Me.grp_Forfaitaire)
        Me.Pan_Main.Controls.Add(Me.grp_Methode)
        Me.Pan_Main.Controls.Add(Me.grp_General)
        Me.Pan_Main.Controls.Add(Me.img_Main)
        Me.Pan_Main.Location = New System.Drawing.Point(12, 39)
        Me.Pan_Main.Name = "Pan_Main"
        Me.Pan_Main.Size = New System.Drawing.Size(1020, 521)
        Me.Pan_Main.TabIndex = 71
        '
        'etq_Info
        '
        Me.etq_Info.AutoSize = True
        Me.etq_Info.Location = New System.Drawing.Point(319, 109)
        Me.etq_Info.Name = "etq_Info"
        Me.etq_Info.Size = New System.Drawing.Size(39, 13)
        Me.etq_Info.TabIndex = 82
        Me.etq_Info.Text = "Label4"
        '
        'grp_Ouvertures
        '
        Me.grp_Ouvertures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Ouvertures.Controls.Add(Me.btn_NewSupprimer)
        Me.grp_Ouvertures.Controls.Add(Me.btn_Ajouter)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteZPos)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteXPos)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteLargeur)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteHauteur)
        Me.grp_Ouvertures.Controls.Add(Me.txtEnteteIndice)
        Me.grp_Ouvertures.Location = New System.Drawing.Point(614, 7)
        Me.grp_Ouvertures.Name = "grp_Ouvertures"
        Me.grp_Ouvertures.Size = New System.Drawing.Size(403, 148)
        Me.grp_Ouvertures.TabIndex = 81
        Me.grp_Ouvertures.TabStop = False
        Me.grp_Ouvertures.Text = "grp_Ouvertures"
        '
        'btn_NewSupprimer
        '
        Me.btn_NewSupprimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_NewSupprimer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_NewSupprimer.Location = New System.Drawing.Point(297, 72)
        Me.btn_NewSupprimer.Name = "btn_NewSupprimer"
        Me.btn_NewSupprimer.Size = New System.Drawing.Size(100, 21)
        Me.btn_NewSupprimer.TabIndex = 79
        Me.btn_NewSupprimer.Text = "btn_NewSupprimer"
        Me.btn_NewSupprimer.UseVisualStyleBackColor = True
        '
        'btn_Ajouter
        '
        Me.btn_Ajouter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ajouter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Ajouter.Location = New System.Drawing.Point(297, 47)
        Me.btn_Ajouter.Name = "btn_Ajouter"
        Me.btn_Ajouter.Size = New System.Drawing.Size(100, 21)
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
        'grp_Forfaitaire
        '
        Me.grp_Forfaitaire.Controls.Add(Me.txt_DefinitionTauxOuvertures)
        Me.grp_Forfaitaire.Controls.Add(Me.Label3)
        Me.grp_Forfaitaire.Controls.Add(Me.etq_DefinitionTauxOuvertures)
        Me.grp_Forfaitaire.Controls.Add(Me.txt_DefinitionAireOuvertures)
        Me.grp_Forfaitaire.Controls.Add(Me.Label5)
        Me.grp_Forfaitaire.Controls.Add(Me.etq_DefinitionAireOuvertures)
        Me.grp_Forfaitaire.Location = New System.Drawing.Point(306, 125)
        Me.grp_Forfaitaire.Name = "grp_Forfaitaire"
        Me.grp_Forfaitaire.Size = New System.Drawing.Size(317, 85)
        Me.grp_Forfaitaire.TabIndex = 3
        Me.grp_Forfaitaire.TabStop = False
        Me.grp_Forfaitaire.Text = "grp_Forfaitaire"
        '
        'txt_DefinitionTauxOuvertures
        '
        Me.txt_DefinitionTauxOuvertures.Location = New System.Drawing.Point(212, 47)
        Me.txt_DefinitionTauxOuvertures.Name = "txt_DefinitionTauxOuvertures"
        Me.txt_DefinitionTauxOuvertures.Size = New System.Drawing.Size(59, 20)
        Me.txt_DefinitionTauxOuvertures.TabIndex = 85
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(277, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "%"
        '
        'etq_DefinitionTauxOuvertures
        '
        Me.etq_DefinitionTauxOuvertures.Location = New System.Drawing.Point(29, 48)
        Me.etq_DefinitionTauxOuvertures.Name = "etq_DefinitionTauxOuvertures"
        Me.etq_DefinitionTauxOuvertures.Size = New System.Drawing.Size(177, 19)
        Me.etq_DefinitionTauxOuvertures.TabIndex = 84
        Me.etq_DefinitionTauxOuvertures.Text = "etq_DefinitionTauxOuvertures"
        Me.etq_DefinitionTauxOuvertures.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_DefinitionAireOuvertures
        '
        Me.txt_DefinitionAireOuvertures.Location = New System.Drawing.Point(212, 21)
        Me.txt_DefinitionAireOuvertures.Name = "txt_DefinitionAireOuvertures"
        Me.txt_DefinitionAireOuvertures.Size = New System.Drawing.Size(59, 20)
        Me.txt_DefinitionAireOuvertures.TabIndex = 82
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(277, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "m2"
        '
        'etq_DefinitionAireOuvertures
        '
        Me.etq_DefinitionAireOuvertures.Location = New System.Drawing.Point(29, 22)
        Me.etq_DefinitionAireOuvertures.Name = "etq_DefinitionAireOuvertures"
        Me.etq_DefinitionAireOuvertures.Size = New System.Drawing.Size(177, 19)
        Me.etq_DefinitionAireOuvertures.TabIndex = 81
        Me.etq_DefinitionAireOuvertures.Text = "etq_DefinitionAireOuvertures"
        Me.etq_DefinitionAireOuvertures.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grp_Methode
        '
        Me.grp_Methode.Controls.Add(Me.opt_Detaille)
        Me.grp_Methode.Controls.Add(Me.opt_Simple)
        Me.grp_Methode.Location = New System.Drawing.Point(291, 7)
        Me.grp_Methode.Name = "grp_Methode"
        Me.grp_Methode.Size = New System.Drawing.Size(317, 79)
        Me.grp_Methode.TabIndex = 2
        Me.grp_Methode.TabStop = False
        Me.grp_Methode.Text = "grp_Methode"
        '
        'opt_Detaille
        '
        Me.opt_Detaille.AutoSize = True
        Me.opt_Detaille.Location = New System.Drawing.Point(15, 47)
        Me.opt_Detaille.Name = "opt_Detaille"
        Me.opt_Detaille.Size = New System.Drawing.Size(81, 17)
        Me.opt_Detaille.TabIndex = 67
        Me.opt_Detaille.TabStop = True
        Me.opt_Detaille.Text = "opt_Detaille"
        Me.opt_Detaille.UseVisualStyleBackColor = True
        '
        'opt_Simple
        '
        Me.opt_Simple.AutoSize = True
        Me.opt_Simple.Location = New System.Drawing.Point(15, 24)
        Me.opt_Simple.Name = "opt_Simple"
        Me.opt_Simple.Size = New System.Drawing.Size(77, 17)
        Me.opt_Simple.TabIndex = 66
        Me.opt_Simple.TabStop = True
        Me.opt_Simple.Text = "opt_Simple"
        Me.opt_Simple.UseVisualStyleBackColor = True
        '
        'grp_General
        '
        Me.grp_General.Controls.Add(Me.txt_TauxOuvertures)
        Me.grp_General.Controls.Add(Me.Label2)
        Me.grp_General.Controls.Add(Me.etq_TauxOuvertures)
        Me.grp_General.Controls.Add(Me.txt_AireOuvertures)
        Me.grp_General.Controls.Add(Me.Label1)
        Me.grp_General.Controls.Add(Me.etq_AireOuvertures)
        Me.grp_General.Controls.Add(Me.txt_AireTotale)
        Me.grp_General.Controls.Add(Me.etq_UnitAireTotale)
        Me.grp_General.Controls.Add(Me.etq_AireTotale)
        Me.grp_General.Location = New System.Drawing.Point(3, 7)
        Me.grp_General.Name = "grp_General"
        Me.grp_General.Size = New System.Drawing.Size(282, 148)
        Me.grp_General.TabIndex = 1
        Me.grp_General.TabStop = False
        Me.grp_General.Text = "grp_General"
        '
        'txt_TauxOuvertures
        '
        Me.txt_TauxOuvertures.Location = New System.Drawing.Point(189, 77)
        Me.txt_TauxOuvertures.Name = "txt_TauxOuvertures"
        Me.txt_TauxOuvertures.Size = New System.Drawing.Size(59, 20)
        Me.txt_TauxOuvertures.TabIndex = 79
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(254, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "%"
        '
        'etq_TauxOuvertures
        '
        Me.etq_TauxOuvertures.Location = New System.Drawing.Point(6, 78)
        Me.etq_TauxOuvertures.Name = "etq_TauxOuvertures"
        Me.etq_TauxOuvertures.Size = New System.Drawing.Size(177, 19)
        Me.etq_TauxOuvertures.TabIndex = 78
        Me.etq_TauxOuvertures.Text = "etq_TauxOuvertures"
        Me.etq_TauxOuvertures.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AireOuvertures
        '
        Me.txt_AireOuvertures.Location = New System.Drawing.Point(189, 51)
        Me.txt_AireOuvertures.Name = "txt_AireOuvertures"
        Me.txt_AireOuvertures.Size = New System.Drawing.Size(59, 20)
        Me.txt_AireOuvertures.TabIndex = 76
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(254, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "m2"
        '
        'etq_AireOuvertures
        '
        Me.etq_AireOuvertures.Location = New System.Drawing.Point(6, 52)
        Me.etq_AireOuvertures.Name = "etq_AireOuvertures"
        Me.etq_AireOuvertures.Size = New System.Drawing.Size(177, 19)
        Me.etq_AireOuvertures.TabIndex = 75
        Me.etq_AireOuvertures.Text = "etq_AireOuvertures"
        Me.etq_AireOuvertures.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_AireTotale
        '
        Me.txt_AireTotale.Location = New System.Drawing.Point(189, 25)
        Me.txt_AireTotale.Name = "txt_AireTotale"
        Me.txt_AireTotale.Size = New System.Drawing.Size(59, 20)
        Me.txt_AireTotale.TabIndex = 73
        '
        'etq_UnitAireTotale
        '
        Me.etq_UnitAireTotale.AutoSize = True
        Me.etq_UnitAireTotale.Location = New System.Drawing.Point(254, 28)
        Me.etq_UnitAireTotale.Name = "etq_UnitAireTotale"
        Me.etq_UnitAireTotale.Size = New System.Drawing.Size(21, 13)
        Me.etq_UnitAireTotale.TabIndex = 74
        Me.etq_UnitAireTotale.Text = "m2"
        '
        'etq_AireTotale
        '
        Me.etq_AireTotale.Location = New System.Drawing.Point(6, 26)
        Me.etq_AireTotale.Name = "etq_AireTotale"
        Me.etq_AireTotale.Size = New System.Drawing.Size(177, 19)
        Me.etq_AireTotale.TabIndex = 72
        Me.etq_AireTotale.Text = "etq_AireTotale"
        Me.etq_AireTotale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'img_Main
        '
        Me.img_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_Main.BackColor = System.Drawing.Color.LightSalmon
        Me.img_Main.Location = New System.Drawing.Point(3, 161)
        Me.img_Main.Name = "img_Main"
        Me.img_Main.Size = New System.Drawing.Size(1014, 357)
        Me.img_Main.TabIndex = 0
        Me.img_Main.TabStop = False
        '
        'err_Ouvertures
        '
        Me.err_Ouvertures.ContainerControl = Me
        '
        'Frm_OuverturesNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1044, 601)
        Me.Controls.Add(Me.Btn_LongPanN)
        Me.Controls.Add(Me.Btn_LongPan1)
        Me.Controls.Add(Me.Btn_PignonX)
        Me.Controls.Add(Me.Btn_PignonA)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.Pan_Main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Ouvertures.SetHelpKeyword(Me, "0027")
        Me.hlp_Ouvertures.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_OuverturesNew"
        Me.hlp_Ouvertures.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_OuverturesNew"
        Me.Pan_Main.ResumeLayout(False)
        Me.Pan_Main.PerformLayout()
        Me.grp_Ouvertures.ResumeLayout(False)
        Me.grp_Ouvertures.PerformLayout()
        Me.grp_Forfaitaire.ResumeLayout(False)
        Me.grp_Forfaitaire.PerformLayout()
        Me.grp_Methode.ResumeLayout(False)
        Me.grp_Methode.PerformLayout()
        Me.grp_General.ResumeLayout(False)
        Me.grp_General.PerformLayout()
        CType(Me.img_Main, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.err_Ouvertures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_PignonA As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Btn_PignonX As System.Windows.Forms.Button
    Friend WithEvents Btn_LongPan1 As System.Windows.Forms.Button
    Friend WithEvents Btn_LongPanN As System.Windows.Forms.Button
    Friend WithEvents Pan_Main As System.Windows.Forms.Panel
    Friend WithEvents img_Main As System.Windows.Forms.PictureBox
    Friend WithEvents grp_General As System.Windows.Forms.GroupBox
    Friend WithEvents txt_AireTotale As System.Windows.Forms.TextBox
    Friend WithEvents etq_UnitAireTotale As System.Windows.Forms.Label
    Friend WithEvents etq_AireTotale As System.Windows.Forms.Label
    Friend WithEvents txt_AireOuvertures As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents etq_AireOuvertures As System.Windows.Forms.Label
    Friend WithEvents txt_TauxOuvertures As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents etq_TauxOuvertures As System.Windows.Forms.Label
    Friend WithEvents grp_Methode As System.Windows.Forms.GroupBox
    Friend WithEvents opt_Detaille As System.Windows.Forms.RadioButton
    Friend WithEvents opt_Simple As System.Windows.Forms.RadioButton
    Friend WithEvents grp_Forfaitaire As System.Windows.Forms.GroupBox
    Friend WithEvents grp_Ouvertures As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Ajouter As System.Windows.Forms.Button
    Friend WithEvents txtEnteteZPos As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteXPos As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteLargeur As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteHauteur As System.Windows.Forms.TextBox
    Friend WithEvents txtEnteteIndice As System.Windows.Forms.TextBox
    Friend WithEvents txt_DefinitionTauxOuvertures As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents etq_DefinitionTauxOuvertures As System.Windows.Forms.Label
    Friend WithEvents txt_DefinitionAireOuvertures As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents etq_DefinitionAireOuvertures As System.Windows.Forms.Label
    Friend WithEvents etq_Info As System.Windows.Forms.Label
    Friend WithEvents hlp_Ouvertures As System.Windows.Forms.HelpProvider
    Friend WithEvents err_Ouvertures As System.Windows.Forms.ErrorProvider
    Friend WithEvents btn_NewSupprimer As System.Windows.Forms.Button
End Class
