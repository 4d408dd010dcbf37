<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Test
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

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.img_Geo = New System.Windows.Forms.PictureBox
        Me.etq_Test = New System.Windows.Forms.Label
        Me.etq_Distance = New System.Windows.Forms.Label
        Me.etq_Barycentre = New System.Windows.Forms.Label
        Me.etq_LabelDepartement = New System.Windows.Forms.Label
        Me.Pan_Info = New System.Windows.Forms.Panel
        Me.Btn_Editer = New System.Windows.Forms.Button
        Me.etq_ZTH = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.etq_ZPS92 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.etq_ZS = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.etq_ZD = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.etq_RV = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.etq_RN = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lst_Cantons = New System.Windows.Forms.ListBox
        Me.etq_Cantons = New System.Windows.Forms.Label
        Me.etq_Departement = New System.Windows.Forms.Label
        Me.Pan_CodeCouleur = New System.Windows.Forms.Panel
        Me.Opt_PS92 = New System.Windows.Forms.RadioButton
        Me.opt_CoefSaison = New System.Windows.Forms.RadioButton
        Me.opt_CDir = New System.Windows.Forms.RadioButton
        Me.opt_RegionVent = New System.Windows.Forms.RadioButton
        Me.opt_RegionNeige = New System.Windows.Forms.RadioButton
        Me.opt_Thermique = New System.Windows.Forms.RadioButton
        Me.opt_Region = New System.Windows.Forms.RadioButton
        Me.opt_Rien = New System.Windows.Forms.RadioButton
        Me.chk_Contour = New System.Windows.Forms.CheckBox
        Me.Pan_Contour = New System.Windows.Forms.Panel
        Me.Btn_Ecrire = New System.Windows.Forms.Button
        Me.Btn_CouperDpt = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_SplitI2 = New System.Windows.Forms.TextBox
        Me.txt_SplitI1 = New System.Windows.Forms.TextBox
        Me.opt_Split = New System.Windows.Forms.RadioButton
        Me.opt_Liste = New System.Windows.Forms.RadioButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_Ind2 = New System.Windows.Forms.TextBox
        Me.txt_Ind1 = New System.Windows.Forms.TextBox
        Me.cmd_Fin = New System.Windows.Forms.Button
        Me.cmd_Commencer = New System.Windows.Forms.Button
        Me.Btn_Init = New System.Windows.Forms.Button
        Me.lst_Contour = New System.Windows.Forms.ListBox
        Me.Btn_Copie = New System.Windows.Forms.Button
        CType(Me.img_Geo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Info.SuspendLayout()
        Me.Pan_CodeCouleur.SuspendLayout()
        Me.Pan_Contour.SuspendLayout()
        Me.SuspendLayout()
        '
        'img_Geo
        '
        Me.img_Geo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_Geo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_Geo.Location = New System.Drawing.Point(12, 12)
        Me.img_Geo.Name = "img_Geo"
        Me.img_Geo.Size = New System.Drawing.Size(650, 651)
        Me.img_Geo.TabIndex = 0
        Me.img_Geo.TabStop = False
        '
        'etq_Test
        '
        Me.etq_Test.AutoSize = True
        Me.etq_Test.Location = New System.Drawing.Point(28, 26)
        Me.etq_Test.Name = "etq_Test"
        Me.etq_Test.Size = New System.Drawing.Size(39, 13)
        Me.etq_Test.TabIndex = 1
        Me.etq_Test.Text = "Label1"
        '
        'etq_Distance
        '
        Me.etq_Distance.AutoSize = True
        Me.etq_Distance.Location = New System.Drawing.Point(28, 55)
        Me.etq_Distance.Name = "etq_Distance"
        Me.etq_Distance.Size = New System.Drawing.Size(39, 13)
        Me.etq_Distance.TabIndex = 2
        Me.etq_Distance.Text = "Label1"
        Me.etq_Distance.Visible = False
        '
        'etq_Barycentre
        '
        Me.etq_Barycentre.AutoSize = True
        Me.etq_Barycentre.Location = New System.Drawing.Point(28, 81)
        Me.etq_Barycentre.Name = "etq_Barycentre"
        Me.etq_Barycentre.Size = New System.Drawing.Size(39, 13)
        Me.etq_Barycentre.TabIndex = 3
        Me.etq_Barycentre.Text = "Label1"
        Me.etq_Barycentre.Visible = False
        '
        'etq_LabelDepartement
        '
        Me.etq_LabelDepartement.AutoSize = True
        Me.etq_LabelDepartement.Location = New System.Drawing.Point(28, 507)
        Me.etq_LabelDepartement.Name = "etq_LabelDepartement"
        Me.etq_LabelDepartement.Size = New System.Drawing.Size(147, 13)
        Me.etq_LabelDepartement.TabIndex = 4
        Me.etq_LabelDepartement.Text = "Label1etq_LabelDepartement"
        '
        'Pan_Info
        '
        Me.Pan_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pan_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Info.Controls.Add(Me.Btn_Editer)
        Me.Pan_Info.Controls.Add(Me.etq_ZTH)
        Me.Pan_Info.Controls.Add(Me.Label7)
        Me.Pan_Info.Controls.Add(Me.etq_ZPS92)
        Me.Pan_Info.Controls.Add(Me.Label5)
        Me.Pan_Info.Controls.Add(Me.etq_ZS)
        Me.Pan_Info.Controls.Add(Me.Label6)
        Me.Pan_Info.Controls.Add(Me.etq_ZD)
        Me.Pan_Info.Controls.Add(Me.Label4)
        Me.Pan_Info.Controls.Add(Me.etq_RV)
        Me.Pan_Info.Controls.Add(Me.Label3)
        Me.Pan_Info.Controls.Add(Me.etq_RN)
        Me.Pan_Info.Controls.Add(Me.Label1)
        Me.Pan_Info.Controls.Add(Me.lst_Cantons)
        Me.Pan_Info.Controls.Add(Me.etq_Cantons)
        Me.Pan_Info.Controls.Add(Me.etq_Departement)
        Me.Pan_Info.Location = New System.Drawing.Point(671, 12)
        Me.Pan_Info.Name = "Pan_Info"
        Me.Pan_Info.Size = New System.Drawing.Size(174, 437)
        Me.Pan_Info.TabIndex = 5
        '
        'Btn_Editer
        '
        Me.Btn_Editer.Location = New System.Drawing.Point(17, 402)
        Me.Btn_Editer.Name = "Btn_Editer"
        Me.Btn_Editer.Size = New System.Drawing.Size(140, 26)
        Me.Btn_Editer.TabIndex = 15
        Me.Btn_Editer.Text = "Editer"
        Me.Btn_Editer.UseVisualStyleBackColor = True
        '
        'etq_ZTH
        '
        Me.etq_ZTH.AutoSize = True
        Me.etq_ZTH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_ZTH.ForeColor = System.Drawing.Color.MidnightBlue
        Me.etq_ZTH.Location = New System.Drawing.Point(127, 383)
        Me.etq_ZTH.Name = "etq_ZTH"
        Me.etq_ZTH.Size = New System.Drawing.Size(32, 13)
        Me.etq_ZTH.TabIndex = 14
        Me.etq_ZTH.Text = "ZTH"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 383)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "RT2005"
        '
        'etq_ZPS92
        '
        Me.etq_ZPS92.AutoSize = True
        Me.etq_ZPS92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_ZPS92.ForeColor = System.Drawing.Color.MidnightBlue
        Me.etq_ZPS92.Location = New System.Drawing.Point(127, 352)
        Me.etq_ZPS92.Name = "etq_ZPS92"
        Me.etq_ZPS92.Size = New System.Drawing.Size(31, 13)
        Me.etq_ZPS92.TabIndex = 12
        Me.etq_ZPS92.Text = "ZPS"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 352)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Zone Séisme"
        '
        'etq_ZS
        '
        Me.etq_ZS.AutoSize = True
        Me.etq_ZS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_ZS.ForeColor = System.Drawing.Color.ForestGreen
        Me.etq_ZS.Location = New System.Drawing.Point(127, 322)
        Me.etq_ZS.Name = "etq_ZS"
        Me.etq_ZS.Size = New System.Drawing.Size(23, 13)
        Me.etq_ZS.TabIndex = 10
        Me.etq_ZS.Text = "ZS"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 322)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Zone Saison"
        '
        'etq_ZD
        '
        Me.etq_ZD.AutoSize = True
        Me.etq_ZD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_ZD.ForeColor = System.Drawing.Color.ForestGreen
        Me.etq_ZD.Location = New System.Drawing.Point(127, 298)
        Me.etq_ZD.Name = "etq_ZD"
        Me.etq_ZD.Size = New System.Drawing.Size(24, 13)
        Me.etq_ZD.TabIndex = 8
        Me.etq_ZD.Text = "ZD"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 298)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Zone Direction"
        '
        'etq_RV
        '
        Me.etq_RV.AutoSize = True
        Me.etq_RV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_RV.ForeColor = System.Drawing.Color.ForestGreen
        Me.etq_RV.Location = New System.Drawing.Point(127, 276)
        Me.etq_RV.Name = "etq_RV"
        Me.etq_RV.Size = New System.Drawing.Size(25, 13)
        Me.etq_RV.TabIndex = 6
        Me.etq_RV.Text = "RN"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 276)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Région Vent"
        '
        'etq_RN
        '
        Me.etq_RN.AutoSize = True
        Me.etq_RN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_RN.ForeColor = System.Drawing.Color.Red
        Me.etq_RN.Location = New System.Drawing.Point(127, 240)
        Me.etq_RN.Name = "etq_RN"
        Me.etq_RN.Size = New System.Drawing.Size(25, 13)
        Me.etq_RN.TabIndex = 4
        Me.etq_RN.Text = "RN"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 240)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Région Neige"
        '
        'lst_Cantons
        '
        Me.lst_Cantons.FormattingEnabled = True
        Me.lst_Cantons.Location = New System.Drawing.Point(6, 68)
        Me.lst_Cantons.Name = "lst_Cantons"
        Me.lst_Cantons.Size = New System.Drawing.Size(160, 160)
        Me.lst_Cantons.TabIndex = 2
        '
        'etq_Cantons
        '
        Me.etq_Cantons.AutoSize = True
        Me.etq_Cantons.Location = New System.Drawing.Point(15, 51)
        Me.etq_Cantons.Name = "etq_Cantons"
        Me.etq_Cantons.Size = New System.Drawing.Size(46, 13)
        Me.etq_Cantons.TabIndex = 1
        Me.etq_Cantons.Text = "Cantons"
        '
        'etq_Departement
        '
        Me.etq_Departement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etq_Departement.ForeColor = System.Drawing.Color.DarkRed
        Me.etq_Departement.Location = New System.Drawing.Point(3, 18)
        Me.etq_Departement.Name = "etq_Departement"
        Me.etq_Departement.Size = New System.Drawing.Size(166, 23)
        Me.etq_Departement.TabIndex = 0
        Me.etq_Departement.Text = "etq_Departement"
        Me.etq_Departement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pan_CodeCouleur
        '
        Me.Pan_CodeCouleur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pan_CodeCouleur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_CodeCouleur.Controls.Add(Me.Opt_PS92)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_CoefSaison)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_CDir)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_RegionVent)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_RegionNeige)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_Thermique)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_Region)
        Me.Pan_CodeCouleur.Controls.Add(Me.opt_Rien)
        Me.Pan_CodeCouleur.Location = New System.Drawing.Point(671, 455)
        Me.Pan_CodeCouleur.Name = "Pan_CodeCouleur"
        Me.Pan_CodeCouleur.Size = New System.Drawing.Size(174, 208)
        Me.Pan_CodeCouleur.TabIndex = 6
        '
        'Opt_PS92
        '
        Me.Opt_PS92.AutoSize = True
        Me.Opt_PS92.Location = New System.Drawing.Point(20, 177)
        Me.Opt_PS92.Name = "Opt_PS92"
        Me.Opt_PS92.Size = New System.Drawing.Size(105, 17)
        Me.Opt_PS92.TabIndex = 7
        Me.Opt_PS92.TabStop = True
        Me.Opt_PS92.Text = "Zonage sismique"
        Me.Opt_PS92.UseVisualStyleBackColor = True
        '
        'opt_CoefSaison
        '
        Me.opt_CoefSaison.AutoSize = True
        Me.opt_CoefSaison.Location = New System.Drawing.Point(20, 154)
        Me.opt_CoefSaison.Name = "opt_CoefSaison"
        Me.opt_CoefSaison.Size = New System.Drawing.Size(108, 17)
        Me.opt_CoefSaison.TabIndex = 6
        Me.opt_CoefSaison.TabStop = True
        Me.opt_CoefSaison.Text = "Coefficient saison"
        Me.opt_CoefSaison.UseVisualStyleBackColor = True
        '
        'opt_CDir
        '
        Me.opt_CDir.AutoSize = True
        Me.opt_CDir.Location = New System.Drawing.Point(20, 131)
        Me.opt_CDir.Name = "opt_CDir"
        Me.opt_CDir.Size = New System.Drawing.Size(118, 17)
        Me.opt_CDir.TabIndex = 5
        Me.opt_CDir.TabStop = True
        Me.opt_CDir.Text = "Coefficient direction"
        Me.opt_CDir.UseVisualStyleBackColor = True
        '
        'opt_RegionVent
        '
        Me.opt_RegionVent.AutoSize = True
        Me.opt_RegionVent.Location = New System.Drawing.Point(20, 108)
        Me.opt_RegionVent.Name = "opt_RegionVent"
        Me.opt_RegionVent.Size = New System.Drawing.Size(84, 17)
        Me.opt_RegionVent.TabIndex = 4
        Me.opt_RegionVent.TabStop = True
        Me.opt_RegionVent.Text = "Région Vent"
        Me.opt_RegionVent.UseVisualStyleBackColor = True
        '
        'opt_RegionNeige
        '
        Me.opt_RegionNeige.AutoSize = True
        Me.opt_RegionNeige.Location = New System.Drawing.Point(20, 85)
        Me.opt_RegionNeige.Name = "opt_RegionNeige"
        Me.opt_RegionNeige.Size = New System.Drawing.Size(90, 17)
        Me.opt_RegionNeige.TabIndex = 3
        Me.opt_RegionNeige.TabStop = True
        Me.opt_RegionNeige.Text = "Région Neige"
        Me.opt_RegionNeige.UseVisualStyleBackColor = True
        '
        'opt_Thermique
        '
        Me.opt_Thermique.AutoSize = True
        Me.opt_Thermique.Location = New System.Drawing.Point(20, 62)
        Me.opt_Thermique.Name = "opt_Thermique"
        Me.opt_Thermique.Size = New System.Drawing.Size(112, 17)
        Me.opt_Thermique.TabIndex = 2
        Me.opt_Thermique.TabStop = True
        Me.opt_Thermique.Text = "Région Thermique"
        Me.opt_Thermique.UseVisualStyleBackColor = True
        '
        'opt_Region
        '
        Me.opt_Region.AutoSize = True
        Me.opt_Region.Location = New System.Drawing.Point(20, 39)
        Me.opt_Region.Name = "opt_Region"
        Me.opt_Region.Size = New System.Drawing.Size(59, 17)
        Me.opt_Region.TabIndex = 1
        Me.opt_Region.TabStop = True
        Me.opt_Region.Text = "Région"
        Me.opt_Region.UseVisualStyleBackColor = True
        '
        'opt_Rien
        '
        Me.opt_Rien.AutoSize = True
        Me.opt_Rien.Location = New System.Drawing.Point(20, 16)
        Me.opt_Rien.Name = "opt_Rien"
        Me.opt_Rien.Size = New System.Drawing.Size(77, 17)
        Me.opt_Rien.TabIndex = 0
        Me.opt_Rien.TabStop = True
        Me.opt_Rien.Text = "Sans Code"
        Me.opt_Rien.UseVisualStyleBackColor = True
        '
        'chk_Contour
        '
        Me.chk_Contour.AutoSize = True
        Me.chk_Contour.Location = New System.Drawing.Point(31, 611)
        Me.chk_Contour.Name = "chk_Contour"
        Me.chk_Contour.Size = New System.Drawing.Size(127, 17)
        Me.chk_Contour.TabIndex = 7
        Me.chk_Contour.Text = "Contour Département"
        Me.chk_Contour.UseVisualStyleBackColor = True
        '
        'Pan_Contour
        '
        Me.Pan_Contour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Contour.Controls.Add(Me.Btn_Ecrire)
        Me.Pan_Contour.Controls.Add(Me.Btn_CouperDpt)
        Me.Pan_Contour.Controls.Add(Me.Label9)
        Me.Pan_Contour.Controls.Add(Me.Label8)
        Me.Pan_Contour.Controls.Add(Me.txt_SplitI2)
        Me.Pan_Contour.Controls.Add(Me.txt_SplitI1)
        Me.Pan_Contour.Controls.Add(Me.opt_Split)
        Me.Pan_Contour.Controls.Add(Me.opt_Liste)
        Me.Pan_Contour.Controls.Add(Me.Button1)
        Me.Pan_Contour.Controls.Add(Me.Label2)
        Me.Pan_Contour.Controls.Add(Me.txt_Ind2)
        Me.Pan_Contour.Controls.Add(Me.txt_Ind1)
        Me.Pan_Contour.Controls.Add(Me.cmd_Fin)
        Me.Pan_Contour.Controls.Add(Me.cmd_Commencer)
        Me.Pan_Contour.Controls.Add(Me.Btn_Init)
        Me.Pan_Contour.Controls.Add(Me.lst_Contour)
        Me.Pan_Contour.Location = New System.Drawing.Point(357, 6)
        Me.Pan_Contour.Name = "Pan_Contour"
        Me.Pan_Contour.Size = New System.Drawing.Size(184, 598)
        Me.Pan_Contour.TabIndex = 8
        '
        'Btn_Ecrire
        '
        Me.Btn_Ecrire.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Ecrire.Location = New System.Drawing.Point(11, 557)
        Me.Btn_Ecrire.Name = "Btn_Ecrire"
        Me.Btn_Ecrire.Size = New System.Drawing.Size(160, 25)
        Me.Btn_Ecrire.TabIndex = 17
        Me.Btn_Ecrire.Text = "Ecrire Fichier TMP"
        Me.Btn_Ecrire.UseVisualStyleBackColor = True
        '
        'Btn_CouperDpt
        '
        Me.Btn_CouperDpt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_CouperDpt.Location = New System.Drawing.Point(11, 526)
        Me.Btn_CouperDpt.Name = "Btn_CouperDpt"
        Me.Btn_CouperDpt.Size = New System.Drawing.Size(160, 25)
        Me.Btn_CouperDpt.TabIndex = 9
        Me.Btn_CouperDpt.Text = "Couper le Département"
        Me.Btn_CouperDpt.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(57, 434)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "de"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(57, 461)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "à"
        '
        'txt_SplitI2
        '
        Me.txt_SplitI2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SplitI2.Location = New System.Drawing.Point(88, 458)
        Me.txt_SplitI2.Name = "txt_SplitI2"
        Me.txt_SplitI2.Size = New System.Drawing.Size(55, 20)
        Me.txt_SplitI2.TabIndex = 14
        '
        'txt_SplitI1
        '
        Me.txt_SplitI1.Location = New System.Drawing.Point(88, 431)
        Me.txt_SplitI1.Name = "txt_SplitI1"
        Me.txt_SplitI1.Size = New System.Drawing.Size(55, 20)
        Me.txt_SplitI1.TabIndex = 13
        '
        'opt_Split
        '
        Me.opt_Split.AutoSize = True
        Me.opt_Split.Location = New System.Drawing.Point(28, 408)
        Me.opt_Split.Name = "opt_Split"
        Me.opt_Split.Size = New System.Drawing.Size(132, 17)
        Me.opt_Split.TabIndex = 12
        Me.opt_Split.TabStop = True
        Me.opt_Split.Text = "Couper le département"
        Me.opt_Split.UseVisualStyleBackColor = True
        '
        'opt_Liste
        '
        Me.opt_Liste.AutoSize = True
        Me.opt_Liste.Location = New System.Drawing.Point(28, 381)
        Me.opt_Liste.Name = "opt_Liste"
        Me.opt_Liste.Size = New System.Drawing.Size(104, 17)
        Me.opt_Liste.TabIndex = 11
        Me.opt_Liste.TabStop = True
        Me.opt_Liste.Text = "Lister un contour"
        Me.opt_Liste.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(11, 340)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 25)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Ajouter Points"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(85, 324)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "à"
        '
        'txt_Ind2
        '
        Me.txt_Ind2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Ind2.Location = New System.Drawing.Point(116, 321)
        Me.txt_Ind2.Name = "txt_Ind2"
        Me.txt_Ind2.Size = New System.Drawing.Size(55, 20)
        Me.txt_Ind2.TabIndex = 8
        '
        'txt_Ind1
        '
        Me.txt_Ind1.Location = New System.Drawing.Point(11, 321)
        Me.txt_Ind1.Name = "txt_Ind1"
        Me.txt_Ind1.Size = New System.Drawing.Size(55, 20)
        Me.txt_Ind1.TabIndex = 7
        '
        'cmd_Fin
        '
        Me.cmd_Fin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_Fin.Location = New System.Drawing.Point(11, 494)
        Me.cmd_Fin.Name = "cmd_Fin"
        Me.cmd_Fin.Size = New System.Drawing.Size(160, 25)
        Me.cmd_Fin.TabIndex = 6
        Me.cmd_Fin.Text = "Arreter Contour"
        Me.cmd_Fin.UseVisualStyleBackColor = True
        '
        'cmd_Commencer
        '
        Me.cmd_Commencer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_Commencer.Location = New System.Drawing.Point(11, 43)
        Me.cmd_Commencer.Name = "cmd_Commencer"
        Me.cmd_Commencer.Size = New System.Drawing.Size(160, 25)
        Me.cmd_Commencer.TabIndex = 5
        Me.cmd_Commencer.Text = "Commencer Contour"
        Me.cmd_Commencer.UseVisualStyleBackColor = True
        '
        'Btn_Init
        '
        Me.Btn_Init.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Init.Location = New System.Drawing.Point(11, 13)
        Me.Btn_Init.Name = "Btn_Init"
        Me.Btn_Init.Size = New System.Drawing.Size(160, 25)
        Me.Btn_Init.TabIndex = 4
        Me.Btn_Init.Text = "Initialise"
        Me.Btn_Init.UseVisualStyleBackColor = True
        '
        'lst_Contour
        '
        Me.lst_Contour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_Contour.FormattingEnabled = True
        Me.lst_Contour.Location = New System.Drawing.Point(11, 74)
        Me.lst_Contour.Name = "lst_Contour"
        Me.lst_Contour.Size = New System.Drawing.Size(160, 238)
        Me.lst_Contour.TabIndex = 3
        '
        'Btn_Copie
        '
        Me.Btn_Copie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Copie.Location = New System.Drawing.Point(511, 624)
        Me.Btn_Copie.Name = "Btn_Copie"
        Me.Btn_Copie.Size = New System.Drawing.Size(140, 26)
        Me.Btn_Copie.TabIndex = 16
        Me.Btn_Copie.Text = "Copier l'image"
        Me.Btn_Copie.UseVisualStyleBackColor = True
        '
        'Frm_Test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(857, 675)
        Me.Controls.Add(Me.Btn_Copie)
        Me.Controls.Add(Me.Pan_Contour)
        Me.Controls.Add(Me.chk_Contour)
        Me.Controls.Add(Me.Pan_CodeCouleur)
        Me.Controls.Add(Me.Pan_Info)
        Me.Controls.Add(Me.etq_LabelDepartement)
        Me.Controls.Add(Me.etq_Barycentre)
        Me.Controls.Add(Me.etq_Distance)
        Me.Controls.Add(Me.etq_Test)
        Me.Controls.Add(Me.img_Geo)
        Me.Name = "Frm_Test"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_Test"
        CType(Me.img_Geo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Info.ResumeLayout(False)
        Me.Pan_Info.PerformLayout()
        Me.Pan_CodeCouleur.ResumeLayout(False)
        Me.Pan_CodeCouleur.PerformLayout()
        Me.Pan_Contour.ResumeLayout(False)
        Me.Pan_Contour.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents img_Geo As System.Windows.Forms.PictureBox
    Friend WithEvents etq_Test As System.Windows.Forms.Label
    Friend WithEvents etq_Distance As System.Windows.Forms.Label
    Friend WithEvents etq_Barycentre As System.Windows.Forms.Label
    Friend WithEvents etq_LabelDepartement As System.Windows.Forms.Label
    Friend WithEvents Pan_Info As System.Windows.Forms.Panel
    Friend WithEvents etq_Departement As System.Windows.Forms.Label
    Friend WithEvents lst_Cantons As System.Windows.Forms.ListBox
    Friend WithEvents etq_Cantons As System.Windows.Forms.Label
    Friend WithEvents etq_RN As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents etq_RV As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents etq_ZS As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents etq_ZD As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents etq_ZPS92 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents etq_ZTH As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Pan_CodeCouleur As System.Windows.Forms.Panel
    Friend WithEvents opt_Thermique As System.Windows.Forms.RadioButton
    Friend WithEvents opt_Region As System.Windows.Forms.RadioButton
    Friend WithEvents opt_Rien As System.Windows.Forms.RadioButton
    Friend WithEvents opt_RegionNeige As System.Windows.Forms.RadioButton
    Friend WithEvents opt_RegionVent As System.Windows.Forms.RadioButton
    Friend WithEvents opt_CDir As System.Windows.Forms.RadioButton
    Friend WithEvents opt_CoefSaison As System.Windows.Forms.RadioButton
    Friend WithEvents chk_Contour As System.Windows.Forms.CheckBox
    Friend WithEvents Pan_Contour As System.Windows.Forms.Panel
    Friend WithEvents Btn_Init As System.Windows.Forms.Button
    Friend WithEvents lst_Contour As System.Windows.Forms.ListBox
    Friend WithEvents cmd_Commencer As System.Windows.Forms.Button
    Friend WithEvents cmd_Fin As System.Windows.Forms.Button
    Friend WithEvents txt_Ind2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Ind1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents opt_Split As System.Windows.Forms.RadioButton
    Friend WithEvents opt_Liste As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_SplitI2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_SplitI1 As System.Windows.Forms.TextBox
    Friend WithEvents Btn_CouperDpt As System.Windows.Forms.Button
    Friend WithEvents Btn_Ecrire As System.Windows.Forms.Button
    Friend WithEvents Opt_PS92 As System.Windows.Forms.RadioButton
    Friend WithEvents Btn_Editer As System.Windows.Forms.Button
    Friend WithEvents Btn_Copie As System.Windows.Forms.Button
End Class
