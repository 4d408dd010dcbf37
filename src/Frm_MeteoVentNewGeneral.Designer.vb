Partial Class Frm_MeteoVentNewGeneral
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.Pan_Main = New System.Windows.Forms.Panel
        Me.Pan_NdC = New System.Windows.Forms.Panel
        Me.chk_LongPan1 = New System.Windows.Forms.CheckBox
        Me.chk_PignonX = New System.Windows.Forms.CheckBox
        Me.chk_LongPanN = New System.Windows.Forms.CheckBox
        Me.chk_PignonA = New System.Windows.Forms.CheckBox
        Me.chk_DrawZones = New System.Windows.Forms.CheckBox
        Me.chk_PortalActions = New System.Windows.Forms.CheckBox
        Me.etq_NdC_Parameters = New System.Windows.Forms.Label
        Me.chk_Parameters = New System.Windows.Forms.CheckBox
        Me.Pan_Facade = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Pan_LongPanN = New System.Windows.Forms.Panel
        Me.etq_LongPanN = New System.Windows.Forms.Label
        Me.txt_CDirLongPanN = New System.Windows.Forms.TextBox
        Me.txt_OrographyLongPanN = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulenceLongPanN = New System.Windows.Forms.TextBox
        Me.cmb_CategorieLongPanN = New System.Windows.Forms.ComboBox
        Me.txt_Z0LongPanN = New System.Windows.Forms.TextBox
        Me.txt_ZMinLongPanN = New System.Windows.Forms.TextBox
        Me.txt_KRLongPanN = New System.Windows.Forms.TextBox
        Me.Pan_LongPan1 = New System.Windows.Forms.Panel
        Me.etq_LongPan1 = New System.Windows.Forms.Label
        Me.txt_CDirLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_OrographyLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulenceLongPan1 = New System.Windows.Forms.TextBox
        Me.cmb_CategorieLongPan1 = New System.Windows.Forms.ComboBox
        Me.txt_Z0LongPan1 = New System.Windows.Forms.TextBox
        Me.txt_ZMinLongPan1 = New System.Windows.Forms.TextBox
        Me.txt_KRLongPan1 = New System.Windows.Forms.TextBox
        Me.Pan_GableX = New System.Windows.Forms.Panel
        Me.etq_GableX = New System.Windows.Forms.Label
        Me.txt_CDirPignonX = New System.Windows.Forms.TextBox
        Me.txt_OrographyPignonX = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulencePignonX = New System.Windows.Forms.TextBox
        Me.cmb_CategoriePignonX = New System.Windows.Forms.ComboBox
        Me.txt_Z0PignonX = New System.Windows.Forms.TextBox
        Me.txt_ZMinPignonX = New System.Windows.Forms.TextBox
        Me.txt_KrPignonX = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.img_SymbKL = New System.Windows.Forms.PictureBox
        Me.img_SymbDirection = New System.Windows.Forms.PictureBox
        Me.img_SymbOrography = New System.Windows.Forms.PictureBox
        Me.img_SymbZ0 = New System.Windows.Forms.PictureBox
        Me.img_SymbKr = New System.Windows.Forms.PictureBox
        Me.img_SymbZMin = New System.Windows.Forms.PictureBox
        Me.pan_GableA = New System.Windows.Forms.Panel
        Me.etq_GableA = New System.Windows.Forms.Label
        Me.txt_CDirPignonA = New System.Windows.Forms.TextBox
        Me.txt_OrographyPignonA = New System.Windows.Forms.TextBox
        Me.txt_CoefTurbulencePignonA = New System.Windows.Forms.TextBox
        Me.cmb_CategoriePignonA = New System.Windows.Forms.ComboBox
        Me.txt_Z0PignonA = New System.Windows.Forms.TextBox
        Me.txt_ZMinPignonA = New System.Windows.Forms.TextBox
        Me.txt_kRPignonA = New System.Windows.Forms.TextBox
        Me.Pan_Labels = New System.Windows.Forms.Panel
        Me.etq_CoefDirection = New System.Windows.Forms.Label
        Me.etq_Turbulence = New System.Windows.Forms.Label
        Me.etq_Orography = New System.Windows.Forms.Label
        Me.etq_CategorieTerrain = New System.Windows.Forms.Label
        Me.Pan_General = New System.Windows.Forms.Panel
        Me.lbl_DirectionTrans_Unit = New System.Windows.Forms.Label
        Me.txt_FrequenceTrans = New System.Windows.Forms.TextBox
        Me.lbl_DirectionTrans = New System.Windows.Forms.Label
        Me.lbl_Frequence = New System.Windows.Forms.Label
        Me.opt_ReductionCorrelation = New System.Windows.Forms.CheckBox
        Me.lbl_DirectionLong_Unit = New System.Windows.Forms.Label
        Me.Pan_OrientationFrenchNA = New System.Windows.Forms.Panel
        Me.opt_CdirEgal1 = New System.Windows.Forms.CheckBox
        Me.img_SymbOrientation = New System.Windows.Forms.PictureBox
        Me.etq_UnitOrientation = New System.Windows.Forms.Label
        Me.cmb_ZoneCoefDir = New System.Windows.Forms.ComboBox
        Me.etq_ZoneCoefDir = New System.Windows.Forms.Label
        Me.txt_Orientation = New System.Windows.Forms.TextBox
        Me.etq_Orientation = New System.Windows.Forms.Label
        Me.txt_FrequenceLong = New System.Windows.Forms.TextBox
        Me.lbl_DirectionLong = New System.Windows.Forms.Label
        Me.Pan_CoefSaison = New System.Windows.Forms.Panel
        Me.img_SymbCSeason = New System.Windows.Forms.PictureBox
        Me.txt_CoefSaison = New System.Windows.Forms.TextBox
        Me.etq_CoefSaison = New System.Windows.Forms.Label
        Me.Pan_RegionVent = New System.Windows.Forms.Panel
        Me.cmb_RegionVent = New System.Windows.Forms.ComboBox
        Me.etq_RegionVent = New System.Windows.Forms.Label
        Me.Pan_VitesseBase = New System.Windows.Forms.Panel
        Me.img_SymbVitesseBase = New System.Windows.Forms.PictureBox
        Me.txt_BaseVitesseVent = New System.Windows.Forms.TextBox
        Me.etq_UnitBaseVitesseVent = New System.Windows.Forms.Label
        Me.etq_BaseVitesseVent = New System.Windows.Forms.Label
        Me.rbtn_ValeursParDefaut = New System.Windows.Forms.RadioButton
        Me.rbtn_ValeursSaisies = New System.Windows.Forms.RadioButton
        Me.Btn_GeneralN = New System.Windows.Forms.Button
        Me.Btn_PignonA = New System.Windows.Forms.Button
        Me.Btn_NdC = New System.Windows.Forms.Button
        Me.btn_Edit = New System.Windows.Forms.Button
        Me.Err_CSeason = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroLongpan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_COroPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_Orientation = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirLongPan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CTurbLongPan1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirPignonX = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirPignonA = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Err_CDirLongPanN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.hlp_Vent = New System.Windows.Forms.HelpProvider
        Me.Err_Frequence = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Pan_Main.SuspendLayout()
        Me.Pan_NdC.SuspendLayout()
        Me.Pan_Facade.SuspendLayout()
        Me.Pan_LongPanN.SuspendLayout()
        Me.Pan_LongPan1.SuspendLayout()
        Me.Pan_GableX.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.img_SymbKL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_SymbDirection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_SymbOrography, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_SymbZ0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_SymbKr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.img_SymbZMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_GableA.SuspendLayout()
        Me.Pan_Labels.SuspendLayout()
        Me.Pan_General.SuspendLayout()
        Me.Pan_OrientationFrenchNA.SuspendLayout()
        CType(Me.img_SymbOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_CoefSaison.SuspendLayout()
        CType(Me.img_SymbCSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_RegionVent.SuspendLayout()
        Me.Pan_VitesseBase.SuspendLayout()
        CType(Me.img_SymbVitesseBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CSeason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroLongpan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_COroPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_Orientation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirLongPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CTurbLongPan1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirPignonX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirPignonA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_CDirLongPanN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Err_Frequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(412, 379)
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
        Me.btn_Cancel.Location = New System.Drawing.Point(493, 379)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 61
        Me.btn_Cancel.Text = "btn_Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'Pan_Main
        '
        Me.Pan_Main.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pan_Main.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Pan_Main.Controls.Add(Me.Pan_NdC)
        Me.Pan_Main.Controls.Add(Me.Pan_Facade)
        Me.Pan_Main.Controls.Add(Me.Pan_General)
        Me.Pan_Main.Location = New System.Drawing.Point(12, 39)
        Me.Pan_Main.Name = "Pan_Main"
        Me.Pan_Main.Size = New System.Drawing.Size(555, 329)
        Me.Pan_Main.TabIndex = 62
        '
        'Pan_NdC
        '
        Me.Pan_NdC.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Pan_NdC.Controls.Add(Me.chk_LongPan1)
        Me.Pan_NdC.Controls.Add(Me.chk_PignonX)
        Me.Pan_NdC.Controls.Add(Me.chk_LongPanN)
        Me.Pan_NdC.Controls.Add(Me.chk_PignonA)
        Me.Pan_NdC.Controls.Add(Me.chk_DrawZones)
        Me.Pan_NdC.Controls.Add(Me.chk_PortalActions)
        Me.Pan_NdC.Controls.Add(Me.etq_NdC_Parameters)
        Me.Pan_NdC.Controls.Add(Me.chk_Parameters)
        Me.Pan_NdC.Location = New System.Drawing.Point(84, 7)
        Me.Pan_NdC.Name = "Pan_NdC"
        Me.Pan_NdC.Size = New System.Drawing.Size(94, 37)
        Me.Pan_NdC.TabIndex = 2
        '
        'chk_LongPan1
        '
        Me.chk_LongPan1.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_LongPan1.Location = New System.Drawing.Point(245, 108)
        Me.chk_LongPan1.Name = "chk_LongPan1"
        Me.chk_LongPan1.Size = New System.Drawing.Size(251, 23)
        Me.chk_LongPan1.TabIndex = 70
        Me.chk_LongPan1.Text = "chk_LongPan1"
        Me.chk_LongPan1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_LongPan1.UseVisualStyleBackColor = True
        '
        'chk_PignonX
        '
        Me.chk_PignonX.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PignonX.Location = New System.Drawing.Point(245, 86)
        Me.chk_PignonX.Name = "chk_PignonX"
        Me.chk_PignonX.Size = New System.Drawing.Size(251, 23)
        Me.chk_PignonX.TabIndex = 69
        Me.chk_PignonX.Text = "chk_PignonX"
        Me.chk_PignonX.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PignonX.UseVisualStyleBackColor = True
        '
        'chk_LongPanN
        '
        Me.chk_LongPanN.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_LongPanN.Location = New System.Drawing.Point(245, 63)
        Me.chk_LongPanN.Name = "chk_LongPanN"
        Me.chk_LongPanN.Size = New System.Drawing.Size(251, 23)
        Me.chk_LongPanN.TabIndex = 68
        Me.chk_LongPanN.Text = "chk_LongPanN"
        Me.chk_LongPanN.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_LongPanN.UseVisualStyleBackColor = True
        '
        'chk_PignonA
        '
        Me.chk_PignonA.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PignonA.Location = New System.Drawing.Point(245, 41)
        Me.chk_PignonA.Name = "chk_PignonA"
        Me.chk_PignonA.Size = New System.Drawing.Size(251, 23)
        Me.chk_PignonA.TabIndex = 67
        Me.chk_PignonA.Text = "chk_PignonA"
        Me.chk_PignonA.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PignonA.UseVisualStyleBackColor = True
        '
        'chk_DrawZones
        '
        Me.chk_DrawZones.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_DrawZones.Location = New System.Drawing.Point(12, 86)
        Me.chk_DrawZones.Name = "chk_DrawZones"
        Me.chk_DrawZones.Size = New System.Drawing.Size(215, 35)
        Me.chk_DrawZones.TabIndex = 66
        Me.chk_DrawZones.Text = "chk_DrawZones"
        Me.chk_DrawZones.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_DrawZones.UseVisualStyleBackColor = True
        '
        'chk_PortalActions
        '
        Me.chk_PortalActions.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PortalActions.Location = New System.Drawing.Point(12, 63)
        Me.chk_PortalActions.Name = "chk_PortalActions"
        Me.chk_PortalActions.Size = New System.Drawing.Size(257, 23)
        Me.chk_PortalActions.TabIndex = 65
        Me.chk_PortalActions.Text = "chk_PortalActions"
        Me.chk_PortalActions.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_PortalActions.UseVisualStyleBackColor = True
        '
        'etq_NdC_Parameters
        '
        Me.etq_NdC_Parameters.AutoSize = True
        Me.etq_NdC_Parameters.Location = New System.Drawing.Point(9, 13)
        Me.etq_NdC_Parameters.Name = "etq_NdC_Parameters"
        Me.etq_NdC_Parameters.Size = New System.Drawing.Size(108, 13)
        Me.etq_NdC_Parameters.TabIndex = 64
        Me.etq_NdC_Parameters.Text = "etq_NdC_Parameters"
        '
        'chk_Parameters
        '
        Me.chk_Parameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_Parameters.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Parameters.Location = New System.Drawing.Point(12, 41)
        Me.chk_Parameters.Name = "chk_Parameters"
        Me.chk_Parameters.Size = New System.Drawing.Size(0, 21)
        Me.chk_Parameters.TabIndex = 63
        Me.chk_Parameters.Text = "chk_Parameters"
        Me.chk_Parameters.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chk_Parameters.UseVisualStyleBackColor = True
        '
        'Pan_Facade
        '
        Me.Pan_Facade.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Pan_Facade.Controls.Add(Me.Panel2)
        Me.Pan_Facade.Controls.Add(Me.Pan_LongPanN)
        Me.Pan_Facade.Controls.Add(Me.Pan_LongPan1)
        Me.Pan_Facade.Controls.Add(Me.Pan_GableX)
        Me.Pan_Facade.Controls.Add(Me.Panel1)
        Me.Pan_Facade.Controls.Add(Me.pan_GableA)
        Me.Pan_Facade.Controls.Add(Me.Pan_Labels)
        Me.Pan_Facade.Location = New System.Drawing.Point(486, 31)
        Me.Pan_Facade.Name = "Pan_Facade"
        Me.Pan_Facade.Size = New System.Drawing.Size(546, 298)
        Me.Pan_Facade.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(190, 193)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(291, 29)
        Me.Panel2.TabIndex = 59
        '
        'Pan_LongPanN
        '
        Me.Pan_LongPanN.Controls.Add(Me.etq_LongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_CDirLongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_OrographyLongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_CoefTurbulenceLongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.cmb_CategorieLongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_Z0LongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_ZMinLongPanN)
        Me.Pan_LongPanN.Controls.Add(Me.txt_KRLongPanN)
        Me.Pan_LongPanN.Location = New System.Drawing.Point(409, 6)
        Me.Pan_LongPanN.Name = "Pan_LongPanN"
        Me.Pan_LongPanN.Size = New System.Drawing.Size(72, 184)
        Me.Pan_LongPanN.TabIndex = 56
        '
        'etq_LongPanN
        '
        Me.etq_LongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_LongPanN.Location = New System.Drawing.Point(3, 8)
        Me.etq_LongPanN.Name = "etq_LongPanN"
        Me.etq_LongPanN.Size = New System.Drawing.Size(66, 17)
        Me.etq_LongPanN.TabIndex = 50
        Me.etq_LongPanN.Text = "LongPanNNN"
        Me.etq_LongPanN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_CDirLongPanN
        '
        Me.txt_CDirLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CDirLongPanN.Location = New System.Drawing.Point(3, 31)
        Me.txt_CDirLongPanN.Name = "txt_CDirLongPanN"
        Me.txt_CDirLongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_CDirLongPanN.TabIndex = 4
        Me.txt_CDirLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyLongPanN
        '
        Me.txt_OrographyLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_OrographyLongPanN.Location = New System.Drawing.Point(3, 52)
        Me.txt_OrographyLongPanN.Name = "txt_OrographyLongPanN"
        Me.txt_OrographyLongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_OrographyLongPanN.TabIndex = 37
        Me.txt_OrographyLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulenceLongPanN
        '
        Me.txt_CoefTurbulenceLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefTurbulenceLongPanN.Location = New System.Drawing.Point(4, 161)
        Me.txt_CoefTurbulenceLongPanN.Name = "txt_CoefTurbulenceLongPanN"
        Me.txt_CoefTurbulenceLongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_CoefTurbulenceLongPanN.TabIndex = 49
        Me.txt_CoefTurbulenceLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CategorieLongPanN
        '
        Me.cmb_CategorieLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_CategorieLongPanN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategorieLongPanN.FormattingEnabled = True
        Me.cmb_CategorieLongPanN.Location = New System.Drawing.Point(3, 73)
        Me.cmb_CategorieLongPanN.Name = "cmb_CategorieLongPanN"
        Me.cmb_CategorieLongPanN.Size = New System.Drawing.Size(65, 21)
        Me.cmb_CategorieLongPanN.TabIndex = 39
        '
        'txt_Z0LongPanN
        '
        Me.txt_Z0LongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Z0LongPanN.Location = New System.Drawing.Point(3, 95)
        Me.txt_Z0LongPanN.Name = "txt_Z0LongPanN"
        Me.txt_Z0LongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_Z0LongPanN.TabIndex = 41
        Me.txt_Z0LongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinLongPanN
        '
        Me.txt_ZMinLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ZMinLongPanN.Location = New System.Drawing.Point(3, 116)
        Me.txt_ZMinLongPanN.Name = "txt_ZMinLongPanN"
        Me.txt_ZMinLongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_ZMinLongPanN.TabIndex = 42
        Me.txt_ZMinLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_KRLongPanN
        '
        Me.txt_KRLongPanN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_KRLongPanN.Location = New System.Drawing.Point(3, 137)
        Me.txt_KRLongPanN.Name = "txt_KRLongPanN"
        Me.txt_KRLongPanN.Size = New System.Drawing.Size(65, 20)
        Me.txt_KRLongPanN.TabIndex = 43
        Me.txt_KRLongPanN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Pan_LongPan1
        '
        Me.Pan_LongPan1.Controls.Add(Me.etq_LongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_CDirLongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_OrographyLongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_CoefTurbulenceLongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.cmb_CategorieLongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_Z0LongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_ZMinLongPan1)
        Me.Pan_LongPan1.Controls.Add(Me.txt_KRLongPan1)
        Me.Pan_LongPan1.Location = New System.Drawing.Point(336, 6)
        Me.Pan_LongPan1.Name = "Pan_LongPan1"
        Me.Pan_LongPan1.Size = New System.Drawing.Size(72, 184)
        Me.Pan_LongPan1.TabIndex = 55
        '
        'etq_LongPan1
        '
        Me.etq_LongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_LongPan1.Location = New System.Drawing.Point(3, 8)
        Me.etq_LongPan1.Name = "etq_LongPan1"
        Me.etq_LongPan1.Size = New System.Drawing.Size(66, 17)
        Me.etq_LongPan1.TabIndex = 50
        Me.etq_LongPan1.Text = "LongPan1"
        Me.etq_LongPan1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_CDirLongPan1
        '
        Me.txt_CDirLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CDirLongPan1.Location = New System.Drawing.Point(3, 31)
        Me.txt_CDirLongPan1.Name = "txt_CDirLongPan1"
        Me.txt_CDirLongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_CDirLongPan1.TabIndex = 4
        Me.txt_CDirLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyLongPan1
        '
        Me.txt_OrographyLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_OrographyLongPan1.Location = New System.Drawing.Point(3, 52)
        Me.txt_OrographyLongPan1.Name = "txt_OrographyLongPan1"
        Me.txt_OrographyLongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_OrographyLongPan1.TabIndex = 37
        Me.txt_OrographyLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulenceLongPan1
        '
        Me.txt_CoefTurbulenceLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefTurbulenceLongPan1.Location = New System.Drawing.Point(3, 161)
        Me.txt_CoefTurbulenceLongPan1.Name = "txt_CoefTurbulenceLongPan1"
        Me.txt_CoefTurbulenceLongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_CoefTurbulenceLongPan1.TabIndex = 49
        Me.txt_CoefTurbulenceLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CategorieLongPan1
        '
        Me.cmb_CategorieLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_CategorieLongPan1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategorieLongPan1.FormattingEnabled = True
        Me.cmb_CategorieLongPan1.Location = New System.Drawing.Point(3, 73)
        Me.cmb_CategorieLongPan1.Name = "cmb_CategorieLongPan1"
        Me.cmb_CategorieLongPan1.Size = New System.Drawing.Size(65, 21)
        Me.cmb_CategorieLongPan1.TabIndex = 39
        '
        'txt_Z0LongPan1
        '
        Me.txt_Z0LongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Z0LongPan1.Location = New System.Drawing.Point(3, 95)
        Me.txt_Z0LongPan1.Name = "txt_Z0LongPan1"
        Me.txt_Z0LongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_Z0LongPan1.TabIndex = 41
        Me.txt_Z0LongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinLongPan1
        '
        Me.txt_ZMinLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ZMinLongPan1.Location = New System.Drawing.Point(3, 116)
        Me.txt_ZMinLongPan1.Name = "txt_ZMinLongPan1"
        Me.txt_ZMinLongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_ZMinLongPan1.TabIndex = 42
        Me.txt_ZMinLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_KRLongPan1
        '
        Me.txt_KRLongPan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_KRLongPan1.Location = New System.Drawing.Point(3, 137)
        Me.txt_KRLongPan1.Name = "txt_KRLongPan1"
        Me.txt_KRLongPan1.Size = New System.Drawing.Size(65, 20)
        Me.txt_KRLongPan1.TabIndex = 43
        Me.txt_KRLongPan1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Pan_GableX
        '
        Me.Pan_GableX.Controls.Add(Me.etq_GableX)
        Me.Pan_GableX.Controls.Add(Me.txt_CDirPignonX)
        Me.Pan_GableX.Controls.Add(Me.txt_OrographyPignonX)
        Me.Pan_GableX.Controls.Add(Me.txt_CoefTurbulencePignonX)
        Me.Pan_GableX.Controls.Add(Me.cmb_CategoriePignonX)
        Me.Pan_GableX.Controls.Add(Me.txt_Z0PignonX)
        Me.Pan_GableX.Controls.Add(Me.txt_ZMinPignonX)
        Me.Pan_GableX.Controls.Add(Me.txt_KrPignonX)
        Me.Pan_GableX.Location = New System.Drawing.Point(263, 6)
        Me.Pan_GableX.Name = "Pan_GableX"
        Me.Pan_GableX.Size = New System.Drawing.Size(72, 184)
        Me.Pan_GableX.TabIndex = 54
        '
        'etq_GableX
        '
        Me.etq_GableX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_GableX.Location = New System.Drawing.Point(3, 8)
        Me.etq_GableX.Name = "etq_GableX"
        Me.etq_GableX.Size = New System.Drawing.Size(66, 17)
        Me.etq_GableX.TabIndex = 50
        Me.etq_GableX.Text = "Gable X"
        Me.etq_GableX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_CDirPignonX
        '
        Me.txt_CDirPignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CDirPignonX.Location = New System.Drawing.Point(3, 31)
        Me.txt_CDirPignonX.Name = "txt_CDirPignonX"
        Me.txt_CDirPignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_CDirPignonX.TabIndex = 4
        Me.txt_CDirPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyPignonX
        '
        Me.txt_OrographyPignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_OrographyPignonX.Location = New System.Drawing.Point(3, 52)
        Me.txt_OrographyPignonX.Name = "txt_OrographyPignonX"
        Me.txt_OrographyPignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_OrographyPignonX.TabIndex = 37
        Me.txt_OrographyPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulencePignonX
        '
        Me.txt_CoefTurbulencePignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefTurbulencePignonX.Location = New System.Drawing.Point(3, 161)
        Me.txt_CoefTurbulencePignonX.Name = "txt_CoefTurbulencePignonX"
        Me.txt_CoefTurbulencePignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_CoefTurbulencePignonX.TabIndex = 49
        Me.txt_CoefTurbulencePignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CategoriePignonX
        '
        Me.cmb_CategoriePignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_CategoriePignonX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategoriePignonX.FormattingEnabled = True
        Me.cmb_CategoriePignonX.Location = New System.Drawing.Point(3, 73)
        Me.cmb_CategoriePignonX.Name = "cmb_CategoriePignonX"
        Me.cmb_CategoriePignonX.Size = New System.Drawing.Size(65, 21)
        Me.cmb_CategoriePignonX.TabIndex = 39
        '
        'txt_Z0PignonX
        '
        Me.txt_Z0PignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Z0PignonX.Location = New System.Drawing.Point(3, 95)
        Me.txt_Z0PignonX.Name = "txt_Z0PignonX"
        Me.txt_Z0PignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_Z0PignonX.TabIndex = 41
        Me.txt_Z0PignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinPignonX
        '
        Me.txt_ZMinPignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ZMinPignonX.Location = New System.Drawing.Point(3, 116)
        Me.txt_ZMinPignonX.Name = "txt_ZMinPignonX"
        Me.txt_ZMinPignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_ZMinPignonX.TabIndex = 42
        Me.txt_ZMinPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_KrPignonX
        '
        Me.txt_KrPignonX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_KrPignonX.Location = New System.Drawing.Point(3, 137)
        Me.txt_KrPignonX.Name = "txt_KrPignonX"
        Me.txt_KrPignonX.Size = New System.Drawing.Size(65, 20)
        Me.txt_KrPignonX.TabIndex = 43
        Me.txt_KrPignonX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.img_SymbKL)
        Me.Panel1.Controls.Add(Me.img_SymbDirection)
        Me.Panel1.Controls.Add(Me.img_SymbOrography)
        Me.Panel1.Controls.Add(Me.img_SymbZ0)
        Me.Panel1.Controls.Add(Me.img_SymbKr)
        Me.Panel1.Controls.Add(Me.img_SymbZMin)
        Me.Panel1.Location = New System.Drawing.Point(147, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(40, 216)
        Me.Panel1.TabIndex = 53
        '
        'img_SymbKL
        '
        Me.img_SymbKL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbKL.Location = New System.Drawing.Point(3, 161)
        Me.img_SymbKL.Name = "img_SymbKL"
        Me.img_SymbKL.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbKL.TabIndex = 49
        Me.img_SymbKL.TabStop = False
        '
        'img_SymbDirection
        '
        Me.img_SymbDirection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbDirection.Location = New System.Drawing.Point(2, 30)
        Me.img_SymbDirection.Name = "img_SymbDirection"
        Me.img_SymbDirection.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbDirection.TabIndex = 45
        Me.img_SymbDirection.TabStop = False
        '
        'img_SymbOrography
        '
        Me.img_SymbOrography.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbOrography.Location = New System.Drawing.Point(2, 52)
        Me.img_SymbOrography.Name = "img_SymbOrography"
        Me.img_SymbOrography.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbOrography.TabIndex = 44
        Me.img_SymbOrography.TabStop = False
        '
        'img_SymbZ0
        '
        Me.img_SymbZ0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbZ0.Location = New System.Drawing.Point(2, 95)
        Me.img_SymbZ0.Name = "img_SymbZ0"
        Me.img_SymbZ0.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbZ0.TabIndex = 46
        Me.img_SymbZ0.TabStop = False
        '
        'img_SymbKr
        '
        Me.img_SymbKr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbKr.Location = New System.Drawing.Point(2, 137)
        Me.img_SymbKr.Name = "img_SymbKr"
        Me.img_SymbKr.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbKr.TabIndex = 48
        Me.img_SymbKr.TabStop = False
        '
        'img_SymbZMin
        '
        Me.img_SymbZMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_SymbZMin.Location = New System.Drawing.Point(2, 116)
        Me.img_SymbZMin.Name = "img_SymbZMin"
        Me.img_SymbZMin.Size = New System.Drawing.Size(35, 20)
        Me.img_SymbZMin.TabIndex = 47
        Me.img_SymbZMin.TabStop = False
        '
        'pan_GableA
        '
        Me.pan_GableA.Controls.Add(Me.etq_GableA)
        Me.pan_GableA.Controls.Add(Me.txt_CDirPignonA)
        Me.pan_GableA.Controls.Add(Me.txt_OrographyPignonA)
        Me.pan_GableA.Controls.Add(Me.txt_CoefTurbulencePignonA)
        Me.pan_GableA.Controls.Add(Me.cmb_CategoriePignonA)
        Me.pan_GableA.Controls.Add(Me.txt_Z0PignonA)
        Me.pan_GableA.Controls.Add(Me.txt_ZMinPignonA)
        Me.pan_GableA.Controls.Add(Me.txt_kRPignonA)
        Me.pan_GableA.Location = New System.Drawing.Point(190, 6)
        Me.pan_GableA.Name = "pan_GableA"
        Me.pan_GableA.Size = New System.Drawing.Size(72, 184)
        Me.pan_GableA.TabIndex = 52
        '
        'etq_GableA
        '
        Me.etq_GableA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_GableA.Location = New System.Drawing.Point(3, 8)
        Me.etq_GableA.Name = "etq_GableA"
        Me.etq_GableA.Size = New System.Drawing.Size(66, 17)
        Me.etq_GableA.TabIndex = 50
        Me.etq_GableA.Text = "Gable A"
        Me.etq_GableA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_CDirPignonA
        '
        Me.txt_CDirPignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CDirPignonA.Location = New System.Drawing.Point(3, 31)
        Me.txt_CDirPignonA.Name = "txt_CDirPignonA"
        Me.txt_CDirPignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_CDirPignonA.TabIndex = 4
        Me.txt_CDirPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OrographyPignonA
        '
        Me.txt_OrographyPignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_OrographyPignonA.Location = New System.Drawing.Point(3, 52)
        Me.txt_OrographyPignonA.Name = "txt_OrographyPignonA"
        Me.txt_OrographyPignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_OrographyPignonA.TabIndex = 37
        Me.txt_OrographyPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_CoefTurbulencePignonA
        '
        Me.txt_CoefTurbulencePignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_CoefTurbulencePignonA.Location = New System.Drawing.Point(3, 161)
        Me.txt_CoefTurbulencePignonA.Name = "txt_CoefTurbulencePignonA"
        Me.txt_CoefTurbulencePignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_CoefTurbulencePignonA.TabIndex = 49
        Me.txt_CoefTurbulencePignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmb_CategoriePignonA
        '
        Me.cmb_CategoriePignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_CategoriePignonA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_CategoriePignonA.FormattingEnabled = True
        Me.cmb_CategoriePignonA.Location = New System.Drawing.Point(3, 73)
        Me.cmb_CategoriePignonA.Name = "cmb_CategoriePignonA"
        Me.cmb_CategoriePignonA.Size = New System.Drawing.Size(65, 21)
        Me.cmb_CategoriePignonA.TabIndex = 39
        '
        'txt_Z0PignonA
        '
        Me.txt_Z0PignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Z0PignonA.Location = New System.Drawing.Point(3, 95)
        Me.txt_Z0PignonA.Name = "txt_Z0PignonA"
        Me.txt_Z0PignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_Z0PignonA.TabIndex = 41
        Me.txt_Z0PignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ZMinPignonA
        '
        Me.txt_ZMinPignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ZMinPignonA.Location = New System.Drawing.Point(3, 116)
        Me.txt_ZMinPignonA.Name = "txt_ZMinPignonA"
        Me.txt_ZMinPignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_ZMinPignonA.TabIndex = 42
        Me.txt_ZMinPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_kRPignonA
        '
        Me.txt_kRPignonA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_kRPignonA.Location = New System.Drawing.Point(3, 137)
        Me.txt_kRPignonA.Name = "txt_kRPignonA"
        Me.txt_kRPignonA.Size = New System.Drawing.Size(65, 20)
        Me.txt_kRPignonA.TabIndex = 43
        Me.txt_kRPignonA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Pan_Labels
        '
        Me.Pan_Labels.Controls.Add(Me.etq_CoefDirection)
        Me.Pan_Labels.Controls.Add(Me.etq_Turbulence)
        Me.Pan_Labels.Controls.Add(Me.etq_Orography)
        Me.Pan_Labels.Controls.Add(Me.etq_CategorieTerrain)
        Me.Pan_Labels.Location = New System.Drawing.Point(6, 6)
        Me.Pan_Labels.Name = "Pan_Labels"
        Me.Pan_Labels.Size = New System.Drawing.Size(138, 216)
        Me.Pan_Labels.TabIndex = 51
        '
        'etq_CoefDirection
        '
        Me.etq_CoefDirection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_CoefDirection.Location = New System.Drawing.Point(3, 31)
        Me.etq_CoefDirection.Name = "etq_CoefDirection"
        Me.etq_CoefDirection.Size = New System.Drawing.Size(132, 19)
        Me.etq_CoefDirection.TabIndex = 7
        Me.etq_CoefDirection.Text = "etq_CoefDirection"
        Me.etq_CoefDirection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_Turbulence
        '
        Me.etq_Turbulence.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_Turbulence.Location = New System.Drawing.Point(3, 161)
        Me.etq_Turbulence.Name = "etq_Turbulence"
        Me.etq_Turbulence.Size = New System.Drawing.Size(132, 19)
        Me.etq_Turbulence.TabIndex = 50
        Me.etq_Turbulence.Text = "etq_Turbulence"
        Me.etq_Turbulence.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_Orography
        '
        Me.etq_Orography.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_Orography.Location = New System.Drawing.Point(3, 54)
        Me.etq_Orography.Name = "etq_Orography"
        Me.etq_Orography.Size = New System.Drawing.Size(132, 19)
        Me.etq_Orography.TabIndex = 38
        Me.etq_Orography.Text = "etq_Orography"
        Me.etq_Orography.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'etq_CategorieTerrain
        '
        Me.etq_CategorieTerrain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.etq_CategorieTerrain.Location = New System.Drawing.Point(3, 75)
        Me.etq_CategorieTerrain.Name = "etq_CategorieTerrain"
        Me.etq_CategorieTerrain.Size = New System.Drawing.Size(132, 19)
        Me.etq_CategorieTerrain.TabIndex = 40
        Me.etq_CategorieTerrain.Text = "etq_CategorieTerrain"
        Me.etq_CategorieTerrain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_General
        '
        Me.Pan_General.BackColor = System.Drawing.Color.DarkSalmon
        Me.Pan_General.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_General.Controls.Add(Me.lbl_DirectionTrans_Unit)
        Me.Pan_General.Controls.Add(Me.txt_FrequenceTrans)
        Me.Pan_General.Controls.Add(Me.lbl_DirectionTrans)
        Me.Pan_General.Controls.Add(Me.lbl_Frequence)
        Me.Pan_General.Controls.Add(Me.opt_ReductionCorrelation)
        Me.Pan_General.Controls.Add(Me.lbl_DirectionLong_Unit)
        Me.Pan_General.Controls.Add(Me.Pan_OrientationFrenchNA)
        Me.Pan_General.Controls.Add(Me.txt_FrequenceLong)
        Me.Pan_General.Controls.Add(Me.lbl_DirectionLong)
        Me.Pan_General.Controls.Add(Me.Pan_CoefSaison)
        Me.Pan_General.Controls.Add(Me.Pan_RegionVent)
        Me.Pan_General.Controls.Add(Me.Pan_VitesseBase)
        Me.Pan_General.Controls.Add(Me.rbtn_ValeursParDefaut)
        Me.Pan_General.Controls.Add(Me.rbtn_ValeursSaisies)
        Me.Pan_General.Location = New System.Drawing.Point(3, 3)
        Me.Pan_General.Name = "Pan_General"
        Me.Pan_General.Size = New System.Drawing.Size(465, 323)
        Me.Pan_General.TabIndex = 0
        '
        'lbl_DirectionTrans_Unit
        '
        Me.lbl_DirectionTrans_Unit.AutoSize = True
        Me.lbl_DirectionTrans_Unit.Location = New System.Drawing.Point(409, 296)
        Me.lbl_DirectionTrans_Unit.Name = "lbl_DirectionTrans_Unit"
        Me.lbl_DirectionTrans_Unit.Size = New System.Drawing.Size(20, 13)
        Me.lbl_DirectionTrans_Unit.TabIndex = 15
        Me.lbl_DirectionTrans_Unit.Text = "Hz"
        '
        'txt_FrequenceTrans
        '
        Me.txt_FrequenceTrans.Location = New System.Drawing.Point(344, 293)
        Me.txt_FrequenceTrans.Name = "txt_FrequenceTrans"
        Me.txt_FrequenceTrans.Size = New System.Drawing.Size(59, 20)
        Me.txt_FrequenceTrans.TabIndex = 9
        '
        'lbl_DirectionTrans
        '
        Me.lbl_DirectionTrans.Location = New System.Drawing.Point(8, 294)
        Me.lbl_DirectionTrans.Name = "lbl_DirectionTrans"
        Me.lbl_DirectionTrans.Size = New System.Drawing.Size(308, 19)
        Me.lbl_DirectionTrans.TabIndex = 13
        Me.lbl_DirectionTrans.Text = "lbl_DirectionTrans"
        Me.lbl_DirectionTrans.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_Frequence
        '
        Me.lbl_Frequence.Location = New System.Drawing.Point(8, 221)
        Me.lbl_Frequence.Name = "lbl_Frequence"
        Me.lbl_Frequence.Size = New System.Drawing.Size(308, 19)
        Me.lbl_Frequence.TabIndex = 15
        Me.lbl_Frequence.Text = "lbl_Frequence"
        Me.lbl_Frequence.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'opt_ReductionCorrelation
        '
        Me.opt_ReductionCorrelation.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.opt_ReductionCorrelation.Location = New System.Drawing.Point(5, 180)
        Me.opt_ReductionCorrelation.Name = "opt_ReductionCorrelation"
        Me.opt_ReductionCorrelation.Size = New System.Drawing.Size(353, 35)
        Me.opt_ReductionCorrelation.TabIndex = 5
        Me.opt_ReductionCorrelation.Text = "opt_ReductionCorrelation"
        Me.opt_ReductionCorrelation.UseVisualStyleBackColor = True
        '
        'lbl_DirectionLong_Unit
        '
        Me.lbl_DirectionLong_Unit.AutoSize = True
        Me.lbl_DirectionLong_Unit.Location = New System.Drawing.Point(409, 270)
        Me.lbl_DirectionLong_Unit.Name = "lbl_DirectionLong_Unit"
        Me.lbl_DirectionLong_Unit.Size = New System.Drawing.Size(20, 13)
        Me.lbl_DirectionLong_Unit.TabIndex = 12
        Me.lbl_DirectionLong_Unit.Text = "Hz"
        '
        'Pan_OrientationFrenchNA
        '
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.opt_CdirEgal1)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.img_SymbOrientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_UnitOrientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.cmb_ZoneCoefDir)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_ZoneCoefDir)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.txt_Orientation)
        Me.Pan_OrientationFrenchNA.Controls.Add(Me.etq_Orientation)
        Me.Pan_OrientationFrenchNA.Location = New System.Drawing.Point(3, 101)
        Me.Pan_OrientationFrenchNA.Name = "Pan_OrientationFrenchNA"
        Me.Pan_OrientationFrenchNA.Size = New System.Drawing.Size(486, 74)
        Me.Pan_OrientationFrenchNA.TabIndex = 13
        '
        'opt_CdirEgal1
        '
        Me.opt_CdirEgal1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.opt_CdirEgal1.Location = New System.Drawing.Point(2, 46)
        Me.opt_CdirEgal1.Name = "opt_CdirEgal1"
        Me.opt_CdirEgal1.Size = New System.Drawing.Size(353, 28)
        Me.opt_CdirEgal1.TabIndex = 4
        Me.opt_CdirEgal1.Text = "opt_CdirEgal1"
        Me.opt_CdirEgal1.UseVisualStyleBackColor = True
        '
        'img_SymbOrientation
        '
        Me.img_SymbOrientation.Location = New System.Drawing.Point(271, 0)
        Me.img_SymbOrientation.Name = "img_SymbOrientation"
        Me.img_SymbOrientation.Size = New System.Drawing.Size(65, 20)
        Me.img_SymbOrientation.TabIndex = 47
        Me.img_SymbOrientation.TabStop = False
        '
        'etq_UnitOrientation
        '
        Me.etq_UnitOrientation.AutoSize = True
        Me.etq_UnitOrientation.Location = New System.Drawing.Point(406, 3)
        Me.etq_UnitOrientation.Name = "etq_UnitOrientation"
        Me.etq_UnitOrientation.Size = New System.Drawing.Size(11, 13)
        Me.etq_UnitOrientation.TabIndex = 9
        Me.etq_UnitOrientation.Text = "°"
        '
        'cmb_ZoneCoefDir
        '
        Me.cmb_ZoneCoefDir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ZoneCoefDir.FormattingEnabled = True
        Me.cmb_ZoneCoefDir.Location = New System.Drawing.Point(306, 24)
        Me.cmb_ZoneCoefDir.Name = "cmb_ZoneCoefDir"
        Me.cmb_ZoneCoefDir.Size = New System.Drawing.Size(111, 21)
        Me.cmb_ZoneCoefDir.TabIndex = 3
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
        Me.txt_Orientation.Location = New System.Drawing.Point(341, 0)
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
        'txt_FrequenceLong
        '
        Me.txt_FrequenceLong.Location = New System.Drawing.Point(344, 267)
        Me.txt_FrequenceLong.Name = "txt_FrequenceLong"
        Me.txt_FrequenceLong.Size = New System.Drawing.Size(59, 20)
        Me.txt_FrequenceLong.TabIndex = 8
        '
        'lbl_DirectionLong
        '
        Me.lbl_DirectionLong.Location = New System.Drawing.Point(8, 268)
        Me.lbl_DirectionLong.Name = "lbl_DirectionLong"
        Me.lbl_DirectionLong.Size = New System.Drawing.Size(308, 19)
        Me.lbl_DirectionLong.TabIndex = 10
        Me.lbl_DirectionLong.Text = "lbl_DirectionLong"
        Me.lbl_DirectionLong.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pan_CoefSaison
        '
        Me.Pan_CoefSaison.Controls.Add(Me.img_SymbCSeason)
        Me.Pan_CoefSaison.Controls.Add(Me.txt_CoefSaison)
        Me.Pan_CoefSaison.Controls.Add(Me.etq_CoefSaison)
        Me.Pan_CoefSaison.Location = New System.Drawing.Point(3, 70)
        Me.Pan_CoefSaison.Name = "Pan_CoefSaison"
        Me.Pan_CoefSaison.Size = New System.Drawing.Size(486, 25)
        Me.Pan_CoefSaison.TabIndex = 12
        '
        'img_SymbCSeason
        '
        Me.img_SymbCSeason.Location = New System.Drawing.Point(271, 0)
        Me.img_SymbCSeason.Name = "img_SymbCSeason"
        Me.img_SymbCSeason.Size = New System.Drawing.Size(65, 20)
        Me.img_SymbCSeason.TabIndex = 48
        Me.img_SymbCSeason.TabStop = False
        '
        'txt_CoefSaison
        '
        Me.txt_CoefSaison.Location = New System.Drawing.Point(341, 0)
        Me.txt_CoefSaison.Name = "txt_CoefSaison"
        Me.txt_CoefSaison.Size = New System.Drawing.Size(59, 20)
        Me.txt_CoefSaison.TabIndex = 2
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
        'Pan_RegionVent
        '
        Me.Pan_RegionVent.Controls.Add(Me.cmb_RegionVent)
        Me.Pan_RegionVent.Controls.Add(Me.etq_RegionVent)
        Me.Pan_RegionVent.Location = New System.Drawing.Point(3, 10)
        Me.Pan_RegionVent.Name = "Pan_RegionVent"
        Me.Pan_RegionVent.Size = New System.Drawing.Size(486, 25)
        Me.Pan_RegionVent.TabIndex = 11
        '
        'cmb_RegionVent
        '
        Me.cmb_RegionVent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_RegionVent.FormattingEnabled = True
        Me.cmb_RegionVent.Location = New System.Drawing.Point(306, 0)
        Me.cmb_RegionVent.Name = "cmb_RegionVent"
        Me.cmb_RegionVent.Size = New System.Drawing.Size(111, 21)
        Me.cmb_RegionVent.TabIndex = 0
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
        Me.Pan_VitesseBase.Controls.Add(Me.img_SymbVitesseBase)
        Me.Pan_VitesseBase.Controls.Add(Me.txt_BaseVitesseVent)
        Me.Pan_VitesseBase.Controls.Add(Me.etq_UnitBaseVitesseVent)
        Me.Pan_VitesseBase.Controls.Add(Me.etq_BaseVitesseVent)
        Me.Pan_VitesseBase.Location = New System.Drawing.Point(3, 41)
        Me.Pan_VitesseBase.Name = "Pan_VitesseBase"
        Me.Pan_VitesseBase.Size = New System.Drawing.Size(486, 25)
        Me.Pan_VitesseBase.TabIndex = 10
        '
        'img_SymbVitesseBase
        '
        Me.img_SymbVitesseBase.Location = New System.Drawing.Point(298, 0)
        Me.img_SymbVitesseBase.Name = "img_SymbVitesseBase"
        Me.img_SymbVitesseBase.Size = New System.Drawing.Size(38, 20)
        Me.img_SymbVitesseBase.TabIndex = 46
        Me.img_SymbVitesseBase.TabStop = False
        '
        'txt_BaseVitesseVent
        '
        Me.txt_BaseVitesseVent.Location = New System.Drawing.Point(341, 0)
        Me.txt_BaseVitesseVent.Name = "txt_BaseVitesseVent"
        Me.txt_BaseVitesseVent.Size = New System.Drawing.Size(59, 20)
        Me.txt_BaseVitesseVent.TabIndex = 1
        '
        'etq_UnitBaseVitesseVent
        '
        Me.etq_UnitBaseVitesseVent.AutoSize = True
        Me.etq_UnitBaseVitesseVent.Location = New System.Drawing.Point(406, 3)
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
        'rbtn_ValeursParDefaut
        '
        Me.rbtn_ValeursParDefaut.AutoSize = True
        Me.rbtn_ValeursParDefaut.Checked = True
        Me.rbtn_ValeursParDefaut.Location = New System.Drawing.Point(344, 221)
        Me.rbtn_ValeursParDefaut.Name = "rbtn_ValeursParDefaut"
        Me.rbtn_ValeursParDefaut.Size = New System.Drawing.Size(132, 17)
        Me.rbtn_ValeursParDefaut.TabIndex = 6
        Me.rbtn_ValeursParDefaut.TabStop = True
        Me.rbtn_ValeursParDefaut.Text = "rbtn_ValeursParDefaut"
        Me.rbtn_ValeursParDefaut.UseVisualStyleBackColor = True
        '
        'rbtn_ValeursSaisies
        '
        Me.rbtn_ValeursSaisies.AutoSize = True
        Me.rbtn_ValeursSaisies.Location = New System.Drawing.Point(344, 244)
        Me.rbtn_ValeursSaisies.Name = "rbtn_ValeursSaisies"
        Me.rbtn_ValeursSaisies.Size = New System.Drawing.Size(117, 17)
        Me.rbtn_ValeursSaisies.TabIndex = 7
        Me.rbtn_ValeursSaisies.Text = "rbtn_ValeursSaisies"
        Me.rbtn_ValeursSaisies.UseVisualStyleBackColor = True
        '
        'Btn_GeneralN
        '
        Me.Btn_GeneralN.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Btn_GeneralN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_GeneralN.Location = New System.Drawing.Point(12, 12)
        Me.Btn_GeneralN.Name = "Btn_GeneralN"
        Me.Btn_GeneralN.Size = New System.Drawing.Size(125, 28)
        Me.Btn_GeneralN.TabIndex = 63
        Me.Btn_GeneralN.Text = "Btn_GeneralN"
        Me.Btn_GeneralN.UseVisualStyleBackColor = True
        '
        'Btn_PignonA
        '
        Me.Btn_PignonA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_PignonA.Location = New System.Drawing.Point(136, 12)
        Me.Btn_PignonA.Name = "Btn_PignonA"
        Me.Btn_PignonA.Size = New System.Drawing.Size(125, 28)
        Me.Btn_PignonA.TabIndex = 64
        Me.Btn_PignonA.Text = "Btn_PignonA"
        Me.Btn_PignonA.UseVisualStyleBackColor = True
        '
        'Btn_NdC
        '
        Me.Btn_NdC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_NdC.Location = New System.Drawing.Point(260, 12)
        Me.Btn_NdC.Name = "Btn_NdC"
        Me.Btn_NdC.Size = New System.Drawing.Size(125, 28)
        Me.Btn_NdC.TabIndex = 65
        Me.Btn_NdC.Text = "Btn_NdC"
        Me.Btn_NdC.UseVisualStyleBackColor = True
        '
        'btn_Edit
        '
        Me.btn_Edit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Edit.Location = New System.Drawing.Point(12, 379)
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.Size = New System.Drawing.Size(187, 23)
        Me.btn_Edit.TabIndex = 66
        Me.btn_Edit.Text = "btn_Edit"
        Me.btn_Edit.UseVisualStyleBackColor = True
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
        'Err_CTurbPignonX
        '
        Me.Err_CTurbPignonX.ContainerControl = Me
        '
        'Err_CTurbPignonA
        '
        Me.Err_CTurbPignonA.ContainerControl = Me
        '
        'Err_CTurbLongPanN
        '
        Me.Err_CTurbLongPanN.ContainerControl = Me
        '
        'Err_CTurbLongPan1
        '
        Me.Err_CTurbLongPan1.ContainerControl = Me
        '
        'Err_CDirPignonX
        '
        Me.Err_CDirPignonX.ContainerControl = Me
        '
        'Err_CDirPignonA
        '
        Me.Err_CDirPignonA.ContainerControl = Me
        '
        'Err_CDirLongPanN
        '
        Me.Err_CDirLongPanN.ContainerControl = Me
        '
        'Err_Frequence
        '
        Me.Err_Frequence.ContainerControl = Me
        '
        'Frm_MeteoVentNewGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 414)
        Me.Controls.Add(Me.btn_Edit)
        Me.Controls.Add(Me.Btn_NdC)
        Me.Controls.Add(Me.Btn_PignonA)
        Me.Controls.Add(Me.Btn_GeneralN)
        Me.Controls.Add(Me.Pan_Main)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Vent.SetHelpKeyword(Me, "0025")
        Me.hlp_Vent.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_MeteoVentNewGeneral"
        Me.hlp_Vent.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_MeteoVentNewGeneral"
        Me.Pan_Main.ResumeLayout(False)
        Me.Pan_NdC.ResumeLayout(False)
        Me.Pan_NdC.PerformLayout()
        Me.Pan_Facade.ResumeLayout(False)
        Me.Pan_LongPanN.ResumeLayout(False)
        Me.Pan_LongPanN.PerformLayout()
        Me.Pan_LongPan1.ResumeLayout(False)
        Me.Pan_LongPan1.PerformLayout()
        Me.Pan_GableX.ResumeLayout(False)
        Me.Pan_GableX.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.img_SymbKL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_SymbDirection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_SymbOrography, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_SymbZ0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_SymbKr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.img_SymbZMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan_GableA.ResumeLayout(False)
        Me.pan_GableA.PerformLayout()
        Me.Pan_Labels.ResumeLayout(False)
        Me.Pan_General.ResumeLayout(False)
        Me.Pan_General.PerformLayout()
        Me.Pan_OrientationFrenchNA.ResumeLayout(False)
        Me.Pan_OrientationFrenchNA.PerformLayout()
        CType(Me.img_SymbOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_CoefSaison.ResumeLayout(False)
        Me.Pan_CoefSaison.PerformLayout()
        CType(Me.img_SymbCSeason, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_RegionVent.ResumeLayout(False)
        Me.Pan_VitesseBase.ResumeLayout(False)
        Me.Pan_VitesseBase.PerformLayout()
        CType(Me.img_SymbVitesseBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CSeason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroLongpan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_COroPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_Orientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirLongPan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CTurbLongPan1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirPignonX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirPignonA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_CDirLongPanN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Err_Frequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
