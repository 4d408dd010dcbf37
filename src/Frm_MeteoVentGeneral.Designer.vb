<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MeteoVentGeneral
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
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_ValeursReference = New System.Windows.Forms.GroupBox
        Me.Pan_OrientationFrenchNA = New System.Windows.Forms.Panel
        Me.etq_UnitOrientation = New System.Windows.Forms.Label
        Me.cmb_ZoneCoefDir = New System.Windows.Forms.ComboBox
        Me.etq_ZoneCoefDir = New System.Windows.Forms.Label
        Me.txt_Orientation = New System.Windows.Forms.TextBox
        Me.etq_Orientation = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Pan_CoefDir = New System.Windows.Forms.Panel
        Me.txt_LongpanN = New System.Windows.Forms.TextBox
        Me.txt_CDirLongpanN = New System.Windows.Forms.TextBox
        Me.txt_Longpan1 = New System.Windows.Forms.TextBox
        Me.txt_CDirLongpan1 = New System.Windows.Forms.TextBox
        Me.txt_PignonX = New System.Windows.Forms.TextBox
        Me.txt_CDirPignonX = New System.Windows.Forms.TextBox
        Me.txt_PignonA = New System.Windows.Forms.TextBox
        Me.txt_CDirPignonA = New System.Windows.Forms.TextBox
        Me.etq_CoefDirection = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Pan_CoefSaison = New System.Windows.Forms.Panel
        Me.txt_CoefSaison = New System.Windows.Forms.TextBox
        Me.etq_CoefSaison = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Pan_RegionVent = New System.Windows.Forms.Panel
        Me.cmb_RegionVent = New System.Windows.Forms.ComboBox
        Me.etq_RegionVent = New System.Windows.Forms.Label
        Me.Pan_VitesseBase = New System.Windows.Forms.Panel
        Me.txt_BaseVitesseVent = New System.Windows.Forms.TextBox
        Me.etq_UnitBaseVitesseVent = New System.Windows.Forms.Label
        Me.etq_BaseVitesseVent = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_Edit = New System.Windows.Forms.Button
        Me.grp_Rugosite = New System.Windows.Forms.GroupBox
        Me.etq_Orography = New System.Windows.Forms.Label
        Me.txt_OrographyLongPanN = New System.Windows.Forms.TextBox
        Me.txt_OrographyLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_OrographyPignonX = New System.Windows.Forms.TextBox
        Me.txt_OrographyPignonA = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txt_kRLongPanN = New System.Windows.Forms.TextBox
        Me.txt_kRLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_kRPignonX = New System.Windows.Forms.TextBox
        Me.txt_kRPignonA = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_ZMinLongPanN = New System.Windows.Forms.TextBox
        Me.txt_ZMinLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_ZMinPignonX = New System.Windows.Forms.TextBox
        Me.txt_ZMinPignonA = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.etq_CategorieTerrain = New System.Windows.Forms.Label
        Me.etq_FaceRugosite = New System.Windows.Forms.Label
        Me.txt_Z0LongPanN = New System.Windows.Forms.TextBox
        Me.txt_Z0LongPan1 = New System.Windows.Forms.TextBox
        Me.txt_Z0PignonX = New System.Windows.Forms.TextBox
        Me.txt_Z0PignonA = New System.Windows.Forms.TextBox
        Me.cmb_CategorieLongPanN = New System.Windows.Forms.ComboBox
        Me.cmb_CategorieLongPan1 = New System.Windows.Forms.ComboBox
        Me.cmb_CategoriePignonX = New System.Windows.Forms.ComboBox
        Me.cmb_CategoriePignonA = New System.Windows.Forms.ComboBox
        Me.txt_LongPanNRugo = New System.Windows.Forms.TextBox
        Me.txt_Longpan1Rugo = New System.Windows.Forms.TextBox
        Me.txt_PignonXRugo = New System.Windows.Forms.TextBox
        Me.txt_PignonARugo = New System.Windows.Forms.TextBox
        Me.grp_Turbulence = New System.Windows.Forms.GroupBox
        Me.etq_CoefficientTurbulence = New System.Windows.Forms.Label
        Me.txt_CoefTurbulenceLongPanN = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulenceLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulencePignonX = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulencePignonA = New System.Windows.Forms.TextBox
        Me.etq_FaceTurbulence = New System.Windows.Forms.Label
        Me.txt_LongPanNTurbulence = New System.Windows.Forms.TextBox
        Me.txt_LongPan1Turbulence = New System.Windows.Forms.TextBox
        Me.txt_PignonXTurbulence = New System.Windows.Forms.TextBox
        Me.txt_PignonATurbulence = New System.Windows.Forms.TextBox
        Me.Grp_General = New System.Windows.Forms.GroupBox
        Me.opt_ReductionCorrelation = New System.Windows.Forms.CheckBox
        Me.grp_NDC = New System.Windows.Forms.GroupBox
        Me.chk_DrawZones = New System.Windows.Forms.CheckBox
        Me.chk_PortalActions = New System.Windows.Forms.CheckBox
        Me.chk_Parameters = New System.Windows.Forms.CheckBox
        Me.Err_CSeason = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroLongpan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_Orientation = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirLongPan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbLongPan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grp_ValeursReference.SuspendLayout()
        Me.Pan_OrientationFrenchNA.SuspendLayout()
        Me.Pan_CoefDir.SuspendLayout()
        Me.Pan_CoefSaison.SuspendLayout()
        Me.Pan_RegionVent.SuspendLayout()
        Me.Pan_VitesseBase.SuspendLayout()
        Me.grp_Rugosite.SuspendLayout()
        Me.grp_Turbulence.SuspendLayout()
        Me.Grp_General.SuspendLayout()
        Me.grp_NDC.SuspendLayout()
        CType(Me.Err_CSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroLongpan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_Orientation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirLongPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbLongPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_OK.Location = New System.Drawing.Point(482, 533)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 58
        Me.btn_OK.Text = "btn_OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(563, 533)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 59
        Me.btn_Cancel.Text = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_ValeursReference
        '
        Me.grp_ValeursReference.Controls.Add(Me.Pan_OrientationFrenchNA)
        Me.grp_ValeursReference.Controls.Add(Me.Pan_CoefDir)
        Me.grp_ValeursReference.Controls.Add(Me.Pan_CoefSaison)
        Me.grp_ValeursReference.Controls.Add(Me.Pan_RegionVent)
        Me.grp_ValeursReference.Controls.Add(Me.Pan_VitesseBase)
        Me.grp_ValeursReference.Location = New System.Drawing.Point(12, 12)
        Me.grp_ValeursReference.Name = "grp_ValeursReference"
        Me.grp_ValeursReference.Size = New System.Drawing.Size(433, 292)
        Me.grp_ValeursReference.TabIndex = 60
        Me.grp_ValeursReference.TabStop = False
        Me.grp_ValeursReference.Text = "grp_ValeursReference"
        '
        'Pan_OrientationFrenchNA
        '
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_UnitOrientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.cmb_ZoneCoefDir)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_ZoneCoefDir)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.txt_Orientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_Orientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.Label8)
        Me.Pan_OrientationFrenchNA.Location = New System.Drawing.Point(6, 110)
        Me.Pan_OrientationFrenchNA.Name = "Pan_OrientationFrenchNA"
        Me.Pan_OrientationFrenchNA.Size = New System.Drawing.Size(413, 49)
        Me.Pan_OrientationFrenchNA.TabIndex = 9
        '
        'etq_UnitOrientation
        '
        Me.etq_UnitOrientation.AutoSize = True
        Me.etq_UnitOrientation.Location = New System.Drawing.Point(381, 3)
        Me.etq_UnitOrientation.Name = "etq_UnitOrientation"
        Me.etq_UnitOrientation.Size = New System.Drawing.Size(11, 13)
        Me.etq_UnitOrientation.TabIndex = 9
        Me.etq_UnitOrientation.Text = "°"
        '
        'cmb_ZoneCoefDir
        '
        Me.cmb_ZoneCoefDir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ZoneCoefDir.FormattingEnabled = True
        Me.cmb_ZoneCoefDir.Location = New System.Drawing.Point(281, 24)
        Me.cmb_ZoneCoefDir.Name = "cmb_ZoneCoefDir"
        Me.cmb_ZoneCoefDir.Size = New System.Drawing.Size(111, 21)
        Me.cmb_ZoneCoefDir.TabIndex = 8
        '
        'etq_ZoneCoefDir
        '
        Me.etq_ZoneCoefDir.Location = New System.Drawing.Point(5, 24)
        Me.etq_ZoneCoefDir.Name = "etq_ZoneCoefDir"
        Me.etq_ZoneCoefDir.Size = New System.Drawing.Size(260, 19)
        Me.etq_ZoneCoefDir.TabIndex = 4
        Me.etq_ZoneCoefDir.Text = "etq_ZoneCoefDir"
        Me.etq_ZoneCoefDir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_Orientation
        '
        Me.txt_Orientation.Location = New System.Drawing.Point(316, 0)
        Me.txt_Orientation.Name = "txt_Orientation"
        Me.txt_Orientation.Size = New System.Drawing.Size(59, 20)
        Me.txt_Orientation.TabIndex = 3
        '
        'etq_Orientation
        '
        Me.etq_Orientation.Location = New System.Drawing.Point(5, 1)
        Me.etq_Orientation.Name = "etq_Orientation"
        Me.etq_Orientation.Size = New System.Drawing.Size(260, 19)
        Me.etq_Orientation.TabIndex = 0
        Me.etq_Orientation.Text = "etq_Orientation"
        Me.etq_Orientation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.Location = New System.Drawing.Point(298, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "a"
        '
        'Pan_CoefDir
        '
        Me.Pan_CoefDir.Controls.Add(Me.txt_LongpanN)
        Me.Pan_CoefDir.Controls.Add(Me.txt_CDirLongpanN)
        Me.Pan_CoefDir.Controls.Add(Me.txt_Longpan1)
        Me.Pan_CoefDir.Controls.Add(Me.txt_CDirLongpan1)
        Me.Pan_CoefDir.Controls.Add(Me.txt_PignonX)
        Me.Pan_CoefDir.Controls.Add(Me.txt_CDirPignonX)
        Me.Pan_CoefDir.Controls.Add(Me.txt_PignonA)
        Me.Pan_CoefDir.Controls.Add(Me.txt_CDirPignonA)
        Me.Pan_CoefDir.Controls.Add(Me.etq_CoefDirection)
        Me.Pan_CoefDir.Controls.Add(Me.Label4)
        Me.Pan_CoefDir.Controls.Add(Me.Label7)
        Me.Pan_CoefDir.Location = New System.Drawing.Point(6, 163)
        Me.Pan_CoefDir.Name = "Pan_CoefDir"
        Me.Pan_CoefDir.Size = New System.Drawing.Size(413, 117)
        Me.Pan_CoefDir.TabIndex = 8
        '
        'txt_LongpanN
        '
        Me.txt_LongpanN.Location = New System.Drawing.Point(203, 85)
        Me.txt_LongpanN.Name = "txt_LongpanN"
        Me.txt_LongpanN.Size = New System.Drawing.Size(114, 20)
        Me.txt_LongpanN.TabIndex = 10
        Me.txt_LongpanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_CDirLongpanN
        '
        Me.txt_CDirLongpanN.Location = New System.Drawing.Point(316, 85)
        Me.txt_CDirLongpanN.Name = "txt_CDirLongpanN"
        Me.txt_CDirLongpanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_CDirLongpanN.TabIndex = 9
        '
        'txt_Longpan1
        '
        Me.txt_Longpan1.Location = New System.Drawing.Point(203, 66)
        Me.txt_Longpan1.Name = "txt_Longpan1"
        Me.txt_Longpan1.Size = New System.Drawing.Size(114, 20)
        Me.txt_Longpan1.TabIndex = 8
        Me.txt_Longpan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_CDirLongpan1
        '
        Me.txt_CDirLongpan1.Location = New System.Drawing.Point(316, 66)
        Me.txt_CDirLongpan1.Name = "txt_CDirLongpan1"
        Me.txt_CDirLongpan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_CDirLongpan1.TabIndex = 7
        '
        'txt_PignonX
        '
        Me.txt_PignonX.Location = New System.Drawing.Point(203, 47)
        Me.txt_PignonX.Name = "txt_PignonX"
        Me.txt_PignonX.Size = New System.Drawing.Size(114, 20)
        Me.txt_PignonX.TabIndex = 6
        Me.txt_PignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_CDirPignonX
        '
        Me.txt_CDirPignonX.Location = New System.Drawing.Point(316, 47)
        Me.txt_CDirPignonX.Name = "txt_CDirPignonX"
        Me.txt_CDirPignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_CDirPignonX.TabIndex = 5
        '
        'txt_PignonA
        '
        Me.txt_PignonA.Location = New System.Drawing.Point(203, 28)
        Me.txt_PignonA.Name = "txt_PignonA"
        Me.txt_PignonA.Size = New System.Drawing.Size(114, 20)
        Me.txt_PignonA.TabIndex = 4
        Me.txt_PignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_CDirPignonA
        '
        Me.txt_CDirPignonA.Location = New System.Drawing.Point(316, 28)
        Me.txt_CDirPignonA.Name = "txt_CDirPignonA"
        Me.txt_CDirPignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_CDirPignonA.TabIndex = 3
        '
        'etq_CoefDirection
        '
        Me.etq_CoefDirection.Location = New System.Drawing.Point(5, 1)
        Me.etq_CoefDirection.Name = "etq_CoefDirection"
        Me.etq_CoefDirection.Size = New System.Drawing.Size(260, 19)
        Me.etq_CoefDirection.TabIndex = 0
        Me.etq_CoefDirection.Text = "etq_CoefDirection"
        Me.etq_CoefDirection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(333, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(13, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "c"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(342, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(18, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "dir"
        '
        'Pan_CoefSaison
        '
        Me.Pan_CoefSaison.Controls.Add(Me.txt_CoefSaison)
        Me.Pan_CoefSaison.Controls.Add(Me.etq_CoefSaison)
        Me.Pan_CoefSaison.Controls.Add(Me.Label5)
        Me.Pan_CoefSaison.Controls.Add(Me.Label6)
        Me.Pan_CoefSaison.Location = New System.Drawing.Point(6, 79)
        Me.Pan_CoefSaison.Name = "Pan_CoefSaison"
        Me.Pan_CoefSaison.Size = New System.Drawing.Size(413, 25)
        Me.Pan_CoefSaison.TabIndex = 7
        '
        'txt_CoefSaison
        '
        Me.txt_CoefSaison.Location = New System.Drawing.Point(316, 0)
        Me.txt_CoefSaison.Name = "txt_CoefSaison"
        Me.txt_CoefSaison.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefSaison.TabIndex = 3
        '
        'etq_CoefSaison
        '
        Me.etq_CoefSaison.Location = New System.Drawing.Point(5, 1)
        Me.etq_CoefSaison.Name = "etq_CoefSaison"
        Me.etq_CoefSaison.Size = New System.Drawing.Size(260, 19)
        Me.etq_CoefSaison.TabIndex = 0
        Me.etq_CoefSaison.Text = "etq_CoefSaison"
        Me.etq_CoefSaison.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(266, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(13, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "c"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(275, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "season"
        '
        'Pan_RegionVent
        '
        Me.Pan_RegionVent.Controls.Add(Me.cmb_RegionVent)
        Me.Pan_RegionVent.Controls.Add(Me.etq_RegionVent)
        Me.Pan_RegionVent.Location = New System.Drawing.Point(6, 19)
        Me.Pan_RegionVent.Name = "Pan_RegionVent"
        Me.Pan_RegionVent.Size = New System.Drawing.Size(413, 25)
        Me.Pan_RegionVent.TabIndex = 6
        '
        'cmb_RegionVent
        '
        Me.cmb_RegionVent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_RegionVent.FormattingEnabled = True
        Me.cmb_RegionVent.Location = New System.Drawing.Point(281, 1)
        Me.cmb_RegionVent.Name = "cmb_RegionVent"
        Me.cmb_RegionVent.Size = New System.Drawing.Size(111, 21)
        Me.cmb_RegionVent.TabIndex = 7
        '
        'etq_RegionVent
        '
        Me.etq_RegionVent.Location = New System.Drawing.Point(5, 1)
        Me.etq_RegionVent.Name = "etq_RegionVent"
        Me.etq_RegionVent.Size = New System.Drawing.Size(260, 21)
        Me.etq_RegionVent.TabIndex = 0
        Me.etq_RegionVent.Text = "etq_RegionVent"
        Me.etq_RegionVent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_VitesseBase
        '
        Me.Pan_VitesseBase.Controls.Add(Me.txt_BaseVitesseVent)
        Me.Pan_VitesseBase.Controls.Add(Me.etq_UnitBaseVitesseVent)
        Me.Pan_VitesseBase.Controls.Add(Me.etq_BaseVitesseVent)
        Me.Pan_VitesseBase.Controls.Add(Me.Label1)
        Me.Pan_VitesseBase.Controls.Add(Me.Label2)
        Me.Pan_VitesseBase.Location = New System.Drawing.Point(6, 50)
        Me.Pan_VitesseBase.Name = "Pan_VitesseBase"
        Me.Pan_VitesseBase.Size = New System.Drawing.Size(413, 25)
        Me.Pan_VitesseBase.TabIndex = 5
        '
        'txt_BaseVitesseVent
        '
        Me.txt_BaseVitesseVent.Location = New System.Drawing.Point(316, 0)
        Me.txt_BaseVitesseVent.Name = "txt_BaseVitesseVent"
        Me.txt_BaseVitesseVent.Size = New System.Drawing.Size(59, 20)
        Me.txt_BaseVitesseVent.TabIndex = 3
        '
        'etq_UnitBaseVitesseVent
        '
        Me.etq_UnitBaseVitesseVent.AutoSize = True
        Me.etq_UnitBaseVitesseVent.Location = New System.Drawing.Point(381, 3)
        Me.etq_UnitBaseVitesseVent.Name = "etq_UnitBaseVitesseVent"
        Me.etq_UnitBaseVitesseVent.Size = New System.Drawing.Size(25, 13)
        Me.etq_UnitBaseVitesseVent.TabIndex = 4
        Me.etq_UnitBaseVitesseVent.Text = "m/s"
        '
        'etq_BaseVitesseVent
        '
        Me.etq_BaseVitesseVent.Location = New System.Drawing.Point(5, 1)
        Me.etq_BaseVitesseVent.Name = "etq_BaseVitesseVent"
        Me.etq_BaseVitesseVent.Size = New System.Drawing.Size(260, 19)
        Me.etq_BaseVitesseVent.TabIndex = 0
        Me.etq_BaseVitesseVent.Text = "etq_BaseVitesseVent"
        Me.etq_BaseVitesseVent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(278, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "v"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(288, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "b,0"
        '
        'btn_Edit
        '
        Me.btn_Edit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Edit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Edit.Location = New System.Drawing.Point(12, 255)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.Size = New System.Drawing.Size(163, 23)
        Me.btn_Edit.TabIndex = 61
        Me.btn_Edit.Text = "btn_Edit"
        Me.btn_Edit.UseVisualStyleBackColor = True
        '
        'grp_Rugosite
        '
        Me.grp_Rugosite.Controls.Add(Me.etq_Orography)
        Me.grp_Rugosite.Controls.Add(Me.txt_OrographyLongPanN)
        Me.grp_Rugosite.Controls.Add(Me.txt_OrographyLongPan1)
        Me.grp_Rugosite.Controls.Add(Me.txt_OrographyPignonX)
        Me.grp_Rugosite.Controls.Add(Me.txt_OrographyPignonA)
        Me.grp_Rugosite.Controls.Add(Me.Label10)
        Me.grp_Rugosite.Controls.Add(Me.txt_kRLongPanN)
        Me.grp_Rugosite.Controls.Add(Me.txt_kRLongPan1)
        Me.grp_Rugosite.Controls.Add(Me.txt_kRPignonX)
        Me.grp_Rugosite.Controls.Add(Me.txt_kRPignonA)
        Me.grp_Rugosite.Controls.Add(Me.Label9)
        Me.grp_Rugosite.Controls.Add(Me.txt_ZMinLongPanN)
        Me.grp_Rugosite.Controls.Add(Me.txt_ZMinLongPan1)
        Me.grp_Rugosite.Controls.Add(Me.txt_ZMinPignonX)
        Me.grp_Rugosite.Controls.Add(Me.txt_ZMinPignonA)
        Me.grp_Rugosite.Controls.Add(Me.Label3)
        Me.grp_Rugosite.Controls.Add(Me.etq_CategorieTerrain)
        Me.grp_Rugosite.Controls.Add(Me.etq_FaceRugosite)
        Me.grp_Rugosite.Controls.Add(Me.txt_Z0LongPanN)
        Me.grp_Rugosite.Controls.Add(Me.txt_Z0LongPan1)
        Me.grp_Rugosite.Controls.Add(Me.txt_Z0PignonX)
        Me.grp_Rugosite.Controls.Add(Me.txt_Z0PignonA)
        Me.grp_Rugosite.Controls.Add(Me.cmb_CategorieLongPanN)
        Me.grp_Rugosite.Controls.Add(Me.cmb_CategorieLongPan1)
        Me.grp_Rugosite.Controls.Add(Me.cmb_CategoriePignonX)
        Me.grp_Rugosite.Controls.Add(Me.cmb_CategoriePignonA)
        Me.grp_Rugosite.Controls.Add(Me.txt_LongPanNRugo)
        Me.grp_Rugosite.Controls.Add(Me.txt_Longpan1Rugo)
        Me.grp_Rugosite.Controls.Add(Me.txt_PignonXRugo)
        Me.grp_Rugosite.Controls.Add(Me.txt_PignonARugo)
        Me.grp_Rugosite.Location = New System.Drawing.Point(12, 310)
        Me.grp_Rugosite.Name = "grp_Rugosite"
        Me.grp_Rugosite.Size = New System.Drawing.Size(433, 150)
        Me.grp_Rugosite.TabIndex = 62
        Me.grp_Rugosite.TabStop = False
        Me.grp_Rugosite.Text = "grp_Rugosite"
        '
        'etq_Orography
        '
        Me.etq_Orography.Location = New System.Drawing.Point(106, 16)
        Me.etq_Orography.Name = "etq_Orography"
        Me.etq_Orography.Size = New System.Drawing.Size(64, 28)
        Me.etq_Orography.TabIndex = 40
        Me.etq_Orography.Text = "etq_Orography"
        Me.etq_Orography.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_OrographyLongPanN
        '
        Me.txt_OrographyLongPanN.Location = New System.Drawing.Point(108, 109)
        Me.txt_OrographyLongPanN.Name = "txt_OrographyLongPanN"
        Me.txt_OrographyLongPanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_OrographyLongPanN.TabIndex = 39
        Me.txt_OrographyLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyLongPan1
        '
        Me.txt_OrographyLongPan1.Location = New System.Drawing.Point(108, 89)
        Me.txt_OrographyLongPan1.Name = "txt_OrographyLongPan1"
        Me.txt_OrographyLongPan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_OrographyLongPan1.TabIndex = 38
        Me.txt_OrographyLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyPignonX
        '
        Me.txt_OrographyPignonX.Location = New System.Drawing.Point(108, 69)
        Me.txt_OrographyPignonX.Name = "txt_OrographyPignonX"
        Me.txt_OrographyPignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_OrographyPignonX.TabIndex = 37
        Me.txt_OrographyPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyPignonA
        '
        Me.txt_OrographyPignonA.Location = New System.Drawing.Point(108, 49)
        Me.txt_OrographyPignonA.Name = "txt_OrographyPignonA"
        Me.txt_OrographyPignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_OrographyPignonA.TabIndex = 36
        Me.txt_OrographyPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(359, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 28)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "kr"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_kRLongPanN
        '
        Me.txt_kRLongPanN.Location = New System.Drawing.Point(357, 109)
        Me.txt_kRLongPanN.Name = "txt_kRLongPanN"
        Me.txt_kRLongPanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_kRLongPanN.TabIndex = 34
        Me.txt_kRLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_kRLongPan1
        '
        Me.txt_kRLongPan1.Location = New System.Drawing.Point(357, 89)
        Me.txt_kRLongPan1.Name = "txt_kRLongPan1"
        Me.txt_kRLongPan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_kRLongPan1.TabIndex = 33
        Me.txt_kRLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_kRPignonX
        '
        Me.txt_kRPignonX.Location = New System.Drawing.Point(357, 69)
        Me.txt_kRPignonX.Name = "txt_kRPignonX"
        Me.txt_kRPignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_kRPignonX.TabIndex = 32
        Me.txt_kRPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_kRPignonA
        '
        Me.txt_kRPignonA.Location = New System.Drawing.Point(357, 49)
        Me.txt_kRPignonA.Name = "txt_kRPignonA"
        Me.txt_kRPignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_kRPignonA.TabIndex = 31
        Me.txt_kRPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(299, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 28)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "zMin (m)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_ZMinLongPanN
        '
        Me.txt_ZMinLongPanN.Location = New System.Drawing.Point(297, 109)
        Me.txt_ZMinLongPanN.Name = "txt_ZMinLongPanN"
        Me.txt_ZMinLongPanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_ZMinLongPanN.TabIndex = 29
        Me.txt_ZMinLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinLongPan1
        '
        Me.txt_ZMinLongPan1.Location = New System.Drawing.Point(297, 89)
        Me.txt_ZMinLongPan1.Name = "txt_ZMinLongPan1"
        Me.txt_ZMinLongPan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_ZMinLongPan1.TabIndex = 28
        Me.txt_ZMinLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinPignonX
        '
        Me.txt_ZMinPignonX.Location = New System.Drawing.Point(297, 69)
        Me.txt_ZMinPignonX.Name = "txt_ZMinPignonX"
        Me.txt_ZMinPignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_ZMinPignonX.TabIndex = 27
        Me.txt_ZMinPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinPignonA
        '
        Me.txt_ZMinPignonA.Location = New System.Drawing.Point(297, 49)
        Me.txt_ZMinPignonA.Name = "txt_ZMinPignonA"
        Me.txt_ZMinPignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_ZMinPignonA.TabIndex = 26
        Me.txt_ZMinPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(242, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 28)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "z0 (m)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'etq_CategorieTerrain
        '
        Me.etq_CategorieTerrain.Location = New System.Drawing.Point(171, 16)
        Me.etq_CategorieTerrain.Name = "etq_CategorieTerrain"
        Me.etq_CategorieTerrain.Size = New System.Drawing.Size(65, 28)
        Me.etq_CategorieTerrain.TabIndex = 24
        Me.etq_CategorieTerrain.Text = "etq_CategorieTerrain"
        Me.etq_CategorieTerrain.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'etq_FaceRugosite
        '
        Me.etq_FaceRugosite.Location = New System.Drawing.Point(15, 16)
        Me.etq_FaceRugosite.Name = "etq_FaceRugosite"
        Me.etq_FaceRugosite.Size = New System.Drawing.Size(88, 28)
        Me.etq_FaceRugosite.TabIndex = 23
        Me.etq_FaceRugosite.Text = "etq_FaceRugosite"
        Me.etq_FaceRugosite.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_Z0LongPanN
        '
        Me.txt_Z0LongPanN.Location = New System.Drawing.Point(237, 109)
        Me.txt_Z0LongPanN.Name = "txt_Z0LongPanN"
        Me.txt_Z0LongPanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_Z0LongPanN.TabIndex = 22
        Me.txt_Z0LongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Z0LongPan1
        '
        Me.txt_Z0LongPan1.Location = New System.Drawing.Point(237, 89)
        Me.txt_Z0LongPan1.Name = "txt_Z0LongPan1"
        Me.txt_Z0LongPan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_Z0LongPan1.TabIndex = 21
        Me.txt_Z0LongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Z0PignonX
        '
        Me.txt_Z0PignonX.Location = New System.Drawing.Point(237, 69)
        Me.txt_Z0PignonX.Name = "txt_Z0PignonX"
        Me.txt_Z0PignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_Z0PignonX.TabIndex = 20
        Me.txt_Z0PignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Z0PignonA
        '
        Me.txt_Z0PignonA.Location = New System.Drawing.Point(237, 49)
        Me.txt_Z0PignonA.Name = "txt_Z0PignonA"
        Me.txt_Z0PignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_Z0PignonA.TabIndex = 19
        Me.txt_Z0PignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CategorieLongPanN
        '
        Me.cmb_CategorieLongPanN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategorieLongPanN.FormattingEnabled = True
        Me.cmb_CategorieLongPanN.Location = New System.Drawing.Point(172, 108)
        Me.cmb_CategorieLongPanN.Name = "cmb_CategorieLongPanN"
        Me.cmb_CategorieLongPanN.Size = New System.Drawing.Size(64, 21)
        Me.cmb_CategorieLongPanN.TabIndex = 18
        '
        'cmb_CategorieLongPan1
        '
        Me.cmb_CategorieLongPan1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategorieLongPan1.FormattingEnabled = True
        Me.cmb_CategorieLongPan1.Location = New System.Drawing.Point(172, 88)
        Me.cmb_CategorieLongPan1.Name = "cmb_CategorieLongPan1"
        Me.cmb_CategorieLongPan1.Size = New System.Drawing.Size(64, 21)
        Me.cmb_CategorieLongPan1.TabIndex = 17
        '
        'cmb_CategoriePignonX
        '
        Me.cmb_CategoriePignonX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategoriePignonX.FormattingEnabled = True
        Me.cmb_CategoriePignonX.Location = New System.Drawing.Point(172, 69)
        Me.cmb_CategoriePignonX.Name = "cmb_CategoriePignonX"
        Me.cmb_CategoriePignonX.Size = New System.Drawing.Size(64, 21)
        Me.cmb_CategoriePignonX.TabIndex = 16
        '
        'cmb_CategoriePignonA
        '
        Me.cmb_CategoriePignonA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategoriePignonA.FormattingEnabled = True
        Me.cmb_CategoriePignonA.Location = New System.Drawing.Point(172, 49)
        Me.cmb_CategoriePignonA.Name = "cmb_CategoriePignonA"
        Me.cmb_CategoriePignonA.Size = New System.Drawing.Size(64, 21)
        Me.cmb_CategoriePignonA.TabIndex = 15
        '
        'txt_LongPanNRugo
        '
        Me.txt_LongPanNRugo.Location = New System.Drawing.Point(15, 109)
        Me.txt_LongPanNRugo.Name = "txt_LongPanNRugo"
        Me.txt_LongPanNRugo.Size = New System.Drawing.Size(88, 20)
        Me.txt_LongPanNRugo.TabIndex = 14
        Me.txt_LongPanNRugo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_Longpan1Rugo
        '
        Me.txt_Longpan1Rugo.Location = New System.Drawing.Point(15, 89)
        Me.txt_Longpan1Rugo.Name = "txt_Longpan1Rugo"
        Me.txt_Longpan1Rugo.Size = New System.Drawing.Size(88, 20)
        Me.txt_Longpan1Rugo.TabIndex = 13
        Me.txt_Longpan1Rugo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_PignonXRugo
        '
        Me.txt_PignonXRugo.Location = New System.Drawing.Point(15, 69)
        Me.txt_PignonXRugo.Name = "txt_PignonXRugo"
        Me.txt_PignonXRugo.Size = New System.Drawing.Size(88, 20)
        Me.txt_PignonXRugo.TabIndex = 12
        Me.txt_PignonXRugo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_PignonARugo
        '
        Me.txt_PignonARugo.Location = New System.Drawing.Point(15, 49)
        Me.txt_PignonARugo.Name = "txt_PignonARugo"
        Me.txt_PignonARugo.Size = New System.Drawing.Size(88, 20)
        Me.txt_PignonARugo.TabIndex = 11
        Me.txt_PignonARugo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grp_Turbulence
        '
        Me.grp_Turbulence.Controls.Add(Me.etq_CoefficientTurbulence)
        Me.grp_Turbulence.Controls.Add(Me.txt_CoefTurbulenceLongPanN)
        Me.grp_Turbulence.Controls.Add(Me.txt_CoefTurbulenceLongPan1)
        Me.grp_Turbulence.Controls.Add(Me.txt_CoefTurbulencePignonX)
        Me.grp_Turbulence.Controls.Add(Me.txt_CoefTurbulencePignonA)
        Me.grp_Turbulence.Controls.Add(Me.etq_FaceTurbulence)
        Me.grp_Turbulence.Controls.Add(Me.txt_LongPanNTurbulence)
        Me.grp_Turbulence.Controls.Add(Me.txt_LongPan1Turbulence)
        Me.grp_Turbulence.Controls.Add(Me.txt_PignonXTurbulence)
        Me.grp_Turbulence.Controls.Add(Me.txt_PignonATurbulence)
        Me.grp_Turbulence.Location = New System.Drawing.Point(451, 310)
        Me.grp_Turbulence.Name = "grp_Turbulence"
        Me.grp_Turbulence.Size = New System.Drawing.Size(187, 150)
        Me.grp_Turbulence.TabIndex = 63
        Me.grp_Turbulence.TabStop = False
        Me.grp_Turbulence.Text = "grp_Turbulence"
        '
        'etq_CoefficientTurbulence
        '
        Me.etq_CoefficientTurbulence.Location = New System.Drawing.Point(101, 16)
        Me.etq_CoefficientTurbulence.Name = "etq_CoefficientTurbulence"
        Me.etq_CoefficientTurbulence.Size = New System.Drawing.Size(64, 28)
        Me.etq_CoefficientTurbulence.TabIndex = 45
        Me.etq_CoefficientTurbulence.Text = "etq_CoefficientTurbulence"
        Me.etq_CoefficientTurbulence.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_CoefTurbulenceLongPanN
        '
        Me.txt_CoefTurbulenceLongPanN.Location = New System.Drawing.Point(103, 109)
        Me.txt_CoefTurbulenceLongPanN.Name = "txt_CoefTurbulenceLongPanN"
        Me.txt_CoefTurbulenceLongPanN.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefTurbulenceLongPanN.TabIndex = 44
        Me.txt_CoefTurbulenceLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulenceLongPan1
        '
        Me.txt_CoefTurbulenceLongPan1.Location = New System.Drawing.Point(103, 89)
        Me.txt_CoefTurbulenceLongPan1.Name = "txt_CoefTurbulenceLongPan1"
        Me.txt_CoefTurbulenceLongPan1.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefTurbulenceLongPan1.TabIndex = 43
        Me.txt_CoefTurbulenceLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulencePignonX
        '
        Me.txt_CoefTurbulencePignonX.Location = New System.Drawing.Point(103, 69)
        Me.txt_CoefTurbulencePignonX.Name = "txt_CoefTurbulencePignonX"
        Me.txt_CoefTurbulencePignonX.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefTurbulencePignonX.TabIndex = 42
        Me.txt_CoefTurbulencePignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulencePignonA
        '
        Me.txt_CoefTurbulencePignonA.Location = New System.Drawing.Point(103, 49)
        Me.txt_CoefTurbulencePignonA.Name = "txt_CoefTurbulencePignonA"
        Me.txt_CoefTurbulencePignonA.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefTurbulencePignonA.TabIndex = 41
        Me.txt_CoefTurbulencePignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'etq_FaceTurbulence
        '
        Me.etq_FaceTurbulence.Location = New System.Drawing.Point(15, 16)
        Me.etq_FaceTurbulence.Name = "etq_FaceTurbulence"
        Me.etq_FaceTurbulence.Size = New System.Drawing.Size(88, 28)
        Me.etq_FaceTurbulence.TabIndex = 28
        Me.etq_FaceTurbulence.Text = "etq_FaceTurbulence"
        Me.etq_FaceTurbulence.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txt_LongPanNTurbulence
        '
        Me.txt_LongPanNTurbulence.Location = New System.Drawing.Point(15, 109)
        Me.txt_LongPanNTurbulence.Name = "txt_LongPanNTurbulence"
        Me.txt_LongPanNTurbulence.Size = New System.Drawing.Size(88, 20)
        Me.txt_LongPanNTurbulence.TabIndex = 27
        Me.txt_LongPanNTurbulence.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_LongPan1Turbulence
        '
        Me.txt_LongPan1Turbulence.Location = New System.Drawing.Point(15, 89)
        Me.txt_LongPan1Turbulence.Name = "txt_LongPan1Turbulence"
        Me.txt_LongPan1Turbulence.Size = New System.Drawing.Size(88, 20)
        Me.txt_LongPan1Turbulence.TabIndex = 26
        Me.txt_LongPan1Turbulence.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_PignonXTurbulence
        '
        Me.txt_PignonXTurbulence.Location = New System.Drawing.Point(15, 69)
        Me.txt_PignonXTurbulence.Name = "txt_PignonXTurbulence"
        Me.txt_PignonXTurbulence.Size = New System.Drawing.Size(88, 20)
        Me.txt_PignonXTurbulence.TabIndex = 25
        Me.txt_PignonXTurbulence.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_PignonATurbulence
        '
        Me.txt_PignonATurbulence.Location = New System.Drawing.Point(15, 49)
        Me.txt_PignonATurbulence.Name = "txt_PignonATurbulence"
        Me.txt_PignonATurbulence.Size = New System.Drawing.Size(88, 20)
        Me.txt_PignonATurbulence.TabIndex = 24
        Me.txt_PignonATurbulence.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Grp_General
        '
        Me.Grp_General.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Grp_General.Controls.Add(Me.opt_ReductionCorrelation)
        Me.Grp_General.Location = New System.Drawing.Point(12, 466)
        Me.Grp_General.Name = "Grp_General"
        Me.Grp_General.Size = New System.Drawing.Size(626, 61)
        Me.Grp_General.TabIndex = 64
        Me.Grp_General.TabStop = False
        Me.Grp_General.Text = "Grp_General"
        '
        'opt_ReductionCorrelation
        '
        Me.opt_ReductionCorrelation.AutoSize = True
        Me.opt_ReductionCorrelation.Location = New System.Drawing.Point(15, 28)
        Me.opt_ReductionCorrelation.Name = "opt_ReductionCorrelation"
        Me.opt_ReductionCorrelation.Size = New System.Drawing.Size(146, 17)
        Me.opt_ReductionCorrelation.TabIndex = 0
        Me.opt_ReductionCorrelation.Text = "opt_ReductionCorrelation"
        Me.opt_ReductionCorrelation.UseVisualStyleBackColor = True
        '
        'grp_NDC
        '
        Me.grp_NDC.Controls.Add(Me.chk_DrawZones)
        Me.grp_NDC.Controls.Add(Me.chk_PortalActions)
        Me.grp_NDC.Controls.Add(Me.chk_Parameters)
        Me.grp_NDC.Controls.Add(Me.btn_Edit)
        Me.grp_NDC.Location = New System.Drawing.Point(451, 12)
        Me.grp_NDC.Name = "grp_NDC"
        Me.grp_NDC.Size = New System.Drawing.Size(187, 292)
        Me.grp_NDC.TabIndex = 65
        Me.grp_NDC.TabStop = False
        '
        'chk_DrawZones
        '
        Me.chk_DrawZones.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_DrawZones.Location = New System.Drawing.Point(8, 72)
        Me.chk_DrawZones.Name = "chk_DrawZones"
        Me.chk_DrawZones.Size = New System.Drawing.Size(167, 44)
        Me.chk_DrawZones.TabIndex = 64
        Me.chk_DrawZones.Text = "chk_DrawZones"
        Me.chk_DrawZones.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_DrawZones.UseVisualStyleBackColor = True
        '
        'chk_PortalActions
        '
        Me.chk_PortalActions.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PortalActions.Location = New System.Drawing.Point(8, 163)
        Me.chk_PortalActions.Name = "chk_PortalActions"
        Me.chk_PortalActions.Size = New System.Drawing.Size(167, 44)
        Me.chk_PortalActions.TabIndex = 63
        Me.chk_PortalActions.Text = "chk_PortalActions"
        Me.chk_PortalActions.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PortalActions.UseVisualStyleBackColor = True
        '
        'chk_Parameters
        '
        Me.chk_Parameters.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Parameters.Location = New System.Drawing.Point(8, 22)
        Me.chk_Parameters.Name = "chk_Parameters"
        Me.chk_Parameters.Size = New System.Drawing.Size(167, 44)
        Me.chk_Parameters.TabIndex = 62
        Me.chk_Parameters.Text = "chk_Parameters"
        Me.chk_Parameters.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Parameters.UseVisualStyleBackColor = True
        '
        'Err_CSeason
        '
        Me.Err_CSeason.ContainerControl = Me
        '
        'Err_COroLongpan1
        '
        Me.Err_COroLongpan1.ContainerControl = Me
        '
        'Err_COroLongPanN
        '
        Me.Err_COroLongPanN.ContainerControl = Me
        '
        'Err_COroPignonA
        '
        Me.Err_COroPignonA.ContainerControl = Me
        '
        'Err_COroPignonX
        '
        Me.Err_COroPignonX.ContainerControl = Me
        '
        'Err_Orientation
        '
        Me.Err_Orientation.ContainerControl = Me
        '
        'Err_CDirLongPan1
        '
        Me.Err_CDirLongPan1.ContainerControl = Me
        '
        'Err_CDirLongPanN
        '
        Me.Err_CDirLongPanN.ContainerControl = Me
        '
        'Err_CDirPignonA
        '
        Me.Err_CDirPignonA.ContainerControl = Me
        '
        'Err_CDirPignonX
        '
        Me.Err_CDirPignonX.ContainerControl = Me
        '
        'Err_CTurbLongPan1
        '
        Me.Err_CTurbLongPan1.ContainerControl = Me
        '
        'Err_CTurbLongPanN
        '
        Me.Err_CTurbLongPanN.ContainerControl = Me
        '
        'Err_CTurbPignonA
        '
        Me.Err_CTurbPignonA.ContainerControl = Me
        '
        'Err_CTurbPignonX
        '
        Me.Err_CTurbPignonX.ContainerControl = Me
        '
        'Frm_MeteoVentGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 568)
        Me.Controls.Add(Me.grp_NDC)
        Me.Controls.Add(Me.Grp_General)
        Me.Controls.Add(Me.grp_Turbulence)
        Me.Controls.Add(Me.grp_Rugosite)
        Me.Controls.Add(Me.grp_ValeursReference)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_MeteoVentGeneral"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_MeteoVentGeneral"
        Me.grp_ValeursReference.ResumeLayout(False)
        Me.Pan_OrientationFrenchNA.ResumeLayout(False)
        Me.Pan_OrientationFrenchNA.PerformLayout()
        Me.Pan_CoefDir.ResumeLayout(False)
        Me.Pan_CoefDir.PerformLayout()
        Me.Pan_CoefSaison.ResumeLayout(False)
        Me.Pan_CoefSaison.PerformLayout()
        Me.Pan_RegionVent.ResumeLayout(False)
        Me.Pan_VitesseBase.ResumeLayout(False)
        Me.Pan_VitesseBase.PerformLayout()
        Me.grp_Rugosite.ResumeLayout(False)
        Me.grp_Rugosite.PerformLayout()
        Me.grp_Turbulence.ResumeLayout(False)
        Me.grp_Turbulence.PerformLayout()
        Me.Grp_General.ResumeLayout(False)
        Me.Grp_General.PerformLayout()
        Me.grp_NDC.ResumeLayout(False)
        CType(Me.Err_CSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroLongpan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_Orientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirLongPan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbLongPan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_ValeursReference As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents etq_BaseVitesseVent As System.Windows.Forms.Label
    Friend WithEvents etq_UnitBaseVitesseVent As System.Windows.Forms.Label
    Friend WithEvents txt_BaseVitesseVent As System.Windows.Forms.TextBox
    Friend WithEvents Pan_RegionVent As System.Windows.Forms.Panel
    Friend WithEvents etq_RegionVent As System.Windows.Forms.Label
    Friend WithEvents Pan_VitesseBase As System.Windows.Forms.Panel
    Friend WithEvents Pan_CoefSaison As System.Windows.Forms.Panel
    Friend WithEvents txt_CoefSaison As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefSaison As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Pan_CoefDir As System.Windows.Forms.Panel
    Friend WithEvents txt_CDirPignonA As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefDirection As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_LongpanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_CDirLongpanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_Longpan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_CDirLongpan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_CDirPignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonA As System.Windows.Forms.TextBox
    Friend WithEvents btn_Edit As System.Windows.Forms.Button
    Friend WithEvents Pan_OrientationFrenchNA As System.Windows.Forms.Panel
    Friend WithEvents txt_Orientation As System.Windows.Forms.TextBox
    Friend WithEvents etq_Orientation As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmb_ZoneCoefDir As System.Windows.Forms.ComboBox
    Friend WithEvents etq_ZoneCoefDir As System.Windows.Forms.Label
    Friend WithEvents etq_UnitOrientation As System.Windows.Forms.Label
    Friend WithEvents grp_Rugosite As System.Windows.Forms.GroupBox
    Friend WithEvents txt_LongPanNRugo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Longpan1Rugo As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonXRugo As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonARugo As System.Windows.Forms.TextBox
    Friend WithEvents cmb_CategoriePignonA As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_CategorieLongPanN As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_CategorieLongPan1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_CategoriePignonX As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Z0LongPanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_Z0LongPan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Z0PignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_Z0PignonA As System.Windows.Forms.TextBox
    Friend WithEvents etq_FaceRugosite As System.Windows.Forms.Label
    Friend WithEvents etq_CategorieTerrain As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_ZMinLongPanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_ZMinLongPan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_ZMinPignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_ZMinPignonA As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_kRLongPanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_kRLongPan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_kRPignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_kRPignonA As System.Windows.Forms.TextBox
    Friend WithEvents etq_Orography As System.Windows.Forms.Label
    Friend WithEvents txt_OrographyLongPanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_OrographyLongPan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_OrographyPignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_OrographyPignonA As System.Windows.Forms.TextBox
    Friend WithEvents grp_Turbulence As System.Windows.Forms.GroupBox
    Friend WithEvents etq_FaceTurbulence As System.Windows.Forms.Label
    Friend WithEvents txt_LongPanNTurbulence As System.Windows.Forms.TextBox
    Friend WithEvents txt_LongPan1Turbulence As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonXTurbulence As System.Windows.Forms.TextBox
    Friend WithEvents txt_PignonATurbulence As System.Windows.Forms.TextBox
    Friend WithEvents etq_CoefficientTurbulence As System.Windows.Forms.Label
    Friend WithEvents txt_CoefTurbulenceLongPanN As System.Windows.Forms.TextBox
    Friend WithEvents txt_CoefTurbulenceLongPan1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_CoefTurbulencePignonX As System.Windows.Forms.TextBox
    Friend WithEvents txt_CoefTurbulencePignonA As System.Windows.Forms.TextBox
    Friend WithEvents Grp_General As System.Windows.Forms.GroupBox
    Friend WithEvents opt_ReductionCorrelation As System.Windows.Forms.CheckBox
    Friend WithEvents grp_NDC As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Parameters As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalActions As System.Windows.Forms.CheckBox
    Friend WithEvents chk_DrawZones As System.Windows.Forms.CheckBox
    Friend WithEvents Err_CSeason As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_COroLongpan1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_COroLongPanN As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_COroPignonA As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_COroPignonX As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_Orientation As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CDirLongPan1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CDirLongPanN As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CDirPignonA As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CDirPignonX As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CTurbLongPan1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CTurbLongPanN As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CTurbPignonA As System.Windows.Forms.ErrorProvider
    Friend WithEvents Err_CTurbPignonX As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmb_RegionVent As System.Windows.Forms.ComboBox
End Class
