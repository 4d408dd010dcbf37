<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MeteoNeigeGeneral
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
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_FrenchNA = New System.Windows.Forms.GroupBox
        Me.chk_ValeursSpecifiques = New System.Windows.Forms.CheckBox
        Me.etq_UnitAltitude = New System.Windows.Forms.Label
        Me.txt_Altitude = New System.Windows.Forms.TextBox
        Me.cmb_RegionNeige = New System.Windows.Forms.ComboBox
        Me.etq_Altitude = New System.Windows.Forms.Label
        Me.etq_Region = New System.Windows.Forms.Label
        Me.grp_Parameters = New System.Windows.Forms.GroupBox
        Me.chk_AccumulationExceptionnelle = New System.Windows.Forms.CheckBox
        Me.etq_PriseCompteChutteExceptionnelle = New System.Windows.Forms.Label
        Me.etq_UnitChargeNeigeExceptionnelle = New System.Windows.Forms.Label
        Me.etq_SymbolChargeESL = New System.Windows.Forms.Label
        Me.etq_IndiceChargeESL = New System.Windows.Forms.Label
        Me.txt_ChargeNeigeExceptionnelle = New System.Windows.Forms.TextBox
        Me.etq_ChargeNeigeExceptionnelle = New System.Windows.Forms.Label
        Me.etq_IndiceCoefESL = New System.Windows.Forms.Label
        Me.txt_CoefNeigeExceptionnelle = New System.Windows.Forms.TextBox
        Me.etq_CoefNeigeExceptionnelle = New System.Windows.Forms.Label
        Me.etq_SymbolCoefESL = New System.Windows.Forms.Label
        Me.chk_ChutteExceptionnelle = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_CoefThermique = New System.Windows.Forms.TextBox
        Me.etq_CoefThermique = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_CoefExposition = New System.Windows.Forms.TextBox
        Me.etq_CoefExposition = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_Sk = New System.Windows.Forms.TextBox
        Me.etq_SkCaracteristique = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btn_Edit = New System.Windows.Forms.Button
        Me.ErrCoefCt = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrCoefCe = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrCoefESL = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrAltitude = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrValSk = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Btn_OK = New System.Windows.Forms.Button
        Me.grp_EcoulementEau = New System.Windows.Forms.GroupBox
        Me.cmb_PenteNoue = New System.Windows.Forms.ComboBox
        Me.cmb_PenteParapet = New System.Windows.Forms.ComboBox
        Me.etq_EcoulementNoue = New System.Windows.Forms.Label
        Me.etq_EcoulementParapet = New System.Windows.Forms.Label
        Me.hlp_Neige = New System.Windows.Forms.HelpProvider
        Me.grp_FrenchNA.SuspendLayout()
        Me.grp_Parameters.SuspendLayout()
        CType(Me.ErrCoefCt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrCoefCe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrCoefESL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrAltitude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrValSk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_EcoulementEau.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(408, 424)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 61
        Me.btn_Cancel.Text = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_FrenchNA
        '
        Me.grp_FrenchNA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_FrenchNA.Controls.Add(Me.chk_ValeursSpecifiques)
        Me.grp_FrenchNA.Controls.Add(Me.etq_UnitAltitude)
        Me.grp_FrenchNA.Controls.Add(Me.txt_Altitude)
        Me.grp_FrenchNA.Controls.Add(Me.cmb_RegionNeige)
        Me.grp_FrenchNA.Controls.Add(Me.etq_Altitude)
        Me.grp_FrenchNA.Controls.Add(Me.etq_Region)
        Me.grp_FrenchNA.Location = New System.Drawing.Point(12, 12)
        Me.grp_FrenchNA.Name = "grp_FrenchNA"
        Me.grp_FrenchNA.Size = New System.Drawing.Size(471, 101)
        Me.grp_FrenchNA.TabIndex = 62
        Me.grp_FrenchNA.TabStop = False
        Me.grp_FrenchNA.Text = "grp_FrenchNA"
        '
        'chk_ValeursSpecifiques
        '
        Me.chk_ValeursSpecifiques.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_ValeursSpecifiques.AutoSize = True
        Me.chk_ValeursSpecifiques.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ValeursSpecifiques.Location = New System.Drawing.Point(180, 74)
        Me.chk_ValeursSpecifiques.Name = "chk_ValeursSpecifiques"
        Me.chk_ValeursSpecifiques.Size = New System.Drawing.Size(176, 17)
        Me.chk_ValeursSpecifiques.TabIndex = 11
        Me.chk_ValeursSpecifiques.Text = "            chk_ValeursSpecifiques"
        Me.chk_ValeursSpecifiques.UseVisualStyleBackColor = True
        '
        'etq_UnitAltitude
        '
        Me.etq_UnitAltitude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_UnitAltitude.AutoSize = True
        Me.etq_UnitAltitude.Location = New System.Drawing.Point(406, 48)
        Me.etq_UnitAltitude.Name = "etq_UnitAltitude"
        Me.etq_UnitAltitude.Size = New System.Drawing.Size(15, 13)
        Me.etq_UnitAltitude.TabIndex = 10
        Me.etq_UnitAltitude.Text = "m"
        '
        'txt_Altitude
        '
        Me.txt_Altitude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Altitude.Location = New System.Drawing.Point(341, 45)
        Me.txt_Altitude.Name = "txt_Altitude"
        Me.txt_Altitude.Size = New System.Drawing.Size(59, 20)
        Me.txt_Altitude.TabIndex = 9
        '
        'cmb_RegionNeige
        '
        Me.cmb_RegionNeige.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_RegionNeige.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_RegionNeige.FormattingEnabled = True
        Me.cmb_RegionNeige.Location = New System.Drawing.Point(341, 19)
        Me.cmb_RegionNeige.Name = "cmb_RegionNeige"
        Me.cmb_RegionNeige.Size = New System.Drawing.Size(111, 21)
        Me.cmb_RegionNeige.TabIndex = 8
        '
        'etq_Altitude
        '
        Me.etq_Altitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_Altitude.Location = New System.Drawing.Point(185, 46)
        Me.etq_Altitude.Name = "etq_Altitude"
        Me.etq_Altitude.Size = New System.Drawing.Size(150, 16)
        Me.etq_Altitude.TabIndex = 1
        Me.etq_Altitude.Text = "etq_Altitude"
        Me.etq_Altitude.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_Region
        '
        Me.etq_Region.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_Region.Location = New System.Drawing.Point(185, 20)
        Me.etq_Region.Name = "etq_Region"
        Me.etq_Region.Size = New System.Drawing.Size(150, 16)
        Me.etq_Region.TabIndex = 0
        Me.etq_Region.Text = "etq_Region"
        Me.etq_Region.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grp_Parameters
        '
        Me.grp_Parameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Parameters.Controls.Add(Me.chk_AccumulationExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_PriseCompteChutteExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_UnitChargeNeigeExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_SymbolChargeESL)
        Me.grp_Parameters.Controls.Add(Me.etq_IndiceChargeESL)
        Me.grp_Parameters.Controls.Add(Me.txt_ChargeNeigeExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_ChargeNeigeExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_IndiceCoefESL)
        Me.grp_Parameters.Controls.Add(Me.txt_CoefNeigeExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_CoefNeigeExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.etq_SymbolCoefESL)
        Me.grp_Parameters.Controls.Add(Me.chk_ChutteExceptionnelle)
        Me.grp_Parameters.Controls.Add(Me.Label9)
        Me.grp_Parameters.Controls.Add(Me.Label4)
        Me.grp_Parameters.Controls.Add(Me.txt_CoefThermique)
        Me.grp_Parameters.Controls.Add(Me.etq_CoefThermique)
        Me.grp_Parameters.Controls.Add(Me.Label8)
        Me.grp_Parameters.Controls.Add(Me.txt_CoefExposition)
        Me.grp_Parameters.Controls.Add(Me.etq_CoefExposition)
        Me.grp_Parameters.Controls.Add(Me.Label3)
        Me.grp_Parameters.Controls.Add(Me.Label1)
        Me.grp_Parameters.Controls.Add(Me.txt_Sk)
        Me.grp_Parameters.Controls.Add(Me.etq_SkCaracteristique)
        Me.grp_Parameters.Controls.Add(Me.Label5)
        Me.grp_Parameters.Controls.Add(Me.Label6)
        Me.grp_Parameters.Location = New System.Drawing.Point(12, 119)
        Me.grp_Parameters.Name = "grp_Parameters"
        Me.grp_Parameters.Size = New System.Drawing.Size(471, 212)
        Me.grp_Parameters.TabIndex = 63
        Me.grp_Parameters.TabStop = False
        Me.grp_Parameters.Text = "grp_Parameters"
        '
        'chk_AccumulationExceptionnelle
        '
        Me.chk_AccumulationExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_AccumulationExceptionnelle.AutoSize = True
        Me.chk_AccumulationExceptionnelle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_AccumulationExceptionnelle.Location = New System.Drawing.Point(114, 181)
        Me.chk_AccumulationExceptionnelle.Name = "chk_AccumulationExceptionnelle"
        Me.chk_AccumulationExceptionnelle.Size = New System.Drawing.Size(242, 17)
        Me.chk_AccumulationExceptionnelle.TabIndex = 31
        Me.chk_AccumulationExceptionnelle.Text = "chk_PriseCompteAccumulationExceptionnelle"
        Me.chk_AccumulationExceptionnelle.UseVisualStyleBackColor = True
        '
        'etq_PriseCompteChutteExceptionnelle
        '
        Me.etq_PriseCompteChutteExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_PriseCompteChutteExceptionnelle.AutoSize = True
        Me.etq_PriseCompteChutteExceptionnelle.Location = New System.Drawing.Point(103, 109)
        Me.etq_PriseCompteChutteExceptionnelle.Name = "etq_PriseCompteChutteExceptionnelle"
        Me.etq_PriseCompteChutteExceptionnelle.Size = New System.Drawing.Size(187, 13)
        Me.etq_PriseCompteChutteExceptionnelle.TabIndex = 30
        Me.etq_PriseCompteChutteExceptionnelle.Text = "etq_PriseCompteChutteExceptionnelle"
        Me.etq_PriseCompteChutteExceptionnelle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_UnitChargeNeigeExceptionnelle
        '
        Me.etq_UnitChargeNeigeExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_UnitChargeNeigeExceptionnelle.AutoSize = True
        Me.etq_UnitChargeNeigeExceptionnelle.Location = New System.Drawing.Point(406, 158)
        Me.etq_UnitChargeNeigeExceptionnelle.Name = "etq_UnitChargeNeigeExceptionnelle"
        Me.etq_UnitChargeNeigeExceptionnelle.Size = New System.Drawing.Size(40, 13)
        Me.etq_UnitChargeNeigeExceptionnelle.TabIndex = 29
        Me.etq_UnitChargeNeigeExceptionnelle.Text = "kN/m2"
        '
        'etq_SymbolChargeESL
        '
        Me.etq_SymbolChargeESL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_SymbolChargeESL.AutoSize = True
        Me.etq_SymbolChargeESL.Location = New System.Drawing.Point(294, 158)
        Me.etq_SymbolChargeESL.Name = "etq_SymbolChargeESL"
        Me.etq_SymbolChargeESL.Size = New System.Drawing.Size(14, 13)
        Me.etq_SymbolChargeESL.TabIndex = 28
        Me.etq_SymbolChargeESL.Text = "S"
        '
        'etq_IndiceChargeESL
        '
        Me.etq_IndiceChargeESL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_IndiceChargeESL.AutoSize = True
        Me.etq_IndiceChargeESL.Location = New System.Drawing.Point(304, 165)
        Me.etq_IndiceChargeESL.Name = "etq_IndiceChargeESL"
        Me.etq_IndiceChargeESL.Size = New System.Drawing.Size(20, 13)
        Me.etq_IndiceChargeESL.TabIndex = 26
        Me.etq_IndiceChargeESL.Text = "Ad"
        '
        'txt_ChargeNeigeExceptionnelle
        '
        Me.txt_ChargeNeigeExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ChargeNeigeExceptionnelle.Location = New System.Drawing.Point(341, 155)
        Me.txt_ChargeNeigeExceptionnelle.Name = "txt_ChargeNeigeExceptionnelle"
        Me.txt_ChargeNeigeExceptionnelle.Size = New System.Drawing.Size(59, 20)
        Me.txt_ChargeNeigeExceptionnelle.TabIndex = 27
        '
        'etq_ChargeNeigeExceptionnelle
        '
        Me.etq_ChargeNeigeExceptionnelle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_ChargeNeigeExceptionnelle.Location = New System.Drawing.Point(10, 155)
        Me.etq_ChargeNeigeExceptionnelle.Name = "etq_ChargeNeigeExceptionnelle"
        Me.etq_ChargeNeigeExceptionnelle.Size = New System.Drawing.Size(280, 19)
        Me.etq_ChargeNeigeExceptionnelle.TabIndex = 25
        Me.etq_ChargeNeigeExceptionnelle.Text = "etq_ChargeNeigeExceptionnelle"
        Me.etq_ChargeNeigeExceptionnelle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_IndiceCoefESL
        '
        Me.etq_IndiceCoefESL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_IndiceCoefESL.AutoSize = True
        Me.etq_IndiceCoefESL.Location = New System.Drawing.Point(306, 139)
        Me.etq_IndiceCoefESL.Name = "etq_IndiceCoefESL"
        Me.etq_IndiceCoefESL.Size = New System.Drawing.Size(20, 13)
        Me.etq_IndiceCoefESL.TabIndex = 23
        Me.etq_IndiceCoefESL.Text = "esl"
        '
        'txt_CoefNeigeExceptionnelle
        '
        Me.txt_CoefNeigeExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefNeigeExceptionnelle.Location = New System.Drawing.Point(341, 129)
        Me.txt_CoefNeigeExceptionnelle.Name = "txt_CoefNeigeExceptionnelle"
        Me.txt_CoefNeigeExceptionnelle.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefNeigeExceptionnelle.TabIndex = 24
        '
        'etq_CoefNeigeExceptionnelle
        '
        Me.etq_CoefNeigeExceptionnelle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_CoefNeigeExceptionnelle.Location = New System.Drawing.Point(10, 129)
        Me.etq_CoefNeigeExceptionnelle.Name = "etq_CoefNeigeExceptionnelle"
        Me.etq_CoefNeigeExceptionnelle.Size = New System.Drawing.Size(280, 19)
        Me.etq_CoefNeigeExceptionnelle.TabIndex = 21
        Me.etq_CoefNeigeExceptionnelle.Text = "etq_CoefNeigeExceptionnelle"
        Me.etq_CoefNeigeExceptionnelle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_SymbolCoefESL
        '
        Me.etq_SymbolCoefESL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_SymbolCoefESL.AutoSize = True
        Me.etq_SymbolCoefESL.Location = New System.Drawing.Point(296, 132)
        Me.etq_SymbolCoefESL.Name = "etq_SymbolCoefESL"
        Me.etq_SymbolCoefESL.Size = New System.Drawing.Size(14, 13)
        Me.etq_SymbolCoefESL.TabIndex = 22
        Me.etq_SymbolCoefESL.Text = "C"
        '
        'chk_ChutteExceptionnelle
        '
        Me.chk_ChutteExceptionnelle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_ChutteExceptionnelle.AutoSize = True
        Me.chk_ChutteExceptionnelle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ChutteExceptionnelle.Location = New System.Drawing.Point(341, 109)
        Me.chk_ChutteExceptionnelle.Name = "chk_ChutteExceptionnelle"
        Me.chk_ChutteExceptionnelle.Size = New System.Drawing.Size(15, 14)
        Me.chk_ChutteExceptionnelle.TabIndex = 20
        Me.chk_ChutteExceptionnelle.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(304, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "t"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(304, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "e"
        '
        'txt_CoefThermique
        '
        Me.txt_CoefThermique.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefThermique.Location = New System.Drawing.Point(341, 75)
        Me.txt_CoefThermique.Name = "txt_CoefThermique"
        Me.txt_CoefThermique.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefThermique.TabIndex = 19
        '
        'etq_CoefThermique
        '
        Me.etq_CoefThermique.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_CoefThermique.Location = New System.Drawing.Point(10, 75)
        Me.etq_CoefThermique.Name = "etq_CoefThermique"
        Me.etq_CoefThermique.Size = New System.Drawing.Size(280, 19)
        Me.etq_CoefThermique.TabIndex = 16
        Me.etq_CoefThermique.Text = "etq_CoefThermique"
        Me.etq_CoefThermique.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(296, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "c"
        '
        'txt_CoefExposition
        '
        Me.txt_CoefExposition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefExposition.Location = New System.Drawing.Point(341, 49)
        Me.txt_CoefExposition.Name = "txt_CoefExposition"
        Me.txt_CoefExposition.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefExposition.TabIndex = 15
        '
        'etq_CoefExposition
        '
        Me.etq_CoefExposition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_CoefExposition.Location = New System.Drawing.Point(10, 49)
        Me.etq_CoefExposition.Name = "etq_CoefExposition"
        Me.etq_CoefExposition.Size = New System.Drawing.Size(280, 19)
        Me.etq_CoefExposition.TabIndex = 12
        Me.etq_CoefExposition.Text = "etq_CoefExposition"
        Me.etq_CoefExposition.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(296, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "c"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(406, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "kN/m2"
        '
        'txt_Sk
        '
        Me.txt_Sk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Sk.Location = New System.Drawing.Point(341, 23)
        Me.txt_Sk.Name = "txt_Sk"
        Me.txt_Sk.Size = New System.Drawing.Size(59, 20)
        Me.txt_Sk.TabIndex = 7
        '
        'etq_SkCaracteristique
        '
        Me.etq_SkCaracteristique.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_SkCaracteristique.Location = New System.Drawing.Point(10, 23)
        Me.etq_SkCaracteristique.Name = "etq_SkCaracteristique"
        Me.etq_SkCaracteristique.Size = New System.Drawing.Size(280, 19)
        Me.etq_SkCaracteristique.TabIndex = 4
        Me.etq_SkCaracteristique.Text = "etq_SkCaracteristique"
        Me.etq_SkCaracteristique.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(296, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "s"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(304, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "k"
        '
        'btn_Edit
        '
        Me.btn_Edit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Edit.Location = New System.Drawing.Point(12, 424)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.Size = New System.Drawing.Size(75, 23)
        Me.btn_Edit.TabIndex = 64
        Me.btn_Edit.Text = "btn_Edit"
        Me.btn_Edit.UseVisualStyleBackColor = True
        '
        'ErrCoefCt
        '
        Me.ErrCoefCt.ContainerControl = Me
        '
        'ErrCoefCe
        '
        Me.ErrCoefCe.ContainerControl = Me
        '
        'ErrCoefESL
        '
        Me.ErrCoefESL.ContainerControl = Me
        '
        'ErrAltitude
        '
        Me.ErrAltitude.ContainerControl = Me
        '
        'ErrValSk
        '
        Me.ErrValSk.ContainerControl = Me
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OK.Location = New System.Drawing.Point(327, 424)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.Btn_OK.TabIndex = 65
        Me.Btn_OK.Text = "Btn_OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'grp_EcoulementEau
        '
        Me.grp_EcoulementEau.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_EcoulementEau.Controls.Add(Me.cmb_PenteNoue)
        Me.grp_EcoulementEau.Controls.Add(Me.cmb_PenteParapet)
        Me.grp_EcoulementEau.Controls.Add(Me.etq_EcoulementNoue)
        Me.grp_EcoulementEau.Controls.Add(Me.etq_EcoulementParapet)
        Me.grp_EcoulementEau.Location = New System.Drawing.Point(12, 337)
        Me.grp_EcoulementEau.Name = "grp_EcoulementEau"
        Me.grp_EcoulementEau.Size = New System.Drawing.Size(471, 81)
        Me.grp_EcoulementEau.TabIndex = 63
        Me.grp_EcoulementEau.TabStop = False
        Me.grp_EcoulementEau.Text = "grp_EcoulementEau"
        '
        'cmb_PenteNoue
        '
        Me.cmb_PenteNoue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_PenteNoue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_PenteNoue.FormattingEnabled = True
        Me.cmb_PenteNoue.Items.AddRange(New Object() {"inférieure à 3%"})
        Me.cmb_PenteNoue.Location = New System.Drawing.Point(341, 44)
        Me.cmb_PenteNoue.Name = "cmb_PenteNoue"
        Me.cmb_PenteNoue.Size = New System.Drawing.Size(124, 21)
        Me.cmb_PenteNoue.TabIndex = 9
        '
        'cmb_PenteParapet
        '
        Me.cmb_PenteParapet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_PenteParapet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_PenteParapet.FormattingEnabled = True
        Me.cmb_PenteParapet.Location = New System.Drawing.Point(341, 19)
        Me.cmb_PenteParapet.Name = "cmb_PenteParapet"
        Me.cmb_PenteParapet.Size = New System.Drawing.Size(124, 21)
        Me.cmb_PenteParapet.TabIndex = 8
        '
        'etq_EcoulementNoue
        '
        Me.etq_EcoulementNoue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_EcoulementNoue.Location = New System.Drawing.Point(16, 46)
        Me.etq_EcoulementNoue.Name = "etq_EcoulementNoue"
        Me.etq_EcoulementNoue.Size = New System.Drawing.Size(319, 19)
        Me.etq_EcoulementNoue.TabIndex = 1
        Me.etq_EcoulementNoue.Text = "etq_EcoulementNoue"
        Me.etq_EcoulementNoue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_EcoulementParapet
        '
        Me.etq_EcoulementParapet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_EcoulementParapet.Location = New System.Drawing.Point(13, 20)
        Me.etq_EcoulementParapet.Name = "etq_EcoulementParapet"
        Me.etq_EcoulementParapet.Size = New System.Drawing.Size(322, 20)
        Me.etq_EcoulementParapet.TabIndex = 0
        Me.etq_EcoulementParapet.Text = "etq_EcoulementParapet"
        Me.etq_EcoulementParapet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_MeteoNeigeGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 461)
        Me.Controls.Add(Me.grp_EcoulementEau)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.btn_Edit)
        Me.Controls.Add(Me.grp_Parameters)
        Me.Controls.Add(Me.grp_FrenchNA)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Neige.SetHelpKeyword(Me, "0026")
        Me.hlp_Neige.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_MeteoNeigeGeneral"
        Me.hlp_Neige.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_MeteoNeigeGeneral"
        Me.grp_FrenchNA.ResumeLayout(False)
        Me.grp_FrenchNA.PerformLayout()
        Me.grp_Parameters.ResumeLayout(False)
        Me.grp_Parameters.PerformLayout()
        CType(Me.ErrCoefCt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrCoefCe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrCoefESL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrAltitude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrValSk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_EcoulementEau.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_FrenchNA As System.Windows.Forms.GroupBox
    Friend WithEvents grp_Parameters As System.Windows.Forms.GroupBox
    Friend WithEvents etq_Region As System.Windows.Forms.Label
    Friend WithEvents etq_Altitude As System.Windows.Forms.Label
    Friend WithEvents cmb_RegionNeige As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Altitude As System.Windows.Forms.TextBox
    Friend WithEvents etq_UnitAltitude As System.Windows.Forms.Label
    Friend WithEvents txt_Sk As System.Windows.Forms.TextBox
    Friend WithEvents etq_SkCaracteristique As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_CoefThermique As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefThermique As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_CoefExposition As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefExposition As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chk_ChutteExceptionnelle As System.Windows.Forms.CheckBox
    Friend WithEvents etq_SymbolChargeESL As System.Windows.Forms.Label
    Friend WithEvents etq_IndiceChargeESL As System.Windows.Forms.Label
    Friend WithEvents txt_ChargeNeigeExceptionnelle As System.Windows.Forms.TextBox
    Friend WithEvents etq_ChargeNeigeExceptionnelle As System.Windows.Forms.Label
    Friend WithEvents etq_IndiceCoefESL As System.Windows.Forms.Label
    Friend WithEvents txt_CoefNeigeExceptionnelle As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefNeigeExceptionnelle As System.Windows.Forms.Label
    Friend WithEvents etq_SymbolCoefESL As System.Windows.Forms.Label
    Friend WithEvents etq_UnitChargeNeigeExceptionnelle As System.Windows.Forms.Label
    Friend WithEvents etq_PriseCompteChutteExceptionnelle As System.Windows.Forms.Label
    Friend WithEvents btn_Edit As System.Windows.Forms.Button
    Friend WithEvents ErrCoefCt As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrCoefCe As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrCoefESL As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrAltitude As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrValSk As System.Windows.Forms.ErrorProvider
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents grp_EcoulementEau As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_PenteParapet As System.Windows.Forms.ComboBox
    Friend WithEvents etq_EcoulementNoue As System.Windows.Forms.Label
    Friend WithEvents etq_EcoulementParapet As System.Windows.Forms.Label
    Friend WithEvents cmb_PenteNoue As System.Windows.Forms.ComboBox
    Friend WithEvents chk_ValeursSpecifiques As System.Windows.Forms.CheckBox
    Friend WithEvents hlp_Neige As System.Windows.Forms.HelpProvider
    Friend WithEvents chk_AccumulationExceptionnelle As System.Windows.Forms.CheckBox
End Class
