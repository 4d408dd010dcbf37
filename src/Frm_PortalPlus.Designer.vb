Partial Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Forms
    'Elle peut être modifiée à l'aide du Concepteur Windows Forms.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_PortalPlus))
        Me.BarreMenuMain = New System.Windows.Forms.MenuStrip
        Me.cmnu_Main = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_Standard = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnu_Graphic = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnu_Status = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_New = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurNew = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_Open = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurOpen = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_DefaultFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurClose = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_RecentFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurRecentFiles = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_CopyImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_PageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_PrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurPrint = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_ExportPEP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_ExportNDC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_File_SeparateurExport = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_File_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_View = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_View_View3D = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_View_ViewX = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_View_ViewY = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Toolbars = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Toolbars_Standard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Toolbars_Graphic = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Toolbars_Status = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Zoom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Zoom_ZoomIn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Zoom_ZoomOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Zoom_ZoomAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Layers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_References = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_FE = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Dimensions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Sections = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_SteelGrade = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Supports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_LateralRestraints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Loads = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Results = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_Type = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_Case = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_Case_Case = New System.Windows.Forms.ToolStripComboBox
        Me.mnu_Results_Analysis = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_Analysis_Analysis = New System.Windows.Forms.ToolStripComboBox
        Me.mnu_Results_Imperfection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_Imperfection_Imperfection = New System.Windows.Forms.ToolStripComboBox
        Me.mnu_Results_DeformedShape = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_N = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_V = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_M = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Results_ShowValues = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_Criteria = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_ElementsID = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_View_Display_NodesID = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_References = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_Geometry = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_Opennings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_SeparateurGeometry = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Building_AllFrames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_PortalFrames = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_CloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_SeparateurPortalFrames = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Building_Parameters = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_SeparateurParameters = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Building_Wind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_Snow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Building_Earthquake = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurClose = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_FloorBeam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurFloorBeam = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_Sections = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurSections = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_Hauches = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SupportsandConnections = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_LateralRestraints = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurSupports = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_Loads = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_LoadCases = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_Combinations = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurCombinations = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_Calculation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Frame_SeparateurCalculattion = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Frame_CalculationSheet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Options = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Options_Parameters = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Options_SeparateurParameters = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Options_SheetPerso = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Options_Catalog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Options_SeparateurLimitations = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Options_Configuration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Help_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Help_SeparateurHelp = New System.Windows.Forms.ToolStripSeparator
        Me.mnu_Help_About = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMain = New System.Windows.Forms.ToolStrip
        Me.ToolsMain_Grip = New System.Windows.Forms.ToolStripLabel
        Me.ToolsMain_New = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Open = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Save = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurSave = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_References = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurBatiment = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_DisplayAllFrames = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_PortalFrames = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurPortalFrames = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Geometry = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Opennings = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurOpenings = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Parameters = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurParameters = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Wind = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Snow = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Earthquake = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_FloorBeam = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurFloorBeam = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Sections = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurSections = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Haunches = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Supports = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_LateralRestraints = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurLateralRestraints = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Loads = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_LoadCases = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_Combinations = New System.Windows.Forms.ToolStripButton
        Me.ToolsMain_SeparateurCombinaisons = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_Calculation = New System.Windows.Forms.ToolStripButton
        Me.Toolsmain_SeparateurCalculation = New System.Windows.Forms.ToolStripSeparator
        Me.ToolsMain_CalculationSheet = New System.Windows.Forms.ToolStripButton
        Me.img_Main = New System.Windows.Forms.PictureBox
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusBar_lbl_LogoPriroNor = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_LogoELNEVIK = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_Langue = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_Unit = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_NiveauNDC = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_LengthUnit = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_lbl_ForcesUnit = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_RestraintSize = New System.Windows.Forms.ToolStripStatusLabel
        Me.Split_Main = New System.Windows.Forms.SplitContainer
        Me.Split_Niveau1 = New System.Windows.Forms.SplitContainer
        Me.Split_Niveau2 = New System.Windows.Forms.SplitContainer
        Me.Split_Niveau3 = New System.Windows.Forms.SplitContainer
        Me.tab_PortalPlus_btn_Close = New System.Windows.Forms.Button
        Me.tab_PortalPlus = New System.Windows.Forms.TabControl
        Me.cmnu_tab = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu_tab_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnu_tab_Separator = New System.Windows.Forms.ToolStripSeparator
        Me.cmnu_tab_Close = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnu_tab_CloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tab_Building = New System.Windows.Forms.TabPage
        Me.split_Niveau4 = New System.Windows.Forms.SplitContainer
        Me.panel_Avancement = New System.Windows.Forms.Panel
        Me.split_Avancement = New System.Windows.Forms.SplitContainer
        Me.panelAvancement_btn_Close = New System.Windows.Forms.Button
        Me.lbl_panelAvancement_Text = New System.Windows.Forms.Label
        Me.lbl_panelAvancement_Task = New System.Windows.Forms.Label
        Me.pbar_Avancement = New System.Windows.Forms.ProgressBar
        Me.panel_Criteria = New System.Windows.Forms.Panel
        Me.split_panelCriteria = New System.Windows.Forms.SplitContainer
        Me.panelCriteria_btn_Close = New System.Windows.Forms.Button
        Me.lbl_panelCriteria = New System.Windows.Forms.Label
        Me.grp_panelCriteria_Combination = New System.Windows.Forms.GroupBox
        Me.cmb_panelCriteria_Combination = New System.Windows.Forms.ComboBox
        Me.grp_panelCriteria = New System.Windows.Forms.GroupBox
        Me.lbl_panelCriteria_Criteria = New System.Windows.Forms.Label
        Me.cmb_panelCriteria_Gamma = New System.Windows.Forms.ComboBox
        Me.txt_Fortran_VB = New System.Windows.Forms.TextBox
        Me.txt_TagLTB = New System.Windows.Forms.TextBox
        Me.txt_Tag = New System.Windows.Forms.TextBox
        Me.panel_Layers = New System.Windows.Forms.Panel
        Me.split_panelLayers = New System.Windows.Forms.SplitContainer
        Me.Frm_Layers_btn_Close = New System.Windows.Forms.Button
        Me.lbl_Frm_Layers_Title = New System.Windows.Forms.Label
        Me.grp_Layers = New System.Windows.Forms.GroupBox
        Me.panel_Results = New System.Windows.Forms.Panel
        Me.split_panelResults = New System.Windows.Forms.SplitContainer
        Me.panelResults_btn_Close = New System.Windows.Forms.Button
        Me.lbl_panelResults = New System.Windows.Forms.Label
        Me.grp_panelResults_ModalAnalysis = New System.Windows.Forms.GroupBox
        Me.rtxt_panelResults_Period = New System.Windows.Forms.RichTextBox
        Me.cmb_panelResults_Mode = New System.Windows.Forms.ComboBox
        Me.grp_panelResults_Imperfection = New System.Windows.Forms.GroupBox
        Me.cmb_panelResults_Imperfection = New System.Windows.Forms.ComboBox
        Me.grp_panelResults_Amplify = New System.Windows.Forms.GroupBox
        Me.lstupdown_panelResults_Amplify = New System.Windows.Forms.NumericUpDown
        Me.grp_panelResults_Values = New System.Windows.Forms.GroupBox
        Me.chk_panelResults_ShowValues = New System.Windows.Forms.CheckBox
        Me.chk_panelResults_u = New System.Windows.Forms.CheckBox
        Me.grp_panelResults_Case = New System.Windows.Forms.GroupBox
        Me.rtxt_panelResults_alphacr = New System.Windows.Forms.RichTextBox
        Me.cmb_panelResults_Case = New System.Windows.Forms.ComboBox
        Me.grp_panelResults_Analysis = New System.Windows.Forms.GroupBox
        Me.cmb_panelResults_Analysis = New System.Windows.Forms.ComboBox
        Me.chk_panelResults_M = New System.Windows.Forms.CheckBox
        Me.grp_panelResults_Type = New System.Windows.Forms.GroupBox
        Me.cmb_panelResults_Type = New System.Windows.Forms.ComboBox
        Me.chk_panelResults_N = New System.Windows.Forms.CheckBox
        Me.chk_panelResults_V = New System.Windows.Forms.CheckBox
        Me.Toolbar_Zoom = New System.Windows.Forms.ToolStrip
        Me.Toolbar_Zoom_ZoomIn = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Zoom_ZoomOut = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Zoom_ZoomAll = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Zoom_Separator_ZoomAll = New System.Windows.Forms.ToolStripSeparator
        Me.Toolbar_Zoom_View3D = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Zoom_ViewX = New System.Windows.Forms.ToolStripButton
        Me.Toolbar_Zoom_ViewY = New System.Windows.Forms.ToolStripButton
        Me.VScrollBar_img_Main = New System.Windows.Forms.VScrollBar
        Me.HScrollBar_img_Main = New System.Windows.Forms.HScrollBar
        Me.status_CopyPortalFrame = New System.Windows.Forms.StatusStrip
        Me.Toolbar_Graphique_btnCopy = New System.Windows.Forms.ToolStripDropDownButton
        Me.PortalFrameAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PortalFrameBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Toolbar_Graphique = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Layers = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_References = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_FE = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Dimensions = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Sections = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_SteelGrade = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Supports = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_LateralRestraints = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Loads = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Results = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Critere = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_NodesID = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_ElementsID = New System.Windows.Forms.ToolStripStatusLabel
        Me.Toolbar_Graphique_Expert = New System.Windows.Forms.ToolStripStatusLabel
        Me.cmb_LoadCase = New System.Windows.Forms.ComboBox
        Me.lstupdown_RestraintSize = New System.Windows.Forms.NumericUpDown
        Me.status_Time = New System.Windows.Forms.StatusStrip
        Me.status_lbl_Time = New System.Windows.Forms.ToolStripStatusLabel
        Me.Time = New System.Windows.Forms.Timer(Me.components)
        Me.ImgLst_Drapeaux = New System.Windows.Forms.ImageList(Me.components)
        Me.tip_Main = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDocument_Main = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog_Main = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog_Main = New System.Windows.Forms.PrintPreviewDialog
        Me.PageSetupDialog_Main = New System.Windows.Forms.PageSetupDialog
        Me.chk_NewMeteo = New System.Windows.Forms.CheckBox
        Me.chk_NewOuvertures = New System.Windows.Forms.CheckBox
        Me.hlp_Main = New System.Windows.Forms.HelpProvider
        Me.BarreMenuMain.SuspendLayout()
        Me.cmnu_Main.SuspendLayout()
        Me.ToolsMain.SuspendLayout()
        CType(Me.img_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBar.SuspendLayout()
        Me.Split_Main.Panel1.SuspendLayout()
        Me.Split_Main.Panel2.SuspendLayout()
        Me.Split_Main.SuspendLayout()
        Me.Split_Niveau1.Panel1.SuspendLayout()
        Me.Split_Niveau1.Panel2.SuspendLayout()
        Me.Split_Niveau1.SuspendLayout()
        Me.Split_Niveau2.Panel1.SuspendLayout()
        Me.Split_Niveau2.Panel2.SuspendLayout()
        Me.Split_Niveau2.SuspendLayout()
        Me.Split_Niveau3.Panel1.SuspendLayout()
        Me.Split_Niveau3.Panel2.SuspendLayout()
        Me.Split_Niveau3.SuspendLayout()
        Me.tab_PortalPlus.SuspendLayout()
        Me.cmnu_tab.SuspendLayout()
        Me.split_Niveau4.Panel1.SuspendLayout()
        Me.split_Niveau4.Panel2.SuspendLayout()
        Me.split_Niveau4.SuspendLayout()
        Me.panel_Avancement.SuspendLayout()
        Me.split_Avancement.Panel1.SuspendLayout()
        Me.split_Avancement.Panel2.SuspendLayout()
        Me.split_Avancement.SuspendLayout()
        Me.panel_Criteria.SuspendLayout()
        Me.split_panelCriteria.Panel1.SuspendLayout()
        Me.split_panelCriteria.Panel2.SuspendLayout()
        Me.split_panelCriteria.SuspendLayout()
        Me.grp_panelCriteria_Combination.SuspendLayout()
        Me.grp_panelCriteria.SuspendLayout()
        Me.panel_Layers.SuspendLayout()
        Me.split_panelLayers.Panel1.SuspendLayout()
        Me.split_panelLayers.Panel2.SuspendLayout()
        Me.split_panelLayers.SuspendLayout()
        Me.panel_Results.SuspendLayout()
        Me.split_panelResults.Panel1.SuspendLayout()
        Me.split_panelResults.Panel2.SuspendLayout()
        Me.split_panelResults.SuspendLayout()
        Me.grp_panelResults_ModalAnalysis.SuspendLayout()
        Me.grp_panelResults_Imperfection.SuspendLayout()
        Me.grp_panelResults_Amplify.SuspendLayout()
        CType(Me.lstupdown_panelResults_Amplify, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_panelResults_Values.SuspendLayout()
        Me.grp_panelResults_Case.SuspendLayout()
        Me.grp_panelResults_Analysis.SuspendLayout()
        Me.grp_panelResults_Type.SuspendLayout()
        Me.Toolbar_Zoom.SuspendLayout()
        Me.status_CopyPortalFrame.SuspendLayout()
        Me.Toolbar_Graphique.SuspendLayout()
        CType(Me.lstupdown_RestraintSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.status_Time.SuspendLayout()
        Me.SuspendLayout()
        '
        'BarreMenuMain
        '
        Me.BarreMenuMain.ContextMenuStrip = Me.cmnu_Main
        Me.BarreMenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File, Me.mnu_View, Me.mnu_Building, Me.mnu_Frame, Me.mnu_Options, Me.mnu_Help})
        Me.BarreMenuMain.Location = New System.Drawing.Point(0, 0)
        Me.BarreMenuMain.Name = "BarreMenuMain"
        Me.BarreMenuMain.Size = New System.Drawing.Size(1064, 24)
        Me.BarreMenuMain.TabIndex = 0
        Me.BarreMenuMain.Text = "MenuStrip1"
        '
        'cmnu_Main
        '
        Me.cmnu_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_Standard, Me.cmnu_Graphic, Me.cmnu_Status})
        Me.cmnu_Main.Name = "cmnu_Main"
        Me.cmnu_Main.Size = New System.Drawing.Size(122, 70)
        '
        'cmnu_Standard
        '
        Me.cmnu_Standard.Checked = True
        Me.cmnu_Standard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnu_Standard.Name = "cmnu_Standard"
        Me.cmnu_Standard.Size = New System.Drawing.Size(121, 22)
        Me.cmnu_Standard.Text = "&Standard"
        '
        'cmnu_Graphic
        '
        Me.cmnu_Graphic.Checked = True
        Me.cmnu_Graphic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnu_Graphic.Name = "cmnu_Graphic"
        Me.cmnu_Graphic.Size = New System.Drawing.Size(121, 22)
        Me.cmnu_Graphic.Text = "&Graphic"
        '
        'cmnu_Status
        '
        Me.cmnu_Status.Checked = True
        Me.cmnu_Status.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnu_Status.Name = "cmnu_Status"
        Me.cmnu_Status.Size = New System.Drawing.Size(121, 22)
        Me.cmnu_Status.Text = "Status"
        '
        'mnu_File
        '
        Me.mnu_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_File_New, Me.mnu_File_SeparateurNew, Me.mnu_File_Open, Me.mnu_File_SeparateurOpen, Me.mnu_File_Save, Me.mnu_File_SaveAs, Me.mnu_File_DefaultFile, Me.mnu_File_SeparateurClose, Me.mnu_File_RecentFiles, Me.mnu_File_SeparateurRecentFiles, Me.mnu_File_CopyImage, Me.mnu_File_PageSetup, Me.mnu_File_PrintPreview, Me.mnu_File_Print, Me.mnu_File_SeparateurPrint, Me.mnu_File_ExportPEP, Me.mnu_File_ExportNDC, Me.mnu_File_SeparateurExport, Me.mnu_File_Exit})
        Me.mnu_File.Name = "mnu_File"
        Me.mnu_File.Size = New System.Drawing.Size(37, 20)
        Me.mnu_File.Text = "&File"
        '
        'mnu_File_New
        '
        Me.mnu_File_New.Image = CType(resources.GetObject("mnu_File_New.Image"), System.Drawing.Image)
        Me.mnu_File_New.Name = "mnu_File_New"
        Me.mnu_File_New.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnu_File_New.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_New.Text = "&New"
        '
        'mnu_File_SeparateurNew
        '
        Me.mnu_File_SeparateurNew.Name = "mnu_File_SeparateurNew"
        Me.mnu_File_SeparateurNew.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_Open
        '
        Me.mnu_File_Open.Image = CType(resources.GetObject("mnu_File_Open.Image"), System.Drawing.Image)
        Me.mnu_File_Open.Name = "mnu_File_Open"
        Me.mnu_File_Open.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnu_File_Open.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_Open.Text = "&Open"
        '
        'mnu_File_SeparateurOpen
        '
        Me.mnu_File_SeparateurOpen.Name = "mnu_File_SeparateurOpen"
        Me.mnu_File_SeparateurOpen.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_Save
        '
        Me.mnu_File_Save.Image = CType(resources.GetObject("mnu_File_Save.Image"), System.Drawing.Image)
        Me.mnu_File_Save.Name = "mnu_File_Save"
        Me.mnu_File_Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnu_File_Save.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_Save.Text = "&Save"
        '
        'mnu_File_SaveAs
        '
        Me.mnu_File_SaveAs.Name = "mnu_File_SaveAs"
        Me.mnu_File_SaveAs.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_SaveAs.Text = "Save &As"
        '
        'mnu_File_DefaultFile
        '
        Me.mnu_File_DefaultFile.Name = "mnu_File_DefaultFile"
        Me.mnu_File_DefaultFile.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_DefaultFile.Text = "Save as &default file"
        Me.mnu_File_DefaultFile.Visible = False
        '
        'mnu_File_SeparateurClose
        '
        Me.mnu_File_SeparateurClose.Name = "mnu_File_SeparateurClose"
        Me.mnu_File_SeparateurClose.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_RecentFiles
        '
        Me.mnu_File_RecentFiles.Name = "mnu_File_RecentFiles"
        Me.mnu_File_RecentFiles.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_RecentFiles.Text = "&Recent Files"
        '
        'mnu_File_SeparateurRecentFiles
        '
        Me.mnu_File_SeparateurRecentFiles.Name = "mnu_File_SeparateurRecentFiles"
        Me.mnu_File_SeparateurRecentFiles.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_CopyImage
        '
        Me.mnu_File_CopyImage.Name = "mnu_File_CopyImage"
        Me.mnu_File_CopyImage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnu_File_CopyImage.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_CopyImage.Text = "&Copy Image"
        '
        'mnu_File_PageSetup
        '
        Me.mnu_File_PageSetup.Name = "mnu_File_PageSetup"
        Me.mnu_File_PageSetup.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_PageSetup.Text = "Pag&e Setup"
        '
        'mnu_File_PrintPreview
        '
        Me.mnu_File_PrintPreview.Image = CType(resources.GetObject("mnu_File_PrintPreview.Image"), System.Drawing.Image)
        Me.mnu_File_PrintPreview.Name = "mnu_File_PrintPreview"
        Me.mnu_File_PrintPreview.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_PrintPreview.Text = "Print Pre&view"
        '
        'mnu_File_Print
        '
        Me.mnu_File_Print.Image = CType(resources.GetObject("mnu_File_Print.Image"), System.Drawing.Image)
        Me.mnu_File_Print.Name = "mnu_File_Print"
        Me.mnu_File_Print.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnu_File_Print.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_Print.Text = "&Print"
        '
        'mnu_File_SeparateurPrint
        '
        Me.mnu_File_SeparateurPrint.Name = "mnu_File_SeparateurPrint"
        Me.mnu_File_SeparateurPrint.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_ExportPEP
        '
        Me.mnu_File_ExportPEP.Image = CType(resources.GetObject("mnu_File_ExportPEP.Image"), System.Drawing.Image)
        Me.mnu_File_ExportPEP.Name = "mnu_File_ExportPEP"
        Me.mnu_File_ExportPEP.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_ExportPEP.Text = "E&xport to PEPMicro"
        '
        'mnu_File_ExportNDC
        '
        Me.mnu_File_ExportNDC.Name = "mnu_File_ExportNDC"
        Me.mnu_File_ExportNDC.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_ExportNDC.Text = "Expor&t Calculation sheet"
        '
        'mnu_File_SeparateurExport
        '
        Me.mnu_File_SeparateurExport.Name = "mnu_File_SeparateurExport"
        Me.mnu_File_SeparateurExport.Size = New System.Drawing.Size(198, 6)
        '
        'mnu_File_Exit
        '
        Me.mnu_File_Exit.Name = "mnu_File_Exit"
        Me.mnu_File_Exit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnu_File_Exit.Size = New System.Drawing.Size(201, 22)
        Me.mnu_File_Exit.Text = "&Exit"
        '
        'mnu_View
        '
        Me.mnu_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_View_View, Me.mnu_View_Toolbars, Me.mnu_View_Zoom, Me.mnu_View_Display})
        Me.mnu_View.Name = "mnu_View"
        Me.mnu_View.Size = New System.Drawing.Size(44, 20)
        Me.mnu_View.Text = "&View"
        '
        'mnu_View_View
        '
        Me.mnu_View_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_View_View_View3D, Me.mnu_View_View_ViewX, Me.mnu_View_View_ViewY})
        Me.mnu_View_View.Name = "mnu_View_View"
        Me.mnu_View_View.Size = New System.Drawing.Size(119, 22)
        Me.mnu_View_View.Text = "&View"
        '
        'mnu_View_View_View3D
        '
        Me.mnu_View_View_View3D.Checked = True
        Me.mnu_View_View_View3D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_View_View3D.Name = "mnu_View_View_View3D"
        Me.mnu_View_View_View3D.Size = New System.Drawing.Size(116, 22)
        Me.mnu_View_View_View3D.Text = "View 3&D"
        '
        'mnu_View_View_ViewX
        '
        Me.mnu_View_View_ViewX.Name = "mnu_View_View_ViewX"
        Me.mnu_View_View_ViewX.Size = New System.Drawing.Size(116, 22)
        Me.mnu_View_View_ViewX.Text = "View &X"
        '
        'mnu_View_View_ViewY
        '
        Me.mnu_View_View_ViewY.Name = "mnu_View_View_ViewY"
        Me.mnu_View_View_ViewY.Size = New System.Drawing.Size(116, 22)
        Me.mnu_View_View_ViewY.Text = "View &Y"
        '
        'mnu_View_Toolbars
        '
        Me.mnu_View_Toolbars.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_View_Toolbars_Standard, Me.mnu_View_Toolbars_Graphic, Me.mnu_View_Toolbars_Status})
        Me.mnu_View_Toolbars.Name = "mnu_View_Toolbars"
        Me.mnu_View_Toolbars.Size = New System.Drawing.Size(119, 22)
        Me.mnu_View_Toolbars.Text = "&Toolbars"
        '
        'mnu_View_Toolbars_Standard
        '
        Me.mnu_View_Toolbars_Standard.Checked = True
        Me.mnu_View_Toolbars_Standard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Toolbars_Standard.Name = "mnu_View_Toolbars_Standard"
        Me.mnu_View_Toolbars_Standard.Size = New System.Drawing.Size(121, 22)
        Me.mnu_View_Toolbars_Standard.Text = "&Standard"
        '
        'mnu_View_Toolbars_Graphic
        '
        Me.mnu_View_Toolbars_Graphic.Checked = True
        Me.mnu_View_Toolbars_Graphic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Toolbars_Graphic.Name = "mnu_View_Toolbars_Graphic"
        Me.mnu_View_Toolbars_Graphic.Size = New System.Drawing.Size(121, 22)
        Me.mnu_View_Toolbars_Graphic.Text = "&Graphic"
        '
        'mnu_View_Toolbars_Status
        '
        Me.mnu_View_Toolbars_Status.Checked = True
        Me.mnu_View_Toolbars_Status.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Toolbars_Status.Name = "mnu_View_Toolbars_Status"
        Me.mnu_View_Toolbars_Status.Size = New System.Drawing.Size(121, 22)
        Me.mnu_View_Toolbars_Status.Text = "S&tatus"
        '
        'mnu_View_Zoom
        '
        Me.mnu_View_Zoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_View_Zoom_ZoomIn, Me.mnu_View_Zoom_ZoomOut, Me.mnu_View_Zoom_ZoomAll})
        Me.mnu_View_Zoom.Name = "mnu_View_Zoom"
        Me.mnu_View_Zoom.Size = New System.Drawing.Size(119, 22)
        Me.mnu_View_Zoom.Text = "&Zoom"
        '
        'mnu_View_Zoom_ZoomIn
        '
        Me.mnu_View_Zoom_ZoomIn.Image = CType(resources.GetObject("mnu_View_Zoom_ZoomIn.Image"), System.Drawing.Image)
        Me.mnu_View_Zoom_ZoomIn.Name = "mnu_View_Zoom_ZoomIn"
        Me.mnu_View_Zoom_ZoomIn.Size = New System.Drawing.Size(123, 22)
        Me.mnu_View_Zoom_ZoomIn.Text = "Zoom +"
        '
        'mnu_View_Zoom_ZoomOut
        '
        Me.mnu_View_Zoom_ZoomOut.Image = CType(resources.GetObject("mnu_View_Zoom_ZoomOut.Image"), System.Drawing.Image)
        Me.mnu_View_Zoom_ZoomOut.Name = "mnu_View_Zoom_ZoomOut"
        Me.mnu_View_Zoom_ZoomOut.Size = New System.Drawing.Size(123, 22)
        Me.mnu_View_Zoom_ZoomOut.Text = "Zoom -"
        '
        'mnu_View_Zoom_ZoomAll
        '
        Me.mnu_View_Zoom_ZoomAll.Image = CType(resources.GetObject("mnu_View_Zoom_ZoomAll.Image"), System.Drawing.Image)
        Me.mnu_View_Zoom_ZoomAll.Name = "mnu_View_Zoom_ZoomAll"
        Me.mnu_View_Zoom_ZoomAll.Size = New System.Drawing.Size(123, 22)
        Me.mnu_View_Zoom_ZoomAll.Text = "Zoom &All"
        '
        'mnu_View_Display
        '
        Me.mnu_View_Display.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_View_Display_Layers, Me.mnu_View_Display_References, Me.mnu_View_Display_FE, Me.mnu_View_Display_Dimensions, Me.mnu_View_Display_Sections, Me.mnu_View_Display_SteelGrade, Me.mnu_View_Display_Supports, Me.mnu_View_Display_LateralRestraints, Me.mnu_View_Display_Loads, Me.mnu_View_Display_Results, Me.mnu_View_Display_Criteria, Me.mnu_View_Display_ElementsID, Me.mnu_View_Display_NodesID})
        Me.mnu_View_Display.Name = "mnu_View_Display"
        Me.mnu_View_Display.Size = New System.Drawing.Size(119, 22)
        Me.mnu_View_Display.Text = "&Display"
        '
        'mnu_View_Display_Layers
        '
        Me.mnu_View_Display_Layers.Checked = True
        Me.mnu_View_Display_Layers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_Layers.Name = "mnu_View_Display_Layers"
        Me.mnu_View_Display_Layers.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Layers.Text = "&Layers"
        '
        'mnu_View_Display_References
        '
        Me.mnu_View_Display_References.Checked = True
        Me.mnu_View_Display_References.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_References.Name = "mnu_View_Display_References"
        Me.mnu_View_Display_References.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_References.Text = "&References"
        '
        'mnu_View_Display_FE
        '
        Me.mnu_View_Display_FE.Name = "mnu_View_Display_FE"
        Me.mnu_View_Display_FE.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_FE.Text = "&Finite Elements Modeling"
        '
        'mnu_View_Display_Dimensions
        '
        Me.mnu_View_Display_Dimensions.Checked = True
        Me.mnu_View_Display_Dimensions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_Dimensions.Name = "mnu_View_Display_Dimensions"
        Me.mnu_View_Display_Dimensions.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Dimensions.Text = "&Dimensions"
        '
        'mnu_View_Display_Sections
        '
        Me.mnu_View_Display_Sections.Checked = True
        Me.mnu_View_Display_Sections.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_Sections.Name = "mnu_View_Display_Sections"
        Me.mnu_View_Display_Sections.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Sections.Text = "S&ections"
        '
        'mnu_View_Display_SteelGrade
        '
        Me.mnu_View_Display_SteelGrade.Checked = True
        Me.mnu_View_Display_SteelGrade.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_SteelGrade.Name = "mnu_View_Display_SteelGrade"
        Me.mnu_View_Display_SteelGrade.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_SteelGrade.Text = "Steel &grade"
        '
        'mnu_View_Display_Supports
        '
        Me.mnu_View_Display_Supports.Checked = True
        Me.mnu_View_Display_Supports.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_Supports.Name = "mnu_View_Display_Supports"
        Me.mnu_View_Display_Supports.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Supports.Text = "&Supports and Connections"
        '
        'mnu_View_Display_LateralRestraints
        '
        Me.mnu_View_Display_LateralRestraints.Checked = True
        Me.mnu_View_Display_LateralRestraints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_LateralRestraints.Name = "mnu_View_Display_LateralRestraints"
        Me.mnu_View_Display_LateralRestraints.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_LateralRestraints.Text = "L&ateral Restraints"
        '
        'mnu_View_Display_Loads
        '
        Me.mnu_View_Display_Loads.Checked = True
        Me.mnu_View_Display_Loads.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_View_Display_Loads.Name = "mnu_View_Display_Loads"
        Me.mnu_View_Display_Loads.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Loads.Text = "L&oads"
        '
        'mnu_View_Display_Results
        '
        Me.mnu_View_Display_Results.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Results_Type, Me.mnu_Results_Case, Me.mnu_Results_Analysis, Me.mnu_Results_Imperfection, Me.mnu_Results_DeformedShape, Me.mnu_Results_N, Me.mnu_Results_V, Me.mnu_Results_M, Me.mnu_Results_ShowValues})
        Me.mnu_View_Display_Results.Name = "mnu_View_Display_Results"
        Me.mnu_View_Display_Results.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Results.Text = "Resul&ts"
        '
        'mnu_Results_Type
        '
        Me.mnu_Results_Type.Name = "mnu_Results_Type"
        Me.mnu_Results_Type.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_Type.Text = "&Type"
        '
        'mnu_Results_Case
        '
        Me.mnu_Results_Case.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Results_Case_Case})
        Me.mnu_Results_Case.Name = "mnu_Results_Case"
        Me.mnu_Results_Case.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_Case.Text = "&Load case"
        '
        'mnu_Results_Case_Case
        '
        Me.mnu_Results_Case_Case.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnu_Results_Case_Case.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.mnu_Results_Case_Case.Name = "mnu_Results_Case_Case"
        Me.mnu_Results_Case_Case.Size = New System.Drawing.Size(121, 23)
        '
        'mnu_Results_Analysis
        '
        Me.mnu_Results_Analysis.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Results_Analysis_Analysis})
        Me.mnu_Results_Analysis.Name = "mnu_Results_Analysis"
        Me.mnu_Results_Analysis.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_Analysis.Text = "A&nalysis"
        '
        'mnu_Results_Analysis_Analysis
        '
        Me.mnu_Results_Analysis_Analysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnu_Results_Analysis_Analysis.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.mnu_Results_Analysis_Analysis.Items.AddRange(New Object() {"1st order", "2nd order"})
        Me.mnu_Results_Analysis_Analysis.Name = "mnu_Results_Analysis_Analysis"
        Me.mnu_Results_Analysis_Analysis.Size = New System.Drawing.Size(121, 23)
        '
        'mnu_Results_Imperfection
        '
        Me.mnu_Results_Imperfection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Results_Imperfection_Imperfection})
        Me.mnu_Results_Imperfection.Name = "mnu_Results_Imperfection"
        Me.mnu_Results_Imperfection.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_Imperfection.Text = "&Imperfection"
        '
        'mnu_Results_Imperfection_Imperfection
        '
        Me.mnu_Results_Imperfection_Imperfection.BackColor = System.Drawing.SystemColors.Control
        Me.mnu_Results_Imperfection_Imperfection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mnu_Results_Imperfection_Imperfection.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.mnu_Results_Imperfection_Imperfection.Items.AddRange(New Object() {"Without", "With +phi", "With -phi"})
        Me.mnu_Results_Imperfection_Imperfection.Name = "mnu_Results_Imperfection_Imperfection"
        Me.mnu_Results_Imperfection_Imperfection.Size = New System.Drawing.Size(121, 23)
        '
        'mnu_Results_DeformedShape
        '
        Me.mnu_Results_DeformedShape.Name = "mnu_Results_DeformedShape"
        Me.mnu_Results_DeformedShape.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_DeformedShape.Text = "Deformed &Shape"
        '
        'mnu_Results_N
        '
        Me.mnu_Results_N.Name = "mnu_Results_N"
        Me.mnu_Results_N.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_N.Text = "&Axial force diagram"
        '
        'mnu_Results_V
        '
        Me.mnu_Results_V.Name = "mnu_Results_V"
        Me.mnu_Results_V.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_V.Text = "&Shear force diagram"
        '
        'mnu_Results_M
        '
        Me.mnu_Results_M.Name = "mnu_Results_M"
        Me.mnu_Results_M.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_M.Text = "&Moment diagram"
        '
        'mnu_Results_ShowValues
        '
        Me.mnu_Results_ShowValues.Checked = True
        Me.mnu_Results_ShowValues.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnu_Results_ShowValues.Name = "mnu_Results_ShowValues"
        Me.mnu_Results_ShowValues.Size = New System.Drawing.Size(180, 22)
        Me.mnu_Results_ShowValues.Text = "&Show values"
        '
        'mnu_View_Display_Criteria
        '
        Me.mnu_View_Display_Criteria.Name = "mnu_View_Display_Criteria"
        Me.mnu_View_Display_Criteria.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_Criteria.Text = "&Criteria"
        '
        'mnu_View_Display_ElementsID
        '
        Me.mnu_View_Display_ElementsID.Name = "mnu_View_Display_ElementsID"
        Me.mnu_View_Display_ElementsID.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_ElementsID.Text = "&Elements ID"
        '
        'mnu_View_Display_NodesID
        '
        Me.mnu_View_Display_NodesID.Name = "mnu_View_Display_NodesID"
        Me.mnu_View_Display_NodesID.Size = New System.Drawing.Size(214, 22)
        Me.mnu_View_Display_NodesID.Text = "&Nodes ID"
        '
        'mnu_Building
        '
        Me.mnu_Building.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Building_References, Me.mnu_Building_Geometry, Me.mnu_Building_Opennings, Me.mnu_Building_SeparateurGeometry, Me.mnu_Building_AllFrames, Me.mnu_Building_PortalFrames, Me.mnu_Building_CloseAll, Me.mnu_Building_SeparateurPortalFrames, Me.mnu_Building_Parameters, Me.mnu_Building_SeparateurParameters, Me.mnu_Building_Wind, Me.mnu_Building_Snow, Me.mnu_Building_Earthquake})
        Me.mnu_Building.Name = "mnu_Building"
        Me.mnu_Building.Size = New System.Drawing.Size(63, 20)
        Me.mnu_Building.Text = "&Building"
        '
        'mnu_Building_References
        '
        Me.mnu_Building_References.Image = CType(resources.GetObject("mnu_Building_References.Image"), System.Drawing.Image)
        Me.mnu_Building_References.Name = "mnu_Building_References"
        Me.mnu_Building_References.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_References.Text = "&References"
        '
        'mnu_Building_Geometry
        '
        Me.mnu_Building_Geometry.Image = CType(resources.GetObject("mnu_Building_Geometry.Image"), System.Drawing.Image)
        Me.mnu_Building_Geometry.Name = "mnu_Building_Geometry"
        Me.mnu_Building_Geometry.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnu_Building_Geometry.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Geometry.Text = "&Geometry"
        '
        'mnu_Building_Opennings
        '
        Me.mnu_Building_Opennings.Image = CType(resources.GetObject("mnu_Building_Opennings.Image"), System.Drawing.Image)
        Me.mnu_Building_Opennings.Name = "mnu_Building_Opennings"
        Me.mnu_Building_Opennings.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Opennings.Text = "&Openings"
        '
        'mnu_Building_SeparateurGeometry
        '
        Me.mnu_Building_SeparateurGeometry.Name = "mnu_Building_SeparateurGeometry"
        Me.mnu_Building_SeparateurGeometry.Size = New System.Drawing.Size(224, 6)
        '
        'mnu_Building_AllFrames
        '
        Me.mnu_Building_AllFrames.Image = CType(resources.GetObject("mnu_Building_AllFrames.Image"), System.Drawing.Image)
        Me.mnu_Building_AllFrames.Name = "mnu_Building_AllFrames"
        Me.mnu_Building_AllFrames.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_AllFrames.Text = "Display &All the portal frames"
        '
        'mnu_Building_PortalFrames
        '
        Me.mnu_Building_PortalFrames.Image = CType(resources.GetObject("mnu_Building_PortalFrames.Image"), System.Drawing.Image)
        Me.mnu_Building_PortalFrames.Name = "mnu_Building_PortalFrames"
        Me.mnu_Building_PortalFrames.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnu_Building_PortalFrames.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_PortalFrames.Text = "&Display portal frames"
        '
        'mnu_Building_CloseAll
        '
        Me.mnu_Building_CloseAll.Name = "mnu_Building_CloseAll"
        Me.mnu_Building_CloseAll.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_CloseAll.Text = "&Close All the portal frames"
        '
        'mnu_Building_SeparateurPortalFrames
        '
        Me.mnu_Building_SeparateurPortalFrames.Name = "mnu_Building_SeparateurPortalFrames"
        Me.mnu_Building_SeparateurPortalFrames.Size = New System.Drawing.Size(224, 6)
        '
        'mnu_Building_Parameters
        '
        Me.mnu_Building_Parameters.Image = CType(resources.GetObject("mnu_Building_Parameters.Image"), System.Drawing.Image)
        Me.mnu_Building_Parameters.Name = "mnu_Building_Parameters"
        Me.mnu_Building_Parameters.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Parameters.Text = "Design &parameters"
        '
        'mnu_Building_SeparateurParameters
        '
        Me.mnu_Building_SeparateurParameters.Name = "mnu_Building_SeparateurParameters"
        Me.mnu_Building_SeparateurParameters.Size = New System.Drawing.Size(224, 6)
        '
        'mnu_Building_Wind
        '
        Me.mnu_Building_Wind.Image = CType(resources.GetObject("mnu_Building_Wind.Image"), System.Drawing.Image)
        Me.mnu_Building_Wind.Name = "mnu_Building_Wind"
        Me.mnu_Building_Wind.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Wind.Text = "&Wind"
        '
        'mnu_Building_Snow
        '
        Me.mnu_Building_Snow.Image = CType(resources.GetObject("mnu_Building_Snow.Image"), System.Drawing.Image)
        Me.mnu_Building_Snow.Name = "mnu_Building_Snow"
        Me.mnu_Building_Snow.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Snow.Text = "&Snow"
        '
        'mnu_Building_Earthquake
        '
        Me.mnu_Building_Earthquake.Image = CType(resources.GetObject("mnu_Building_Earthquake.Image"), System.Drawing.Image)
        Me.mnu_Building_Earthquake.Name = "mnu_Building_Earthquake"
        Me.mnu_Building_Earthquake.Size = New System.Drawing.Size(227, 22)
        Me.mnu_Building_Earthquake.Text = "&Earthquake"
        '
        'mnu_Frame
        '
        Me.mnu_Frame.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Frame_Copy, Me.mnu_Frame_Close, Me.mnu_Frame_SeparateurClose, Me.mnu_Frame_FloorBeam, Me.mnu_Frame_SeparateurFloorBeam, Me.mnu_Frame_Sections, Me.mnu_Frame_SeparateurSections, Me.mnu_Frame_Hauches, Me.mnu_Frame_SupportsandConnections, Me.mnu_Frame_LateralRestraints, Me.mnu_Frame_SeparateurSupports, Me.mnu_Frame_Loads, Me.mnu_Frame_LoadCases, Me.mnu_Frame_Combinations, Me.mnu_Frame_SeparateurCombinations, Me.mnu_Frame_Calculation, Me.mnu_Frame_SeparateurCalculattion, Me.mnu_Frame_CalculationSheet})
        Me.mnu_Frame.Name = "mnu_Frame"
        Me.mnu_Frame.Size = New System.Drawing.Size(52, 20)
        Me.mnu_Frame.Text = "&Frame"
        '
        'mnu_Frame_Copy
        '
        Me.mnu_Frame_Copy.Name = "mnu_Frame_Copy"
        Me.mnu_Frame_Copy.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Copy.Text = "Co&py to"
        '
        'mnu_Frame_Close
        '
        Me.mnu_Frame_Close.Name = "mnu_Frame_Close"
        Me.mnu_Frame_Close.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Close.Text = "Clos&e"
        '
        'mnu_Frame_SeparateurClose
        '
        Me.mnu_Frame_SeparateurClose.Name = "mnu_Frame_SeparateurClose"
        Me.mnu_Frame_SeparateurClose.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_FloorBeam
        '
        Me.mnu_Frame_FloorBeam.Image = CType(resources.GetObject("mnu_Frame_FloorBeam.Image"), System.Drawing.Image)
        Me.mnu_Frame_FloorBeam.Name = "mnu_Frame_FloorBeam"
        Me.mnu_Frame_FloorBeam.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_FloorBeam.Text = "&Floor beam and Intermediate Column"
        '
        'mnu_Frame_SeparateurFloorBeam
        '
        Me.mnu_Frame_SeparateurFloorBeam.Name = "mnu_Frame_SeparateurFloorBeam"
        Me.mnu_Frame_SeparateurFloorBeam.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_Sections
        '
        Me.mnu_Frame_Sections.Image = CType(resources.GetObject("mnu_Frame_Sections.Image"), System.Drawing.Image)
        Me.mnu_Frame_Sections.Name = "mnu_Frame_Sections"
        Me.mnu_Frame_Sections.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Sections.Text = "&Sections"
        '
        'mnu_Frame_SeparateurSections
        '
        Me.mnu_Frame_SeparateurSections.Name = "mnu_Frame_SeparateurSections"
        Me.mnu_Frame_SeparateurSections.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_Hauches
        '
        Me.mnu_Frame_Hauches.Image = CType(resources.GetObject("mnu_Frame_Hauches.Image"), System.Drawing.Image)
        Me.mnu_Frame_Hauches.Name = "mnu_Frame_Hauches"
        Me.mnu_Frame_Hauches.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Hauches.Text = "Haunches"
        '
        'mnu_Frame_SupportsandConnections
        '
        Me.mnu_Frame_SupportsandConnections.Image = CType(resources.GetObject("mnu_Frame_SupportsandConnections.Image"), System.Drawing.Image)
        Me.mnu_Frame_SupportsandConnections.Name = "mnu_Frame_SupportsandConnections"
        Me.mnu_Frame_SupportsandConnections.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_SupportsandConnections.Text = "S&upports and Connections"
        '
        'mnu_Frame_LateralRestraints
        '
        Me.mnu_Frame_LateralRestraints.Image = CType(resources.GetObject("mnu_Frame_LateralRestraints.Image"), System.Drawing.Image)
        Me.mnu_Frame_LateralRestraints.Name = "mnu_Frame_LateralRestraints"
        Me.mnu_Frame_LateralRestraints.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_LateralRestraints.Text = "Lateral &Restraints"
        '
        'mnu_Frame_SeparateurSupports
        '
        Me.mnu_Frame_SeparateurSupports.Name = "mnu_Frame_SeparateurSupports"
        Me.mnu_Frame_SeparateurSupports.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_Loads
        '
        Me.mnu_Frame_Loads.Image = CType(resources.GetObject("mnu_Frame_Loads.Image"), System.Drawing.Image)
        Me.mnu_Frame_Loads.Name = "mnu_Frame_Loads"
        Me.mnu_Frame_Loads.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Loads.Text = "&Loads"
        '
        'mnu_Frame_LoadCases
        '
        Me.mnu_Frame_LoadCases.Image = CType(resources.GetObject("mnu_Frame_LoadCases.Image"), System.Drawing.Image)
        Me.mnu_Frame_LoadCases.Name = "mnu_Frame_LoadCases"
        Me.mnu_Frame_LoadCases.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_LoadCases.Text = "Load cases"
        '
        'mnu_Frame_Combinations
        '
        Me.mnu_Frame_Combinations.Image = CType(resources.GetObject("mnu_Frame_Combinations.Image"), System.Drawing.Image)
        Me.mnu_Frame_Combinations.Name = "mnu_Frame_Combinations"
        Me.mnu_Frame_Combinations.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Combinations.Text = "C&ombinations"
        '
        'mnu_Frame_SeparateurCombinations
        '
        Me.mnu_Frame_SeparateurCombinations.Name = "mnu_Frame_SeparateurCombinations"
        Me.mnu_Frame_SeparateurCombinations.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_Calculation
        '
        Me.mnu_Frame_Calculation.Image = CType(resources.GetObject("mnu_Frame_Calculation.Image"), System.Drawing.Image)
        Me.mnu_Frame_Calculation.Name = "mnu_Frame_Calculation"
        Me.mnu_Frame_Calculation.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_Calculation.Text = "&Calculation"
        '
        'mnu_Frame_SeparateurCalculattion
        '
        Me.mnu_Frame_SeparateurCalculattion.Name = "mnu_Frame_SeparateurCalculattion"
        Me.mnu_Frame_SeparateurCalculattion.Size = New System.Drawing.Size(270, 6)
        '
        'mnu_Frame_CalculationSheet
        '
        Me.mnu_Frame_CalculationSheet.Image = CType(resources.GetObject("mnu_Frame_CalculationSheet.Image"), System.Drawing.Image)
        Me.mnu_Frame_CalculationSheet.Name = "mnu_Frame_CalculationSheet"
        Me.mnu_Frame_CalculationSheet.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Frame_CalculationSheet.Text = "C&alculation Sheet"
        '
        'mnu_Options
        '
        Me.mnu_Options.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Options_Parameters, Me.mnu_Options_SeparateurParameters, Me.mnu_Options_SheetPerso, Me.mnu_Options_Catalog, Me.mnu_Options_SeparateurLimitations, Me.mnu_Options_Configuration})
        Me.mnu_Options.Name = "mnu_Options"
        Me.mnu_Options.Size = New System.Drawing.Size(61, 20)
        Me.mnu_Options.Text = "&Options"
        '
        'mnu_Options_Parameters
        '
        Me.mnu_Options_Parameters.Image = CType(resources.GetObject("mnu_Options_Parameters.Image"), System.Drawing.Image)
        Me.mnu_Options_Parameters.Name = "mnu_Options_Parameters"
        Me.mnu_Options_Parameters.Size = New System.Drawing.Size(232, 22)
        Me.mnu_Options_Parameters.Text = "&Default design parameters"
        '
        'mnu_Options_SeparateurParameters
        '
        Me.mnu_Options_SeparateurParameters.Name = "mnu_Options_SeparateurParameters"
        Me.mnu_Options_SeparateurParameters.Size = New System.Drawing.Size(229, 6)
        '
        'mnu_Options_SheetPerso
        '
        Me.mnu_Options_SheetPerso.Name = "mnu_Options_SheetPerso"
        Me.mnu_Options_SheetPerso.Size = New System.Drawing.Size(232, 22)
        Me.mnu_Options_SheetPerso.Text = "&Personalized calculation sheet"
        '
        'mnu_Options_Catalog
        '
        Me.mnu_Options_Catalog.Image = CType(resources.GetObject("mnu_Options_Catalog.Image"), System.Drawing.Image)
        Me.mnu_Options_Catalog.Name = "mnu_Options_Catalog"
        Me.mnu_Options_Catalog.Size = New System.Drawing.Size(232, 22)
        Me.mnu_Options_Catalog.Text = "&PRS catalogue"
        '
        'mnu_Options_SeparateurLimitations
        '
        Me.mnu_Options_SeparateurLimitations.Name = "mnu_Options_SeparateurLimitations"
        Me.mnu_Options_SeparateurLimitations.Size = New System.Drawing.Size(229, 6)
        '
        'mnu_Options_Configuration
        '
        Me.mnu_Options_Configuration.Name = "mnu_Options_Configuration"
        Me.mnu_Options_Configuration.Size = New System.Drawing.Size(232, 22)
        Me.mnu_Options_Configuration.Text = "&Configuration"
        '
        'mnu_Help
        '
        Me.mnu_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Help_Help, Me.mnu_Help_SeparateurHelp, Me.mnu_Help_About})
        Me.mnu_Help.Name = "mnu_Help"
        Me.mnu_Help.Size = New System.Drawing.Size(24, 20)
        Me.mnu_Help.Text = "?"
        '
        'mnu_Help_Help
        '
        Me.mnu_Help_Help.Image = CType(resources.GetObject("mnu_Help_Help.Image"), System.Drawing.Image)
        Me.mnu_Help_Help.Name = "mnu_Help_Help"
        Me.mnu_Help_Help.Size = New System.Drawing.Size(149, 22)
        Me.mnu_Help_Help.Text = "&Help"
        '
        'mnu_Help_SeparateurHelp
        '
        Me.mnu_Help_SeparateurHelp.Name = "mnu_Help_SeparateurHelp"
        Me.mnu_Help_SeparateurHelp.Size = New System.Drawing.Size(146, 6)
        '
        'mnu_Help_About
        '
        Me.mnu_Help_About.Name = "mnu_Help_About"
        Me.mnu_Help_About.Size = New System.Drawing.Size(149, 22)
        Me.mnu_Help_About.Text = "&About Portal+"
        '
        'ToolsMain
        '
        Me.ToolsMain.AutoSize = False
        Me.ToolsMain.ContextMenuStrip = Me.cmnu_Main
        Me.ToolsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolsMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsMain_Grip, Me.ToolsMain_New, Me.ToolsMain_Open, Me.ToolsMain_Save, Me.ToolsMain_SeparateurSave, Me.ToolsMain_References, Me.ToolsMain_SeparateurBatiment, Me.ToolsMain_DisplayAllFrames, Me.ToolsMain_PortalFrames, Me.ToolsMain_SeparateurPortalFrames, Me.ToolsMain_Geometry, Me.ToolsMain_Opennings, Me.ToolsMain_SeparateurOpenings, Me.ToolsMain_Parameters, Me.ToolsMain_SeparateurParameters, Me.ToolsMain_Wind, Me.ToolsMain_Snow, Me.ToolsMain_Earthquake, Me.ToolsMain_FloorBeam, Me.ToolsMain_SeparateurFloorBeam, Me.ToolsMain_Sections, Me.ToolsMain_SeparateurSections, Me.ToolsMain_Haunches, Me.ToolsMain_Supports, Me.ToolsMain_LateralRestraints, Me.ToolsMain_SeparateurLateralRestraints, Me.ToolsMain_Loads, Me.ToolsMain_LoadCases, Me.ToolsMain_Combinations, Me.ToolsMain_SeparateurCombinaisons, Me.ToolsMain_Calculation, Me.Toolsmain_SeparateurCalculation, Me.ToolsMain_CalculationSheet})
        Me.ToolsMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolsMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolsMain.Name = "ToolsMain"
        Me.ToolsMain.Size = New System.Drawing.Size(1064, 31)
        Me.ToolsMain.TabIndex = 1
        Me.ToolsMain.Text = "ToolStrip1"
        '
        'ToolsMain_Grip
        '
        Me.ToolsMain_Grip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Grip.Image = CType(resources.GetObject("ToolsMain_Grip.Image"), System.Drawing.Image)
        Me.ToolsMain_Grip.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolsMain_Grip.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolsMain_Grip.Name = "ToolsMain_Grip"
        Me.ToolsMain_Grip.Size = New System.Drawing.Size(8, 28)
        Me.ToolsMain_Grip.Text = "ToolStripLabel2"
        '
        'ToolsMain_New
        '
        Me.ToolsMain_New.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_New.Image = CType(resources.GetObject("ToolsMain_New.Image"), System.Drawing.Image)
        Me.ToolsMain_New.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_New.Name = "ToolsMain_New"
        Me.ToolsMain_New.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_New.Text = "New"
        '
        'ToolsMain_Open
        '
        Me.ToolsMain_Open.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Open.Image = CType(resources.GetObject("ToolsMain_Open.Image"), System.Drawing.Image)
        Me.ToolsMain_Open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Open.Name = "ToolsMain_Open"
        Me.ToolsMain_Open.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Open.Text = "Open"
        '
        'ToolsMain_Save
        '
        Me.ToolsMain_Save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Save.Image = CType(resources.GetObject("ToolsMain_Save.Image"), System.Drawing.Image)
        Me.ToolsMain_Save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Save.Name = "ToolsMain_Save"
        Me.ToolsMain_Save.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Save.Text = "Save"
        '
        'ToolsMain_SeparateurSave
        '
        Me.ToolsMain_SeparateurSave.Name = "ToolsMain_SeparateurSave"
        Me.ToolsMain_SeparateurSave.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_References
        '
        Me.ToolsMain_References.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_References.Image = CType(resources.GetObject("ToolsMain_References.Image"), System.Drawing.Image)
        Me.ToolsMain_References.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_References.Name = "ToolsMain_References"
        Me.ToolsMain_References.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_References.Text = "References"
        '
        'ToolsMain_SeparateurBatiment
        '
        Me.ToolsMain_SeparateurBatiment.Name = "ToolsMain_SeparateurBatiment"
        Me.ToolsMain_SeparateurBatiment.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_DisplayAllFrames
        '
        Me.ToolsMain_DisplayAllFrames.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_DisplayAllFrames.Image = CType(resources.GetObject("ToolsMain_DisplayAllFrames.Image"), System.Drawing.Image)
        Me.ToolsMain_DisplayAllFrames.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_DisplayAllFrames.Name = "ToolsMain_DisplayAllFrames"
        Me.ToolsMain_DisplayAllFrames.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_DisplayAllFrames.Text = "ToolStripButton1"
        '
        'ToolsMain_PortalFrames
        '
        Me.ToolsMain_PortalFrames.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_PortalFrames.Image = CType(resources.GetObject("ToolsMain_PortalFrames.Image"), System.Drawing.Image)
        Me.ToolsMain_PortalFrames.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_PortalFrames.Name = "ToolsMain_PortalFrames"
        Me.ToolsMain_PortalFrames.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_PortalFrames.Text = "ToolStripButton1"
        '
        'ToolsMain_SeparateurPortalFrames
        '
        Me.ToolsMain_SeparateurPortalFrames.Name = "ToolsMain_SeparateurPortalFrames"
        Me.ToolsMain_SeparateurPortalFrames.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Geometry
        '
        Me.ToolsMain_Geometry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Geometry.Image = CType(resources.GetObject("ToolsMain_Geometry.Image"), System.Drawing.Image)
        Me.ToolsMain_Geometry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Geometry.Name = "ToolsMain_Geometry"
        Me.ToolsMain_Geometry.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Geometry.Text = "Geometry"
        '
        'ToolsMain_Opennings
        '
        Me.ToolsMain_Opennings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Opennings.Image = CType(resources.GetObject("ToolsMain_Opennings.Image"), System.Drawing.Image)
        Me.ToolsMain_Opennings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Opennings.Name = "ToolsMain_Opennings"
        Me.ToolsMain_Opennings.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Opennings.Text = "ToolStripButton1"
        '
        'ToolsMain_SeparateurOpenings
        '
        Me.ToolsMain_SeparateurOpenings.Name = "ToolsMain_SeparateurOpenings"
        Me.ToolsMain_SeparateurOpenings.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Parameters
        '
        Me.ToolsMain_Parameters.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Parameters.Image = CType(resources.GetObject("ToolsMain_Parameters.Image"), System.Drawing.Image)
        Me.ToolsMain_Parameters.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Parameters.Name = "ToolsMain_Parameters"
        Me.ToolsMain_Parameters.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Parameters.Text = "Calculation parameters"
        '
        'ToolsMain_SeparateurParameters
        '
        Me.ToolsMain_SeparateurParameters.Name = "ToolsMain_SeparateurParameters"
        Me.ToolsMain_SeparateurParameters.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Wind
        '
        Me.ToolsMain_Wind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Wind.Image = CType(resources.GetObject("ToolsMain_Wind.Image"), System.Drawing.Image)
        Me.ToolsMain_Wind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Wind.Name = "ToolsMain_Wind"
        Me.ToolsMain_Wind.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Wind.Text = "Wind"
        '
        'ToolsMain_Snow
        '
        Me.ToolsMain_Snow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Snow.Image = CType(resources.GetObject("ToolsMain_Snow.Image"), System.Drawing.Image)
        Me.ToolsMain_Snow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Snow.Name = "ToolsMain_Snow"
        Me.ToolsMain_Snow.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Snow.Text = "Snow"
        '
        'ToolsMain_Earthquake
        '
        Me.ToolsMain_Earthquake.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Earthquake.Image = CType(resources.GetObject("ToolsMain_Earthquake.Image"), System.Drawing.Image)
        Me.ToolsMain_Earthquake.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Earthquake.Name = "ToolsMain_Earthquake"
        Me.ToolsMain_Earthquake.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Earthquake.Text = "Earthquake"
        '
        'ToolsMain_FloorBeam
        '
        Me.ToolsMain_FloorBeam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_FloorBeam.Image = CType(resources.GetObject("ToolsMain_FloorBeam.Image"), System.Drawing.Image)
        Me.ToolsMain_FloorBeam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_FloorBeam.Name = "ToolsMain_FloorBeam"
        Me.ToolsMain_FloorBeam.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_FloorBeam.Text = "ToolStripButton1"
        '
        'ToolsMain_SeparateurFloorBeam
        '
        Me.ToolsMain_SeparateurFloorBeam.Name = "ToolsMain_SeparateurFloorBeam"
        Me.ToolsMain_SeparateurFloorBeam.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Sections
        '
        Me.ToolsMain_Sections.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Sections.Image = CType(resources.GetObject("ToolsMain_Sections.Image"), System.Drawing.Image)
        Me.ToolsMain_Sections.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Sections.Name = "ToolsMain_Sections"
        Me.ToolsMain_Sections.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Sections.Text = "Sections"
        '
        'ToolsMain_SeparateurSections
        '
        Me.ToolsMain_SeparateurSections.Name = "ToolsMain_SeparateurSections"
        Me.ToolsMain_SeparateurSections.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Haunches
        '
        Me.ToolsMain_Haunches.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Haunches.Image = CType(resources.GetObject("ToolsMain_Haunches.Image"), System.Drawing.Image)
        Me.ToolsMain_Haunches.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Haunches.Name = "ToolsMain_Haunches"
        Me.ToolsMain_Haunches.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Haunches.Text = "ToolStripButton1"
        '
        'ToolsMain_Supports
        '
        Me.ToolsMain_Supports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Supports.Image = CType(resources.GetObject("ToolsMain_Supports.Image"), System.Drawing.Image)
        Me.ToolsMain_Supports.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Supports.Name = "ToolsMain_Supports"
        Me.ToolsMain_Supports.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Supports.Text = "Supports and Connections"
        '
        'ToolsMain_LateralRestraints
        '
        Me.ToolsMain_LateralRestraints.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_LateralRestraints.Image = CType(resources.GetObject("ToolsMain_LateralRestraints.Image"), System.Drawing.Image)
        Me.ToolsMain_LateralRestraints.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_LateralRestraints.Name = "ToolsMain_LateralRestraints"
        Me.ToolsMain_LateralRestraints.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_LateralRestraints.ToolTipText = "Lateral Restraints"
        '
        'ToolsMain_SeparateurLateralRestraints
        '
        Me.ToolsMain_SeparateurLateralRestraints.Name = "ToolsMain_SeparateurLateralRestraints"
        Me.ToolsMain_SeparateurLateralRestraints.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Loads
        '
        Me.ToolsMain_Loads.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Loads.Image = CType(resources.GetObject("ToolsMain_Loads.Image"), System.Drawing.Image)
        Me.ToolsMain_Loads.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Loads.Name = "ToolsMain_Loads"
        Me.ToolsMain_Loads.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Loads.Text = "Loads"
        '
        'ToolsMain_LoadCases
        '
        Me.ToolsMain_LoadCases.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_LoadCases.Image = CType(resources.GetObject("ToolsMain_LoadCases.Image"), System.Drawing.Image)
        Me.ToolsMain_LoadCases.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_LoadCases.Name = "ToolsMain_LoadCases"
        Me.ToolsMain_LoadCases.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_LoadCases.Text = "Load cases"
        '
        'ToolsMain_Combinations
        '
        Me.ToolsMain_Combinations.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Combinations.Image = CType(resources.GetObject("ToolsMain_Combinations.Image"), System.Drawing.Image)
        Me.ToolsMain_Combinations.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Combinations.Name = "ToolsMain_Combinations"
        Me.ToolsMain_Combinations.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Combinations.Text = "Combination"
        '
        'ToolsMain_SeparateurCombinaisons
        '
        Me.ToolsMain_SeparateurCombinaisons.Name = "ToolsMain_SeparateurCombinaisons"
        Me.ToolsMain_SeparateurCombinaisons.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_Calculation
        '
        Me.ToolsMain_Calculation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_Calculation.Image = CType(resources.GetObject("ToolsMain_Calculation.Image"), System.Drawing.Image)
        Me.ToolsMain_Calculation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_Calculation.Name = "ToolsMain_Calculation"
        Me.ToolsMain_Calculation.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_Calculation.Text = "Calculation"
        '
        'Toolsmain_SeparateurCalculation
        '
        Me.Toolsmain_SeparateurCalculation.Name = "Toolsmain_SeparateurCalculation"
        Me.Toolsmain_SeparateurCalculation.Size = New System.Drawing.Size(6, 31)
        '
        'ToolsMain_CalculationSheet
        '
        Me.ToolsMain_CalculationSheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolsMain_CalculationSheet.Image = CType(resources.GetObject("ToolsMain_CalculationSheet.Image"), System.Drawing.Image)
        Me.ToolsMain_CalculationSheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsMain_CalculationSheet.Name = "ToolsMain_CalculationSheet"
        Me.ToolsMain_CalculationSheet.Size = New System.Drawing.Size(28, 28)
        Me.ToolsMain_CalculationSheet.Text = "Calculation Sheet"
        '
        'img_Main
        '
        Me.img_Main.BackColor = System.Drawing.Color.White
        Me.img_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.img_Main.Location = New System.Drawing.Point(0, 0)
        Me.img_Main.Margin = New System.Windows.Forms.Padding(0)
        Me.img_Main.Name = "img_Main"
        Me.img_Main.Size = New System.Drawing.Size(1031, 400)
        Me.img_Main.TabIndex = 23
        Me.img_Main.TabStop = False
        '
        'StatusBar
        '
        Me.StatusBar.ContextMenuStrip = Me.cmnu_Main
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBar_lbl_LogoPriroNor, Me.StatusBar_lbl_LogoELNEVIK, Me.StatusBar_lbl_Langue, Me.StatusBar_lbl_Unit, Me.StatusBar_lbl_NiveauNDC, Me.StatusBar_lbl_LengthUnit, Me.StatusBar_lbl_ForcesUnit, Me.StatusBar_RestraintSize})
        Me.StatusBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.StatusBar.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.ShowItemToolTips = True
        Me.StatusBar.Size = New System.Drawing.Size(1064, 28)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 6
        '
        'StatusBar_lbl_LogoPriroNor
        '
        Me.StatusBar_lbl_LogoPriroNor.AutoSize = False
        Me.StatusBar_lbl_LogoPriroNor.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_LogoPriroNor.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_LogoPriroNor.DoubleClickEnabled = True
        Me.StatusBar_lbl_LogoPriroNor.Image = CType(resources.GetObject("StatusBar_lbl_LogoPriroNor.Image"), System.Drawing.Image)
        Me.StatusBar_lbl_LogoPriroNor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusBar_lbl_LogoPriroNor.Name = "StatusBar_lbl_LogoPriroNor"
        Me.StatusBar_lbl_LogoPriroNor.Size = New System.Drawing.Size(120, 23)
        Me.StatusBar_lbl_LogoPriroNor.Text = "PriroNor"
        Me.StatusBar_lbl_LogoPriroNor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StatusBar_lbl_LogoPriroNor.ToolTipText = "www.steel-sections.example/sections"
        '
        'StatusBar_lbl_LogoELNEVIK
        '
        Me.StatusBar_lbl_LogoELNEVIK.AutoSize = False
        Me.StatusBar_lbl_LogoELNEVIK.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_LogoELNEVIK.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_LogoELNEVIK.DoubleClickEnabled = True
        Me.StatusBar_lbl_LogoELNEVIK.Image = CType(resources.GetObject("StatusBar_lbl_LogoELNEVIK.Image"), System.Drawing.Image)
        Me.StatusBar_lbl_LogoELNEVIK.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusBar_lbl_LogoELNEVIK.ImageTransparentColor = System.Drawing.Color.White
        Me.StatusBar_lbl_LogoELNEVIK.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBar_lbl_LogoELNEVIK.Name = "StatusBar_lbl_LogoELNEVIK"
        Me.StatusBar_lbl_LogoELNEVIK.Size = New System.Drawing.Size(60, 23)
        Me.StatusBar_lbl_LogoELNEVIK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StatusBar_lbl_LogoELNEVIK.ToolTipText = "www.construction-institute.example"
        '
        'StatusBar_lbl_Langue
        '
        Me.StatusBar_lbl_Langue.AutoSize = False
        Me.StatusBar_lbl_Langue.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_Langue.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_Langue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StatusBar_lbl_Langue.DoubleClickEnabled = True
        Me.StatusBar_lbl_Langue.Image = CType(resources.GetObject("StatusBar_lbl_Langue.Image"), System.Drawing.Image)
        Me.StatusBar_lbl_Langue.Name = "StatusBar_lbl_Langue"
        Me.StatusBar_lbl_Langue.Size = New System.Drawing.Size(40, 23)
        Me.StatusBar_lbl_Langue.Text = "EN"
        Me.StatusBar_lbl_Langue.ToolTipText = "Interface language"
        '
        'StatusBar_lbl_Unit
        '
        Me.StatusBar_lbl_Unit.AutoSize = False
        Me.StatusBar_lbl_Unit.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_Unit.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_Unit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StatusBar_lbl_Unit.DoubleClickEnabled = True
        Me.StatusBar_lbl_Unit.Image = CType(resources.GetObject("StatusBar_lbl_Unit.Image"), System.Drawing.Image)
        Me.StatusBar_lbl_Unit.Name = "StatusBar_lbl_Unit"
        Me.StatusBar_lbl_Unit.Size = New System.Drawing.Size(40, 23)
        Me.StatusBar_lbl_Unit.Text = "Units"
        Me.StatusBar_lbl_Unit.ToolTipText = "Units"
        '
        'StatusBar_lbl_NiveauNDC
        '
        Me.StatusBar_lbl_NiveauNDC.AutoSize = False
        Me.StatusBar_lbl_NiveauNDC.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_NiveauNDC.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_NiveauNDC.DoubleClickEnabled = True
        Me.StatusBar_lbl_NiveauNDC.Name = "StatusBar_lbl_NiveauNDC"
        Me.StatusBar_lbl_NiveauNDC.Size = New System.Drawing.Size(120, 23)
        Me.StatusBar_lbl_NiveauNDC.Text = "Synthesis"
        Me.StatusBar_lbl_NiveauNDC.ToolTipText = "Detail level"
        '
        'StatusBar_lbl_LengthUnit
        '
        Me.StatusBar_lbl_LengthUnit.AutoSize = False
        Me.StatusBar_lbl_LengthUnit.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_LengthUnit.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_LengthUnit.DoubleClickEnabled = True
        Me.StatusBar_lbl_LengthUnit.Name = "StatusBar_lbl_LengthUnit"
        Me.StatusBar_lbl_LengthUnit.Size = New System.Drawing.Size(160, 23)
        Me.StatusBar_lbl_LengthUnit.Text = "Length Unit : m"
        Me.StatusBar_lbl_LengthUnit.ToolTipText = "Length Unit"
        '
        'StatusBar_lbl_ForcesUnit
        '
        Me.StatusBar_lbl_ForcesUnit.AutoSize = False
        Me.StatusBar_lbl_ForcesUnit.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_lbl_ForcesUnit.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_lbl_ForcesUnit.DoubleClickEnabled = True
        Me.StatusBar_lbl_ForcesUnit.Name = "StatusBar_lbl_ForcesUnit"
        Me.StatusBar_lbl_ForcesUnit.Size = New System.Drawing.Size(140, 23)
        Me.StatusBar_lbl_ForcesUnit.Text = "Force Unit : kN"
        Me.StatusBar_lbl_ForcesUnit.ToolTipText = "Force Unit"
        '
        'StatusBar_RestraintSize
        '
        Me.StatusBar_RestraintSize.AutoSize = False
        Me.StatusBar_RestraintSize.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_RestraintSize.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.StatusBar_RestraintSize.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.StatusBar_RestraintSize.Name = "StatusBar_RestraintSize"
        Me.StatusBar_RestraintSize.Size = New System.Drawing.Size(190, 23)
        Me.StatusBar_RestraintSize.Text = "  Restraints size :"
        Me.StatusBar_RestraintSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Split_Main
        '
        Me.Split_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split_Main.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split_Main.IsSplitterFixed = True
        Me.Split_Main.Location = New System.Drawing.Point(0, 24)
        Me.Split_Main.Name = "Split_Main"
        Me.Split_Main.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split_Main.Panel1
        '
        Me.Split_Main.Panel1.Controls.Add(Me.ToolsMain)
        Me.Split_Main.Panel1MinSize = 30
        '
        'Split_Main.Panel2
        '
        Me.Split_Main.Panel2.Controls.Add(Me.Split_Niveau1)
        Me.Split_Main.Size = New System.Drawing.Size(1064, 508)
        Me.Split_Main.SplitterDistance = 30
        Me.Split_Main.SplitterWidth = 2
        Me.Split_Main.TabIndex = 27
        '
        'Split_Niveau1
        '
        Me.Split_Niveau1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split_Niveau1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.Split_Niveau1.IsSplitterFixed = True
        Me.Split_Niveau1.Location = New System.Drawing.Point(0, 0)
        Me.Split_Niveau1.Name = "Split_Niveau1"
        Me.Split_Niveau1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split_Niveau1.Panel1
        '
        Me.Split_Niveau1.Panel1.Controls.Add(Me.Split_Niveau2)
        '
        'Split_Niveau1.Panel2
        '
        Me.Split_Niveau1.Panel2.Controls.Add(Me.cmb_LoadCase)
        Me.Split_Niveau1.Panel2.Controls.Add(Me.lstupdown_RestraintSize)
        Me.Split_Niveau1.Panel2.Controls.Add(Me.status_Time)
        Me.Split_Niveau1.Panel2.Controls.Add(Me.StatusBar)
        Me.Split_Niveau1.Size = New System.Drawing.Size(1064, 476)
        Me.Split_Niveau1.SplitterDistance = 449
        Me.Split_Niveau1.SplitterWidth = 2
        Me.Split_Niveau1.TabIndex = 0
        '
        'Split_Niveau2
        '
        Me.Split_Niveau2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split_Niveau2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.Split_Niveau2.IsSplitterFixed = True
        Me.Split_Niveau2.Location = New System.Drawing.Point(0, 0)
        Me.Split_Niveau2.Name = "Split_Niveau2"
        Me.Split_Niveau2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split_Niveau2.Panel1
        '
        Me.Split_Niveau2.Panel1.Controls.Add(Me.Split_Niveau3)
        Me.Split_Niveau2.Panel1.Controls.Add(Me.VScrollBar_img_Main)
        Me.Split_Niveau2.Panel1.Controls.Add(Me.HScrollBar_img_Main)
        '
        'Split_Niveau2.Panel2
        '
        Me.Split_Niveau2.Panel2.Controls.Add(Me.status_CopyPortalFrame)
        Me.Split_Niveau2.Panel2.Controls.Add(Me.Toolbar_Graphique)
        Me.Split_Niveau2.Size = New System.Drawing.Size(1064, 449)
        Me.Split_Niveau2.SplitterDistance = 422
        Me.Split_Niveau2.SplitterWidth = 2
        Me.Split_Niveau2.TabIndex = 28
        '
        'Split_Niveau3
        '
        Me.Split_Niveau3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split_Niveau3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split_Niveau3.IsSplitterFixed = True
        Me.Split_Niveau3.Location = New System.Drawing.Point(0, 0)
        Me.Split_Niveau3.Name = "Split_Niveau3"
        Me.Split_Niveau3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split_Niveau3.Panel1
        '
        Me.Split_Niveau3.Panel1.Controls.Add(Me.tab_PortalPlus_btn_Close)
        Me.Split_Niveau3.Panel1.Controls.Add(Me.tab_PortalPlus)
        Me.Split_Niveau3.Panel1MinSize = 20
        '
        'Split_Niveau3.Panel2
        '
        Me.Split_Niveau3.Panel2.Controls.Add(Me.split_Niveau4)
        Me.Split_Niveau3.Size = New System.Drawing.Size(1064, 422)
        Me.Split_Niveau3.SplitterDistance = 21
        Me.Split_Niveau3.SplitterWidth = 1
        Me.Split_Niveau3.TabIndex = 29
        '
        'tab_PortalPlus_btn_Close
        '
        Me.tab_PortalPlus_btn_Close.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab_PortalPlus_btn_Close.BackColor = System.Drawing.Color.IndianRed
        Me.tab_PortalPlus_btn_Close.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.tab_PortalPlus_btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_PortalPlus_btn_Close.Image = CType(resources.GetObject("tab_PortalPlus_btn_Close.Image"), System.Drawing.Image)
        Me.tab_PortalPlus_btn_Close.Location = New System.Drawing.Point(1042, 2)
        Me.tab_PortalPlus_btn_Close.Name = "tab_PortalPlus_btn_Close"
        Me.tab_PortalPlus_btn_Close.Size = New System.Drawing.Size(20, 18)
        Me.tab_PortalPlus_btn_Close.TabIndex = 4
        Me.tip_Main.SetToolTip(Me.tab_PortalPlus_btn_Close, "Close")
        Me.tab_PortalPlus_btn_Close.UseVisualStyleBackColor = False
        '
        'tab_PortalPlus
        '
        Me.tab_PortalPlus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab_PortalPlus.ContextMenuStrip = Me.cmnu_tab
        Me.tab_PortalPlus.Controls.Add(Me.tab_Building)
        Me.tab_PortalPlus.Location = New System.Drawing.Point(0, 0)
        Me.tab_PortalPlus.Name = "tab_PortalPlus"
        Me.tab_PortalPlus.SelectedIndex = 0
        Me.tab_PortalPlus.Size = New System.Drawing.Size(1042, 21)
        Me.tab_PortalPlus.TabIndex = 2
        '
        'cmnu_tab
        '
        Me.cmnu_tab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu_tab_Copy, Me.cmnu_tab_Separator, Me.cmnu_tab_Close, Me.cmnu_tab_CloseAll})
        Me.cmnu_tab.Name = "cmnu_tab"
        Me.cmnu_tab.Size = New System.Drawing.Size(172, 76)
        '
        'cmnu_tab_Copy
        '
        Me.cmnu_tab_Copy.Name = "cmnu_tab_Copy"
        Me.cmnu_tab_Copy.Size = New System.Drawing.Size(171, 22)
        Me.cmnu_tab_Copy.Text = "Co&py to"
        '
        'cmnu_tab_Separator
        '
        Me.cmnu_tab_Separator.Name = "cmnu_tab_Separator"
        Me.cmnu_tab_Separator.Size = New System.Drawing.Size(168, 6)
        '
        'cmnu_tab_Close
        '
        Me.cmnu_tab_Close.Name = "cmnu_tab_Close"
        Me.cmnu_tab_Close.Size = New System.Drawing.Size(171, 22)
        Me.cmnu_tab_Close.Text = "&Close Portal frame"
        '
        'cmnu_tab_CloseAll
        '
        Me.cmnu_tab_CloseAll.Name = "cmnu_tab_CloseAll"
        Me.cmnu_tab_CloseAll.Size = New System.Drawing.Size(171, 22)
        Me.cmnu_tab_CloseAll.Text = "Close &All"
        '
        'tab_Building
        '
        Me.tab_Building.Location = New System.Drawing.Point(4, 22)
        Me.tab_Building.Name = "tab_Building"
        Me.tab_Building.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Building.Size = New System.Drawing.Size(1034, 0)
        Me.tab_Building.TabIndex = 0
        Me.tab_Building.Text = "Building"
        Me.tab_Building.UseVisualStyleBackColor = True
        '
        'split_Niveau4
        '
        Me.split_Niveau4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_Niveau4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.split_Niveau4.IsSplitterFixed = True
        Me.split_Niveau4.Location = New System.Drawing.Point(0, 0)
        Me.split_Niveau4.Name = "split_Niveau4"
        '
        'split_Niveau4.Panel1
        '
        Me.split_Niveau4.Panel1.Controls.Add(Me.panel_Avancement)
        Me.split_Niveau4.Panel1.Controls.Add(Me.panel_Criteria)
        Me.split_Niveau4.Panel1.Controls.Add(Me.txt_Fortran_VB)
        Me.split_Niveau4.Panel1.Controls.Add(Me.txt_TagLTB)
        Me.split_Niveau4.Panel1.Controls.Add(Me.txt_Tag)
        Me.split_Niveau4.Panel1.Controls.Add(Me.panel_Layers)
        Me.split_Niveau4.Panel1.Controls.Add(Me.panel_Results)
        Me.split_Niveau4.Panel1.Controls.Add(Me.img_Main)
        '
        'split_Niveau4.Panel2
        '
        Me.split_Niveau4.Panel2.Controls.Add(Me.Toolbar_Zoom)
        Me.split_Niveau4.Panel2MinSize = 32
        Me.split_Niveau4.Size = New System.Drawing.Size(1064, 400)
        Me.split_Niveau4.SplitterDistance = 1031
        Me.split_Niveau4.SplitterWidth = 1
        Me.split_Niveau4.TabIndex = 31
        '
        'panel_Avancement
        '
        Me.panel_Avancement.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel_Avancement.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Avancement.Controls.Add(Me.split_Avancement)
        Me.panel_Avancement.Location = New System.Drawing.Point(5, 156)
        Me.panel_Avancement.Name = "panel_Avancement"
        Me.panel_Avancement.Size = New System.Drawing.Size(313, 76)
        Me.panel_Avancement.TabIndex = 35
        Me.panel_Avancement.Visible = False
        '
        'split_Avancement
        '
        Me.split_Avancement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_Avancement.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split_Avancement.IsSplitterFixed = True
        Me.split_Avancement.Location = New System.Drawing.Point(0, 0)
        Me.split_Avancement.Name = "split_Avancement"
        Me.split_Avancement.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'split_Avancement.Panel1
        '
        Me.split_Avancement.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.split_Avancement.Panel1.Controls.Add(Me.panelAvancement_btn_Close)
        Me.split_Avancement.Panel1.Controls.Add(Me.lbl_panelAvancement_Text)
        Me.split_Avancement.Panel1MinSize = 10
        '
        'split_Avancement.Panel2
        '
        Me.split_Avancement.Panel2.Controls.Add(Me.lbl_panelAvancement_Task)
        Me.split_Avancement.Panel2.Controls.Add(Me.pbar_Avancement)
        Me.split_Avancement.Size = New System.Drawing.Size(311, 74)
        Me.split_Avancement.SplitterDistance = 15
        Me.split_Avancement.SplitterWidth = 1
        Me.split_Avancement.TabIndex = 0
        '
        'panelAvancement_btn_Close
        '
        Me.panelAvancement_btn_Close.BackColor = System.Drawing.Color.IndianRed
        Me.panelAvancement_btn_Close.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelAvancement_btn_Close.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.panelAvancement_btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelAvancement_btn_Close.Image = CType(resources.GetObject("panelAvancement_btn_Close.Image"), System.Drawing.Image)
        Me.panelAvancement_btn_Close.Location = New System.Drawing.Point(295, 0)
        Me.panelAvancement_btn_Close.Name = "panelAvancement_btn_Close"
        Me.panelAvancement_btn_Close.Size = New System.Drawing.Size(16, 15)
        Me.panelAvancement_btn_Close.TabIndex = 2
        Me.tip_Main.SetToolTip(Me.panelAvancement_btn_Close, "Close")
        Me.panelAvancement_btn_Close.UseVisualStyleBackColor = False
        '
        'lbl_panelAvancement_Text
        '
        Me.lbl_panelAvancement_Text.AutoSize = True
        Me.lbl_panelAvancement_Text.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_panelAvancement_Text.ForeColor = System.Drawing.Color.White
        Me.lbl_panelAvancement_Text.Location = New System.Drawing.Point(0, 0)
        Me.lbl_panelAvancement_Text.Name = "lbl_panelAvancement_Text"
        Me.lbl_panelAvancement_Text.Size = New System.Drawing.Size(67, 13)
        Me.lbl_panelAvancement_Text.TabIndex = 1
        Me.lbl_panelAvancement_Text.Text = "Avancement"
        '
        'lbl_panelAvancement_Task
        '
        Me.lbl_panelAvancement_Task.AutoSize = True
        Me.lbl_panelAvancement_Task.ForeColor = System.Drawing.Color.Blue
        Me.lbl_panelAvancement_Task.Location = New System.Drawing.Point(12, 8)
        Me.lbl_panelAvancement_Task.Name = "lbl_panelAvancement_Task"
        Me.lbl_panelAvancement_Task.Size = New System.Drawing.Size(38, 13)
        Me.lbl_panelAvancement_Task.TabIndex = 3
        Me.lbl_panelAvancement_Task.Text = "Tâche"
        '
        'pbar_Avancement
        '
        Me.pbar_Avancement.Location = New System.Drawing.Point(12, 28)
        Me.pbar_Avancement.MarqueeAnimationSpeed = 1
        Me.pbar_Avancement.Name = "pbar_Avancement"
        Me.pbar_Avancement.Size = New System.Drawing.Size(287, 19)
        Me.pbar_Avancement.TabIndex = 4
        '
        'panel_Criteria
        '
        Me.panel_Criteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel_Criteria.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Criteria.Controls.Add(Me.split_panelCriteria)
        Me.panel_Criteria.Location = New System.Drawing.Point(147, 238)
        Me.panel_Criteria.Name = "panel_Criteria"
        Me.panel_Criteria.Size = New System.Drawing.Size(561, 76)
        Me.panel_Criteria.TabIndex = 34
        '
        'split_panelCriteria
        '
        Me.split_panelCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_panelCriteria.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split_panelCriteria.IsSplitterFixed = True
        Me.split_panelCriteria.Location = New System.Drawing.Point(0, 0)
        Me.split_panelCriteria.Name = "split_panelCriteria"
        Me.split_panelCriteria.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'split_panelCriteria.Panel1
        '
        Me.split_panelCriteria.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.split_panelCriteria.Panel1.Controls.Add(Me.panelCriteria_btn_Close)
        Me.split_panelCriteria.Panel1.Controls.Add(Me.lbl_panelCriteria)
        Me.split_panelCriteria.Panel1MinSize = 10
        '
        'split_panelCriteria.Panel2
        '
        Me.split_panelCriteria.Panel2.Controls.Add(Me.grp_panelCriteria_Combination)
        Me.split_panelCriteria.Panel2.Controls.Add(Me.grp_panelCriteria)
        Me.split_panelCriteria.Size = New System.Drawing.Size(559, 74)
        Me.split_panelCriteria.SplitterDistance = 15
        Me.split_panelCriteria.SplitterWidth = 1
        Me.split_panelCriteria.TabIndex = 33
        '
        'panelCriteria_btn_Close
        '
        Me.panelCriteria_btn_Close.BackColor = System.Drawing.Color.IndianRed
        Me.panelCriteria_btn_Close.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelCriteria_btn_Close.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.panelCriteria_btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelCriteria_btn_Close.Image = CType(resources.GetObject("panelCriteria_btn_Close.Image"), System.Drawing.Image)
        Me.panelCriteria_btn_Close.Location = New System.Drawing.Point(543, 0)
        Me.panelCriteria_btn_Close.Name = "panelCriteria_btn_Close"
        Me.panelCriteria_btn_Close.Size = New System.Drawing.Size(16, 15)
        Me.panelCriteria_btn_Close.TabIndex = 5
        Me.tip_Main.SetToolTip(Me.panelCriteria_btn_Close, "Close")
        Me.panelCriteria_btn_Close.UseVisualStyleBackColor = False
        '
        'lbl_panelCriteria
        '
        Me.lbl_panelCriteria.AutoSize = True
        Me.lbl_panelCriteria.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_panelCriteria.ForeColor = System.Drawing.Color.White
        Me.lbl_panelCriteria.Location = New System.Drawing.Point(0, 0)
        Me.lbl_panelCriteria.Name = "lbl_panelCriteria"
        Me.lbl_panelCriteria.Size = New System.Drawing.Size(39, 13)
        Me.lbl_panelCriteria.TabIndex = 0
        Me.lbl_panelCriteria.Text = "Criteria"
        '
        'grp_panelCriteria_Combination
        '
        Me.grp_panelCriteria_Combination.Controls.Add(Me.cmb_panelCriteria_Combination)
        Me.grp_panelCriteria_Combination.Location = New System.Drawing.Point(5, 5)
        Me.grp_panelCriteria_Combination.Name = "grp_panelCriteria_Combination"
        Me.grp_panelCriteria_Combination.Size = New System.Drawing.Size(83, 46)
        Me.grp_panelCriteria_Combination.TabIndex = 1
        Me.grp_panelCriteria_Combination.TabStop = False
        Me.grp_panelCriteria_Combination.Text = "Combination"
        '
        'cmb_panelCriteria_Combination
        '
        Me.cmb_panelCriteria_Combination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelCriteria_Combination.FormattingEnabled = True
        Me.cmb_panelCriteria_Combination.Items.AddRange(New Object() {"ULS", "SLS"})
        Me.cmb_panelCriteria_Combination.Location = New System.Drawing.Point(8, 17)
        Me.cmb_panelCriteria_Combination.Name = "cmb_panelCriteria_Combination"
        Me.cmb_panelCriteria_Combination.Size = New System.Drawing.Size(67, 21)
        Me.cmb_panelCriteria_Combination.TabIndex = 2
        '
        'grp_panelCriteria
        '
        Me.grp_panelCriteria.Controls.Add(Me.lbl_panelCriteria_Criteria)
        Me.grp_panelCriteria.Controls.Add(Me.cmb_panelCriteria_Gamma)
        Me.grp_panelCriteria.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.grp_panelCriteria.Location = New System.Drawing.Point(94, 5)
        Me.grp_panelCriteria.Name = "grp_panelCriteria"
        Me.grp_panelCriteria.Size = New System.Drawing.Size(461, 46)
        Me.grp_panelCriteria.TabIndex = 3
        Me.grp_panelCriteria.TabStop = False
        Me.grp_panelCriteria.Text = "G"
        '
        'lbl_panelCriteria_Criteria
        '
        Me.lbl_panelCriteria_Criteria.AutoSize = True
        Me.lbl_panelCriteria_Criteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_panelCriteria_Criteria.Location = New System.Drawing.Point(111, 20)
        Me.lbl_panelCriteria_Criteria.Name = "lbl_panelCriteria_Criteria"
        Me.lbl_panelCriteria_Criteria.Size = New System.Drawing.Size(60, 13)
        Me.lbl_panelCriteria_Criteria.TabIndex = 2
        Me.lbl_panelCriteria_Criteria.Text = "Resistance"
        '
        'cmb_panelCriteria_Gamma
        '
        Me.cmb_panelCriteria_Gamma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelCriteria_Gamma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_panelCriteria_Gamma.FormattingEnabled = True
        Me.cmb_panelCriteria_Gamma.Items.AddRange(New Object() {"max", "N", "V", "M", "MN", "MV", "MNV", "Vb", "MNVb", "by", "bz", "LT", "bMN1", "bMN2"})
        Me.cmb_panelCriteria_Gamma.Location = New System.Drawing.Point(16, 17)
        Me.cmb_panelCriteria_Gamma.Name = "cmb_panelCriteria_Gamma"
        Me.cmb_panelCriteria_Gamma.Size = New System.Drawing.Size(89, 21)
        Me.cmb_panelCriteria_Gamma.TabIndex = 4
        '
        'txt_Fortran_VB
        '
        Me.txt_Fortran_VB.Location = New System.Drawing.Point(535, 67)
        Me.txt_Fortran_VB.Name = "txt_Fortran_VB"
        Me.txt_Fortran_VB.Size = New System.Drawing.Size(100, 20)
        Me.txt_Fortran_VB.TabIndex = 32
        Me.txt_Fortran_VB.TabStop = False
        Me.txt_Fortran_VB.Tag = "   "
        Me.txt_Fortran_VB.Visible = False
        '
        'txt_TagLTB
        '
        Me.txt_TagLTB.Location = New System.Drawing.Point(429, 67)
        Me.txt_TagLTB.Name = "txt_TagLTB"
        Me.txt_TagLTB.Size = New System.Drawing.Size(100, 20)
        Me.txt_TagLTB.TabIndex = 31
        Me.txt_TagLTB.TabStop = False
        Me.txt_TagLTB.Tag = "   "
        Me.txt_TagLTB.Visible = False
        '
        'txt_Tag
        '
        Me.txt_Tag.Location = New System.Drawing.Point(323, 67)
        Me.txt_Tag.Name = "txt_Tag"
        Me.txt_Tag.Size = New System.Drawing.Size(100, 20)
        Me.txt_Tag.TabIndex = 30
        Me.txt_Tag.TabStop = False
        Me.txt_Tag.Tag = "   "
        Me.txt_Tag.Visible = False
        '
        'panel_Layers
        '
        Me.panel_Layers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel_Layers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Layers.Controls.Add(Me.split_panelLayers)
        Me.panel_Layers.Location = New System.Drawing.Point(5, 238)
        Me.panel_Layers.Name = "panel_Layers"
        Me.panel_Layers.Size = New System.Drawing.Size(139, 158)
        Me.panel_Layers.TabIndex = 28
        '
        'split_panelLayers
        '
        Me.split_panelLayers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_panelLayers.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split_panelLayers.IsSplitterFixed = True
        Me.split_panelLayers.Location = New System.Drawing.Point(0, 0)
        Me.split_panelLayers.Name = "split_panelLayers"
        Me.split_panelLayers.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'split_panelLayers.Panel1
        '
        Me.split_panelLayers.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.split_panelLayers.Panel1.Controls.Add(Me.Frm_Layers_btn_Close)
        Me.split_panelLayers.Panel1.Controls.Add(Me.lbl_Frm_Layers_Title)
        Me.split_panelLayers.Panel1MinSize = 10
        '
        'split_panelLayers.Panel2
        '
        Me.split_panelLayers.Panel2.Controls.Add(Me.grp_Layers)
        Me.split_panelLayers.Size = New System.Drawing.Size(137, 156)
        Me.split_panelLayers.SplitterDistance = 15
        Me.split_panelLayers.SplitterWidth = 1
        Me.split_panelLayers.TabIndex = 0
        '
        'Frm_Layers_btn_Close
        '
        Me.Frm_Layers_btn_Close.BackColor = System.Drawing.Color.IndianRed
        Me.Frm_Layers_btn_Close.Dock = System.Windows.Forms.DockStyle.Right
        Me.Frm_Layers_btn_Close.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Frm_Layers_btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Frm_Layers_btn_Close.Image = CType(resources.GetObject("Frm_Layers_btn_Close.Image"), System.Drawing.Image)
        Me.Frm_Layers_btn_Close.Location = New System.Drawing.Point(121, 0)
        Me.Frm_Layers_btn_Close.Name = "Frm_Layers_btn_Close"
        Me.Frm_Layers_btn_Close.Size = New System.Drawing.Size(16, 15)
        Me.Frm_Layers_btn_Close.TabIndex = 10
        Me.tip_Main.SetToolTip(Me.Frm_Layers_btn_Close, "Close")
        Me.Frm_Layers_btn_Close.UseVisualStyleBackColor = False
        '
        'lbl_Frm_Layers_Title
        '
        Me.lbl_Frm_Layers_Title.AutoSize = True
        Me.lbl_Frm_Layers_Title.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_Frm_Layers_Title.ForeColor = System.Drawing.Color.White
        Me.lbl_Frm_Layers_Title.Location = New System.Drawing.Point(0, 0)
        Me.lbl_Frm_Layers_Title.Name = "lbl_Frm_Layers_Title"
        Me.lbl_Frm_Layers_Title.Size = New System.Drawing.Size(38, 13)
        Me.lbl_Frm_Layers_Title.TabIndex = 9
        Me.lbl_Frm_Layers_Title.Text = "Layers"
        '
        'grp_Layers
        '
        Me.grp_Layers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Layers.Location = New System.Drawing.Point(4, 4)
        Me.grp_Layers.Name = "grp_Layers"
        Me.grp_Layers.Size = New System.Drawing.Size(130, 133)
        Me.grp_Layers.TabIndex = 11
        Me.grp_Layers.TabStop = False
        '
        'panel_Results
        '
        Me.panel_Results.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel_Results.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Results.Controls.Add(Me.split_panelResults)
        Me.panel_Results.Location = New System.Drawing.Point(147, 320)
        Me.panel_Results.Name = "panel_Results"
        Me.panel_Results.Size = New System.Drawing.Size(825, 76)
        Me.panel_Results.TabIndex = 29
        '
        'split_panelResults
        '
        Me.split_panelResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_panelResults.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split_panelResults.IsSplitterFixed = True
        Me.split_panelResults.Location = New System.Drawing.Point(0, 0)
        Me.split_panelResults.Name = "split_panelResults"
        Me.split_panelResults.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'split_panelResults.Panel1
        '
        Me.split_panelResults.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.split_panelResults.Panel1.Controls.Add(Me.panelResults_btn_Close)
        Me.split_panelResults.Panel1.Controls.Add(Me.lbl_panelResults)
        Me.split_panelResults.Panel1MinSize = 10
        '
        'split_panelResults.Panel2
        '
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_ModalAnalysis)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Imperfection)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Amplify)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Values)
        Me.split_panelResults.Panel2.Controls.Add(Me.chk_panelResults_u)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Case)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Analysis)
        Me.split_panelResults.Panel2.Controls.Add(Me.chk_panelResults_M)
        Me.split_panelResults.Panel2.Controls.Add(Me.grp_panelResults_Type)
        Me.split_panelResults.Panel2.Controls.Add(Me.chk_panelResults_N)
        Me.split_panelResults.Panel2.Controls.Add(Me.chk_panelResults_V)
        Me.split_panelResults.Size = New System.Drawing.Size(823, 74)
        Me.split_panelResults.SplitterDistance = 15
        Me.split_panelResults.SplitterWidth = 1
        Me.split_panelResults.TabIndex = 0
        '
        'panelResults_btn_Close
        '
        Me.panelResults_btn_Close.BackColor = System.Drawing.Color.IndianRed
        Me.panelResults_btn_Close.Dock = System.Windows.Forms.DockStyle.Right
        Me.panelResults_btn_Close.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.panelResults_btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelResults_btn_Close.Image = CType(resources.GetObject("panelResults_btn_Close.Image"), System.Drawing.Image)
        Me.panelResults_btn_Close.Location = New System.Drawing.Point(807, 0)
        Me.panelResults_btn_Close.Name = "panelResults_btn_Close"
        Me.panelResults_btn_Close.Size = New System.Drawing.Size(16, 15)
        Me.panelResults_btn_Close.TabIndex = 1
        Me.tip_Main.SetToolTip(Me.panelResults_btn_Close, "Close")
        Me.panelResults_btn_Close.UseVisualStyleBackColor = False
        '
        'lbl_panelResults
        '
        Me.lbl_panelResults.AutoSize = True
        Me.lbl_panelResults.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_panelResults.ForeColor = System.Drawing.Color.White
        Me.lbl_panelResults.Location = New System.Drawing.Point(0, 0)
        Me.lbl_panelResults.Name = "lbl_panelResults"
        Me.lbl_panelResults.Size = New System.Drawing.Size(42, 13)
        Me.lbl_panelResults.TabIndex = 0
        Me.lbl_panelResults.Text = "Results"
        '
        'grp_panelResults_ModalAnalysis
        '
        Me.grp_panelResults_ModalAnalysis.Controls.Add(Me.rtxt_panelResults_Period)
        Me.grp_panelResults_ModalAnalysis.Controls.Add(Me.cmb_panelResults_Mode)
        Me.grp_panelResults_ModalAnalysis.Location = New System.Drawing.Point(324, 5)
        Me.grp_panelResults_ModalAnalysis.Name = "grp_panelResults_ModalAnalysis"
        Me.grp_panelResults_ModalAnalysis.Size = New System.Drawing.Size(201, 46)
        Me.grp_panelResults_ModalAnalysis.TabIndex = 7
        Me.grp_panelResults_ModalAnalysis.TabStop = False
        Me.grp_panelResults_ModalAnalysis.Text = "Modal analysis"
        '
        'rtxt_panelResults_Period
        '
        Me.rtxt_panelResults_Period.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_panelResults_Period.ForeColor = System.Drawing.Color.Blue
        Me.rtxt_panelResults_Period.Location = New System.Drawing.Point(104, 20)
        Me.rtxt_panelResults_Period.Multiline = False
        Me.rtxt_panelResults_Period.Name = "rtxt_panelResults_Period"
        Me.rtxt_panelResults_Period.ReadOnly = True
        Me.rtxt_panelResults_Period.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtxt_panelResults_Period.Size = New System.Drawing.Size(91, 17)
        Me.rtxt_panelResults_Period.TabIndex = 6
        Me.rtxt_panelResults_Period.TabStop = False
        Me.rtxt_panelResults_Period.Text = ""
        '
        'cmb_panelResults_Mode
        '
        Me.cmb_panelResults_Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelResults_Mode.FormattingEnabled = True
        Me.cmb_panelResults_Mode.Location = New System.Drawing.Point(8, 17)
        Me.cmb_panelResults_Mode.Name = "cmb_panelResults_Mode"
        Me.cmb_panelResults_Mode.Size = New System.Drawing.Size(76, 21)
        Me.cmb_panelResults_Mode.TabIndex = 5
        '
        'grp_panelResults_Imperfection
        '
        Me.grp_panelResults_Imperfection.Controls.Add(Me.cmb_panelResults_Imperfection)
        Me.grp_panelResults_Imperfection.Location = New System.Drawing.Point(432, 5)
        Me.grp_panelResults_Imperfection.Name = "grp_panelResults_Imperfection"
        Me.grp_panelResults_Imperfection.Size = New System.Drawing.Size(93, 46)
        Me.grp_panelResults_Imperfection.TabIndex = 17
        Me.grp_panelResults_Imperfection.TabStop = False
        Me.grp_panelResults_Imperfection.Text = "Imperfection"
        '
        'cmb_panelResults_Imperfection
        '
        Me.cmb_panelResults_Imperfection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelResults_Imperfection.FormattingEnabled = True
        Me.cmb_panelResults_Imperfection.Items.AddRange(New Object() {"Without", "With +phi", "With -phi"})
        Me.cmb_panelResults_Imperfection.Location = New System.Drawing.Point(8, 17)
        Me.cmb_panelResults_Imperfection.Name = "cmb_panelResults_Imperfection"
        Me.cmb_panelResults_Imperfection.Size = New System.Drawing.Size(79, 21)
        Me.cmb_panelResults_Imperfection.TabIndex = 5
        '
        'grp_panelResults_Amplify
        '
        Me.grp_panelResults_Amplify.Controls.Add(Me.lstupdown_panelResults_Amplify)
        Me.grp_panelResults_Amplify.Location = New System.Drawing.Point(531, 5)
        Me.grp_panelResults_Amplify.Name = "grp_panelResults_Amplify"
        Me.grp_panelResults_Amplify.Size = New System.Drawing.Size(86, 46)
        Me.grp_panelResults_Amplify.TabIndex = 8
        Me.grp_panelResults_Amplify.TabStop = False
        Me.grp_panelResults_Amplify.Text = "Amplification"
        '
        'lstupdown_panelResults_Amplify
        '
        Me.lstupdown_panelResults_Amplify.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstupdown_panelResults_Amplify.Location = New System.Drawing.Point(20, 18)
        Me.lstupdown_panelResults_Amplify.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.lstupdown_panelResults_Amplify.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.lstupdown_panelResults_Amplify.Name = "lstupdown_panelResults_Amplify"
        Me.lstupdown_panelResults_Amplify.Size = New System.Drawing.Size(40, 20)
        Me.lstupdown_panelResults_Amplify.TabIndex = 9
        Me.tip_Main.SetToolTip(Me.lstupdown_panelResults_Amplify, "Amplification of diagrams")
        Me.lstupdown_panelResults_Amplify.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'grp_panelResults_Values
        '
        Me.grp_panelResults_Values.Controls.Add(Me.chk_panelResults_ShowValues)
        Me.grp_panelResults_Values.Location = New System.Drawing.Point(739, 5)
        Me.grp_panelResults_Values.Name = "grp_panelResults_Values"
        Me.grp_panelResults_Values.Size = New System.Drawing.Size(81, 46)
        Me.grp_panelResults_Values.TabIndex = 15
        Me.grp_panelResults_Values.TabStop = False
        Me.grp_panelResults_Values.Text = "Values"
        '
        'chk_panelResults_ShowValues
        '
        Me.chk_panelResults_ShowValues.AutoSize = True
        Me.chk_panelResults_ShowValues.Checked = True
        Me.chk_panelResults_ShowValues.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_panelResults_ShowValues.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_panelResults_ShowValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_panelResults_ShowValues.Location = New System.Drawing.Point(12, 19)
        Me.chk_panelResults_ShowValues.Name = "chk_panelResults_ShowValues"
        Me.chk_panelResults_ShowValues.Size = New System.Drawing.Size(53, 17)
        Me.chk_panelResults_ShowValues.TabIndex = 14
        Me.chk_panelResults_ShowValues.Text = "Show"
        Me.chk_panelResults_ShowValues.UseVisualStyleBackColor = True
        '
        'chk_panelResults_u
        '
        Me.chk_panelResults_u.AutoSize = True
        Me.chk_panelResults_u.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_panelResults_u.ForeColor = System.Drawing.Color.Magenta
        Me.chk_panelResults_u.Location = New System.Drawing.Point(621, 34)
        Me.chk_panelResults_u.Name = "chk_panelResults_u"
        Me.chk_panelResults_u.Size = New System.Drawing.Size(104, 17)
        Me.chk_panelResults_u.TabIndex = 13
        Me.chk_panelResults_u.Text = "Deformed shape"
        Me.chk_panelResults_u.UseVisualStyleBackColor = True
        '
        'grp_panelResults_Case
        '
        Me.grp_panelResults_Case.Controls.Add(Me.rtxt_panelResults_alphacr)
        Me.grp_panelResults_Case.Controls.Add(Me.cmb_panelResults_Case)
        Me.grp_panelResults_Case.Location = New System.Drawing.Point(150, 5)
        Me.grp_panelResults_Case.Name = "grp_panelResults_Case"
        Me.grp_panelResults_Case.Size = New System.Drawing.Size(168, 46)
        Me.grp_panelResults_Case.TabIndex = 4
        Me.grp_panelResults_Case.TabStop = False
        Me.grp_panelResults_Case.Text = "Combination"
        '
        'rtxt_panelResults_alphacr
        '
        Me.rtxt_panelResults_alphacr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_panelResults_alphacr.ForeColor = System.Drawing.Color.Blue
        Me.rtxt_panelResults_alphacr.Location = New System.Drawing.Point(104, 20)
        Me.rtxt_panelResults_alphacr.Multiline = False
        Me.rtxt_panelResults_alphacr.Name = "rtxt_panelResults_alphacr"
        Me.rtxt_panelResults_alphacr.ReadOnly = True
        Me.rtxt_panelResults_alphacr.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtxt_panelResults_alphacr.Size = New System.Drawing.Size(54, 17)
        Me.rtxt_panelResults_alphacr.TabIndex = 6
        Me.rtxt_panelResults_alphacr.TabStop = False
        Me.rtxt_panelResults_alphacr.Text = ""
        '
        'cmb_panelResults_Case
        '
        Me.cmb_panelResults_Case.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelResults_Case.FormattingEnabled = True
        Me.cmb_panelResults_Case.Location = New System.Drawing.Point(8, 17)
        Me.cmb_panelResults_Case.Name = "cmb_panelResults_Case"
        Me.cmb_panelResults_Case.Size = New System.Drawing.Size(90, 21)
        Me.cmb_panelResults_Case.TabIndex = 5
        '
        'grp_panelResults_Analysis
        '
        Me.grp_panelResults_Analysis.Controls.Add(Me.cmb_panelResults_Analysis)
        Me.grp_panelResults_Analysis.Location = New System.Drawing.Point(324, 5)
        Me.grp_panelResults_Analysis.Name = "grp_panelResults_Analysis"
        Me.grp_panelResults_Analysis.Size = New System.Drawing.Size(102, 46)
        Me.grp_panelResults_Analysis.TabIndex = 16
        Me.grp_panelResults_Analysis.TabStop = False
        Me.grp_panelResults_Analysis.Text = "Analysis"
        '
        'cmb_panelResults_Analysis
        '
        Me.cmb_panelResults_Analysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelResults_Analysis.FormattingEnabled = True
        Me.cmb_panelResults_Analysis.Items.AddRange(New Object() {"1st order", "2nd order"})
        Me.cmb_panelResults_Analysis.Location = New System.Drawing.Point(8, 17)
        Me.cmb_panelResults_Analysis.Name = "cmb_panelResults_Analysis"
        Me.cmb_panelResults_Analysis.Size = New System.Drawing.Size(87, 21)
        Me.cmb_panelResults_Analysis.TabIndex = 5
        '
        'chk_panelResults_M
        '
        Me.chk_panelResults_M.AutoSize = True
        Me.chk_panelResults_M.Checked = True
        Me.chk_panelResults_M.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_panelResults_M.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_panelResults_M.ForeColor = System.Drawing.Color.Red
        Me.chk_panelResults_M.Location = New System.Drawing.Point(702, 11)
        Me.chk_panelResults_M.Name = "chk_panelResults_M"
        Me.chk_panelResults_M.Size = New System.Drawing.Size(36, 17)
        Me.chk_panelResults_M.TabIndex = 12
        Me.chk_panelResults_M.Text = "M"
        Me.chk_panelResults_M.UseVisualStyleBackColor = True
        '
        'grp_panelResults_Type
        '
        Me.grp_panelResults_Type.Controls.Add(Me.cmb_panelResults_Type)
        Me.grp_panelResults_Type.Location = New System.Drawing.Point(5, 5)
        Me.grp_panelResults_Type.Name = "grp_panelResults_Type"
        Me.grp_panelResults_Type.Size = New System.Drawing.Size(140, 46)
        Me.grp_panelResults_Type.TabIndex = 2
        Me.grp_panelResults_Type.TabStop = False
        Me.grp_panelResults_Type.Text = "Type"
        '
        'cmb_panelResults_Type
        '
        Me.cmb_panelResults_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_panelResults_Type.FormattingEnabled = True
        Me.cmb_panelResults_Type.Items.AddRange(New Object() {"Load cases", "ULS combinations", "SLS combinations"})
        Me.cmb_panelResults_Type.Location = New System.Drawing.Point(7, 17)
        Me.cmb_panelResults_Type.Name = "cmb_panelResults_Type"
        Me.cmb_panelResults_Type.Size = New System.Drawing.Size(125, 21)
        Me.cmb_panelResults_Type.TabIndex = 3
        '
        'chk_panelResults_N
        '
        Me.chk_panelResults_N.AutoSize = True
        Me.chk_panelResults_N.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_panelResults_N.ForeColor = System.Drawing.Color.Blue
        Me.chk_panelResults_N.Location = New System.Drawing.Point(621, 11)
        Me.chk_panelResults_N.Name = "chk_panelResults_N"
        Me.chk_panelResults_N.Size = New System.Drawing.Size(35, 17)
        Me.chk_panelResults_N.TabIndex = 10
        Me.chk_panelResults_N.Text = "N"
        Me.chk_panelResults_N.UseVisualStyleBackColor = True
        '
        'chk_panelResults_V
        '
        Me.chk_panelResults_V.AutoSize = True
        Me.chk_panelResults_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_panelResults_V.ForeColor = System.Drawing.Color.Green
        Me.chk_panelResults_V.Location = New System.Drawing.Point(662, 11)
        Me.chk_panelResults_V.Name = "chk_panelResults_V"
        Me.chk_panelResults_V.Size = New System.Drawing.Size(34, 17)
        Me.chk_panelResults_V.TabIndex = 11
        Me.chk_panelResults_V.Text = "V"
        Me.chk_panelResults_V.UseVisualStyleBackColor = True
        '
        'Toolbar_Zoom
        '
        Me.Toolbar_Zoom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Toolbar_Zoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Toolbar_Zoom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Zoom_ZoomIn, Me.Toolbar_Zoom_ZoomOut, Me.Toolbar_Zoom_ZoomAll, Me.Toolbar_Zoom_Separator_ZoomAll, Me.Toolbar_Zoom_View3D, Me.Toolbar_Zoom_ViewX, Me.Toolbar_Zoom_ViewY})
        Me.Toolbar_Zoom.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.Toolbar_Zoom.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar_Zoom.Margin = New System.Windows.Forms.Padding(1)
        Me.Toolbar_Zoom.Name = "Toolbar_Zoom"
        Me.Toolbar_Zoom.Size = New System.Drawing.Size(32, 400)
        Me.Toolbar_Zoom.TabIndex = 1
        Me.Toolbar_Zoom.Text = "ToolStrip1"
        '
        'Toolbar_Zoom_ZoomIn
        '
        Me.Toolbar_Zoom_ZoomIn.AutoSize = False
        Me.Toolbar_Zoom_ZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_ZoomIn.Image = CType(resources.GetObject("Toolbar_Zoom_ZoomIn.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_ZoomIn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_ZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_ZoomIn.Name = "Toolbar_Zoom_ZoomIn"
        Me.Toolbar_Zoom_ZoomIn.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_ZoomIn.Text = "ToolStripButton1"
        Me.Toolbar_Zoom_ZoomIn.ToolTipText = "Zoom +"
        '
        'Toolbar_Zoom_ZoomOut
        '
        Me.Toolbar_Zoom_ZoomOut.AutoSize = False
        Me.Toolbar_Zoom_ZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_ZoomOut.Image = CType(resources.GetObject("Toolbar_Zoom_ZoomOut.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_ZoomOut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_ZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_ZoomOut.Name = "Toolbar_Zoom_ZoomOut"
        Me.Toolbar_Zoom_ZoomOut.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_ZoomOut.Text = "ToolStripButton2"
        Me.Toolbar_Zoom_ZoomOut.ToolTipText = "Zoom -"
        '
        'Toolbar_Zoom_ZoomAll
        '
        Me.Toolbar_Zoom_ZoomAll.AutoSize = False
        Me.Toolbar_Zoom_ZoomAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_ZoomAll.Image = CType(resources.GetObject("Toolbar_Zoom_ZoomAll.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_ZoomAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_ZoomAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_ZoomAll.Name = "Toolbar_Zoom_ZoomAll"
        Me.Toolbar_Zoom_ZoomAll.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_ZoomAll.Text = "ToolStripButton3"
        Me.Toolbar_Zoom_ZoomAll.ToolTipText = "Zoom All"
        '
        'Toolbar_Zoom_Separator_ZoomAll
        '
        Me.Toolbar_Zoom_Separator_ZoomAll.Name = "Toolbar_Zoom_Separator_ZoomAll"
        Me.Toolbar_Zoom_Separator_ZoomAll.Size = New System.Drawing.Size(30, 6)
        '
        'Toolbar_Zoom_View3D
        '
        Me.Toolbar_Zoom_View3D.AutoSize = False
        Me.Toolbar_Zoom_View3D.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_View3D.Image = CType(resources.GetObject("Toolbar_Zoom_View3D.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_View3D.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_View3D.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_View3D.Name = "Toolbar_Zoom_View3D"
        Me.Toolbar_Zoom_View3D.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_View3D.Text = "ToolStripButton1"
        '
        'Toolbar_Zoom_ViewX
        '
        Me.Toolbar_Zoom_ViewX.AutoSize = False
        Me.Toolbar_Zoom_ViewX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_ViewX.Image = CType(resources.GetObject("Toolbar_Zoom_ViewX.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_ViewX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_ViewX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_ViewX.Name = "Toolbar_Zoom_ViewX"
        Me.Toolbar_Zoom_ViewX.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_ViewX.Text = "ToolStripButton1"
        '
        'Toolbar_Zoom_ViewY
        '
        Me.Toolbar_Zoom_ViewY.AutoSize = False
        Me.Toolbar_Zoom_ViewY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Zoom_ViewY.Image = CType(resources.GetObject("Toolbar_Zoom_ViewY.Image"), System.Drawing.Image)
        Me.Toolbar_Zoom_ViewY.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Zoom_ViewY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Zoom_ViewY.Name = "Toolbar_Zoom_ViewY"
        Me.Toolbar_Zoom_ViewY.Size = New System.Drawing.Size(28, 28)
        Me.Toolbar_Zoom_ViewY.Text = "ToolStripButton1"
        '
        'VScrollBar_img_Main
        '
        Me.VScrollBar_img_Main.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar_img_Main.Location = New System.Drawing.Point(1172, 25)
        Me.VScrollBar_img_Main.Name = "VScrollBar_img_Main"
        Me.VScrollBar_img_Main.Size = New System.Drawing.Size(17, 1860)
        Me.VScrollBar_img_Main.TabIndex = 27
        '
        'HScrollBar_img_Main
        '
        Me.HScrollBar_img_Main.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar_img_Main.Location = New System.Drawing.Point(53, 1725)
        Me.HScrollBar_img_Main.Name = "HScrollBar_img_Main"
        Me.HScrollBar_img_Main.Size = New System.Drawing.Size(1161, 17)
        Me.HScrollBar_img_Main.TabIndex = 26
        '
        'status_CopyPortalFrame
        '
        Me.status_CopyPortalFrame.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.status_CopyPortalFrame.BackColor = System.Drawing.SystemColors.Control
        Me.status_CopyPortalFrame.Dock = System.Windows.Forms.DockStyle.None
        Me.status_CopyPortalFrame.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Toolbar_Graphique_btnCopy})
        Me.status_CopyPortalFrame.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.status_CopyPortalFrame.Location = New System.Drawing.Point(894, -1)
        Me.status_CopyPortalFrame.Name = "status_CopyPortalFrame"
        Me.status_CopyPortalFrame.ShowItemToolTips = True
        Me.status_CopyPortalFrame.Size = New System.Drawing.Size(169, 22)
        Me.status_CopyPortalFrame.SizingGrip = False
        Me.status_CopyPortalFrame.TabIndex = 8
        Me.status_CopyPortalFrame.Text = "StatusStrip1"
        '
        'Toolbar_Graphique_btnCopy
        '
        Me.Toolbar_Graphique_btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Toolbar_Graphique_btnCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PortalFrameAToolStripMenuItem, Me.PortalFrameBToolStripMenuItem})
        Me.Toolbar_Graphique_btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Toolbar_Graphique_btnCopy.Name = "Toolbar_Graphique_btnCopy"
        Me.Toolbar_Graphique_btnCopy.Size = New System.Drawing.Size(152, 20)
        Me.Toolbar_Graphique_btnCopy.Text = "Copy this portal frame to"
        '
        'PortalFrameAToolStripMenuItem
        '
        Me.PortalFrameAToolStripMenuItem.Name = "PortalFrameAToolStripMenuItem"
        Me.PortalFrameAToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PortalFrameAToolStripMenuItem.Text = "Portal Frame A"
        '
        'PortalFrameBToolStripMenuItem
        '
        Me.PortalFrameBToolStripMenuItem.Name = "PortalFrameBToolStripMenuItem"
        Me.PortalFrameBToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PortalFrameBToolStripMenuItem.Text = "Portal Frame B"
        '
        'Toolbar_Graphique
        '
        Me.Toolbar_Graphique.ContextMenuStrip = Me.cmnu_Main
        Me.Toolbar_Graphique.Dock = System.Windows.Forms.DockStyle.Top
        Me.Toolbar_Graphique.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.Toolbar_Graphique_Layers, Me.Toolbar_Graphique_References, Me.Toolbar_Graphique_FE, Me.Toolbar_Graphique_Dimensions, Me.Toolbar_Graphique_Sections, Me.Toolbar_Graphique_SteelGrade, Me.Toolbar_Graphique_Supports, Me.Toolbar_Graphique_LateralRestraints, Me.Toolbar_Graphique_Loads, Me.Toolbar_Graphique_Results, Me.Toolbar_Graphique_Critere, Me.Toolbar_Graphique_NodesID, Me.Toolbar_Graphique_ElementsID, Me.Toolbar_Graphique_Expert})
        Me.Toolbar_Graphique.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.Toolbar_Graphique.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar_Graphique.Name = "Toolbar_Graphique"
        Me.Toolbar_Graphique.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.Toolbar_Graphique.ShowItemToolTips = True
        Me.Toolbar_Graphique.Size = New System.Drawing.Size(1064, 27)
        Me.Toolbar_Graphique.SizingGrip = False
        Me.Toolbar_Graphique.TabIndex = 4
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusLabel3.Image = CType(resources.GetObject("ToolStripStatusLabel3.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripStatusLabel3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(8, 27)
        Me.ToolStripStatusLabel3.Text = "ToolStripStatusLabel1"
        '
        'Toolbar_Graphique_Layers
        '
        Me.Toolbar_Graphique_Layers.AutoSize = False
        Me.Toolbar_Graphique_Layers.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Layers.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Layers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Layers.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Layers.Image = CType(resources.GetObject("Toolbar_Graphique_Layers.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Layers.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Layers.Name = "Toolbar_Graphique_Layers"
        Me.Toolbar_Graphique_Layers.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Layers.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_Layers.ToolTipText = "Show Layers"
        '
        'Toolbar_Graphique_References
        '
        Me.Toolbar_Graphique_References.AutoSize = False
        Me.Toolbar_Graphique_References.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_References.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_References.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_References.DoubleClickEnabled = True
        Me.Toolbar_Graphique_References.Image = CType(resources.GetObject("Toolbar_Graphique_References.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_References.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_References.Name = "Toolbar_Graphique_References"
        Me.Toolbar_Graphique_References.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_References.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_References.ToolTipText = "Show References"
        '
        'Toolbar_Graphique_FE
        '
        Me.Toolbar_Graphique_FE.AutoSize = False
        Me.Toolbar_Graphique_FE.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_FE.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Toolbar_Graphique_FE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_FE.Image = CType(resources.GetObject("Toolbar_Graphique_FE.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_FE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Toolbar_Graphique_FE.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_FE.Name = "Toolbar_Graphique_FE"
        Me.Toolbar_Graphique_FE.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_FE.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.Toolbar_Graphique_FE.ToolTipText = "Finite Element Modeling"
        '
        'Toolbar_Graphique_Dimensions
        '
        Me.Toolbar_Graphique_Dimensions.AutoSize = False
        Me.Toolbar_Graphique_Dimensions.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Dimensions.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Dimensions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Dimensions.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Dimensions.Image = CType(resources.GetObject("Toolbar_Graphique_Dimensions.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Dimensions.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Dimensions.Name = "Toolbar_Graphique_Dimensions"
        Me.Toolbar_Graphique_Dimensions.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Dimensions.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_Dimensions.ToolTipText = "Show Dimensions"
        '
        'Toolbar_Graphique_Sections
        '
        Me.Toolbar_Graphique_Sections.AutoSize = False
        Me.Toolbar_Graphique_Sections.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Sections.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Sections.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Sections.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Sections.Image = CType(resources.GetObject("Toolbar_Graphique_Sections.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Sections.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Sections.Name = "Toolbar_Graphique_Sections"
        Me.Toolbar_Graphique_Sections.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Sections.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_Sections.ToolTipText = "Show Sections"
        '
        'Toolbar_Graphique_SteelGrade
        '
        Me.Toolbar_Graphique_SteelGrade.AutoSize = False
        Me.Toolbar_Graphique_SteelGrade.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_SteelGrade.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_SteelGrade.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_SteelGrade.DoubleClickEnabled = True
        Me.Toolbar_Graphique_SteelGrade.Image = CType(resources.GetObject("Toolbar_Graphique_SteelGrade.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_SteelGrade.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_SteelGrade.Name = "Toolbar_Graphique_SteelGrade"
        Me.Toolbar_Graphique_SteelGrade.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_SteelGrade.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_SteelGrade.ToolTipText = "Show Steel Grade"
        '
        'Toolbar_Graphique_Supports
        '
        Me.Toolbar_Graphique_Supports.AutoSize = False
        Me.Toolbar_Graphique_Supports.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Supports.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Supports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Supports.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Supports.Image = CType(resources.GetObject("Toolbar_Graphique_Supports.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Supports.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Supports.Name = "Toolbar_Graphique_Supports"
        Me.Toolbar_Graphique_Supports.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Supports.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_Supports.ToolTipText = "Show Supports and Connections"
        '
        'Toolbar_Graphique_LateralRestraints
        '
        Me.Toolbar_Graphique_LateralRestraints.AutoSize = False
        Me.Toolbar_Graphique_LateralRestraints.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_LateralRestraints.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_LateralRestraints.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_LateralRestraints.DoubleClickEnabled = True
        Me.Toolbar_Graphique_LateralRestraints.Image = CType(resources.GetObject("Toolbar_Graphique_LateralRestraints.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_LateralRestraints.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_LateralRestraints.Name = "Toolbar_Graphique_LateralRestraints"
        Me.Toolbar_Graphique_LateralRestraints.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_LateralRestraints.ToolTipText = "Show Lateral Restraints"
        '
        'Toolbar_Graphique_Loads
        '
        Me.Toolbar_Graphique_Loads.AutoSize = False
        Me.Toolbar_Graphique_Loads.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Loads.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Loads.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Loads.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Loads.Image = CType(resources.GetObject("Toolbar_Graphique_Loads.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Loads.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Loads.Name = "Toolbar_Graphique_Loads"
        Me.Toolbar_Graphique_Loads.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Loads.Text = "ToolStripStatusLabel2"
        Me.Toolbar_Graphique_Loads.ToolTipText = "Show Loads"
        '
        'Toolbar_Graphique_Results
        '
        Me.Toolbar_Graphique_Results.AutoSize = False
        Me.Toolbar_Graphique_Results.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Results.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Toolbar_Graphique_Results.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Results.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Results.Image = CType(resources.GetObject("Toolbar_Graphique_Results.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Results.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Results.Name = "Toolbar_Graphique_Results"
        Me.Toolbar_Graphique_Results.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Results.ToolTipText = "Show Results"
        '
        'Toolbar_Graphique_Critere
        '
        Me.Toolbar_Graphique_Critere.AutoSize = False
        Me.Toolbar_Graphique_Critere.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Critere.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Toolbar_Graphique_Critere.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Critere.DoubleClickEnabled = True
        Me.Toolbar_Graphique_Critere.Image = CType(resources.GetObject("Toolbar_Graphique_Critere.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Critere.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_Critere.Name = "Toolbar_Graphique_Critere"
        Me.Toolbar_Graphique_Critere.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_Critere.ToolTipText = "Show Criteria"
        '
        'Toolbar_Graphique_NodesID
        '
        Me.Toolbar_Graphique_NodesID.AutoSize = False
        Me.Toolbar_Graphique_NodesID.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_NodesID.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Toolbar_Graphique_NodesID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_NodesID.DoubleClickEnabled = True
        Me.Toolbar_Graphique_NodesID.Image = CType(resources.GetObject("Toolbar_Graphique_NodesID.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_NodesID.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_NodesID.Name = "Toolbar_Graphique_NodesID"
        Me.Toolbar_Graphique_NodesID.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_NodesID.ToolTipText = "Show Nodes ID"
        '
        'Toolbar_Graphique_ElementsID
        '
        Me.Toolbar_Graphique_ElementsID.AutoSize = False
        Me.Toolbar_Graphique_ElementsID.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_ElementsID.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.Toolbar_Graphique_ElementsID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_ElementsID.DoubleClickEnabled = True
        Me.Toolbar_Graphique_ElementsID.Image = CType(resources.GetObject("Toolbar_Graphique_ElementsID.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_ElementsID.Margin = New System.Windows.Forms.Padding(1, 3, 1, 2)
        Me.Toolbar_Graphique_ElementsID.Name = "Toolbar_Graphique_ElementsID"
        Me.Toolbar_Graphique_ElementsID.Size = New System.Drawing.Size(26, 22)
        Me.Toolbar_Graphique_ElementsID.ToolTipText = "Show Elements ID"
        '
        'Toolbar_Graphique_Expert
        '
        Me.Toolbar_Graphique_Expert.AutoSize = False
        Me.Toolbar_Graphique_Expert.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Toolbar_Graphique_Expert.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.Toolbar_Graphique_Expert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Toolbar_Graphique_Expert.Image = CType(resources.GetObject("Toolbar_Graphique_Expert.Image"), System.Drawing.Image)
        Me.Toolbar_Graphique_Expert.Name = "Toolbar_Graphique_Expert"
        Me.Toolbar_Graphique_Expert.Size = New System.Drawing.Size(26, 22)
        '
        'cmb_LoadCase
        '
        Me.cmb_LoadCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LoadCase.FormattingEnabled = True
        Me.cmb_LoadCase.Location = New System.Drawing.Point(871, 3)
        Me.cmb_LoadCase.Name = "cmb_LoadCase"
        Me.cmb_LoadCase.Size = New System.Drawing.Size(130, 21)
        Me.cmb_LoadCase.TabIndex = 8
        '
        'lstupdown_RestraintSize
        '
        Me.lstupdown_RestraintSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstupdown_RestraintSize.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.lstupdown_RestraintSize.Location = New System.Drawing.Point(826, 2)
        Me.lstupdown_RestraintSize.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.lstupdown_RestraintSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.lstupdown_RestraintSize.Name = "lstupdown_RestraintSize"
        Me.lstupdown_RestraintSize.Size = New System.Drawing.Size(40, 20)
        Me.lstupdown_RestraintSize.TabIndex = 5
        Me.tip_Main.SetToolTip(Me.lstupdown_RestraintSize, "Restraint size (pourcentage to the section height)")
        Me.lstupdown_RestraintSize.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'status_Time
        '
        Me.status_Time.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.status_Time.AutoSize = False
        Me.status_Time.BackColor = System.Drawing.SystemColors.Control
        Me.status_Time.Dock = System.Windows.Forms.DockStyle.None
        Me.status_Time.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.status_Time.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status_lbl_Time})
        Me.status_Time.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.status_Time.Location = New System.Drawing.Point(1003, 2)
        Me.status_Time.Name = "status_Time"
        Me.status_Time.ShowItemToolTips = True
        Me.status_Time.Size = New System.Drawing.Size(60, 18)
        Me.status_Time.SizingGrip = False
        Me.status_Time.TabIndex = 7
        Me.status_Time.Text = "StatusStrip1"
        '
        'status_lbl_Time
        '
        Me.status_lbl_Time.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.status_lbl_Time.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.status_lbl_Time.Margin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.status_lbl_Time.Name = "status_lbl_Time"
        Me.status_lbl_Time.Size = New System.Drawing.Size(34, 14)
        Me.status_lbl_Time.Text = "00:00"
        '
        'Time
        '
        Me.Time.Enabled = True
        Me.Time.Interval = 1
        '
        'ImgLst_Drapeaux
        '
        Me.ImgLst_Drapeaux.ImageStream = CType(resources.GetObject("ImgLst_Drapeaux.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLst_Drapeaux.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLst_Drapeaux.Images.SetKeyName(0, "English")
        Me.ImgLst_Drapeaux.Images.SetKeyName(1, "Espanol")
        Me.ImgLst_Drapeaux.Images.SetKeyName(2, "Francais")
        '
        'PrintDialog_Main
        '
        Me.PrintDialog_Main.UseEXDialog = True
        '
        'PrintPreviewDialog_Main
        '
        Me.PrintPreviewDialog_Main.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog_Main.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog_Main.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog_Main.Enabled = True
        Me.PrintPreviewDialog_Main.Icon = CType(resources.GetObject("PrintPreviewDialog_Main.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog_Main.Name = "PrintPreviewDialog_Main"
        Me.PrintPreviewDialog_Main.Visible = False
        '
        'chk_NewMeteo
        '
        Me.chk_NewMeteo.AutoSize = True
        Me.chk_NewMeteo.Location = New System.Drawing.Point(401, 7)
        Me.chk_NewMeteo.Name = "chk_NewMeteo"
        Me.chk_NewMeteo.Size = New System.Drawing.Size(81, 17)
        Me.chk_NewMeteo.TabIndex = 28
        Me.chk_NewMeteo.Text = "New Meteo"
        Me.chk_NewMeteo.UseVisualStyleBackColor = True
        '
        'chk_NewOuvertures
        '
        Me.chk_NewOuvertures.AutoSize = True
        Me.chk_NewOuvertures.Location = New System.Drawing.Point(510, 7)
        Me.chk_NewOuvertures.Name = "chk_NewOuvertures"
        Me.chk_NewOuvertures.Size = New System.Drawing.Size(103, 17)
        Me.chk_NewOuvertures.TabIndex = 29
        Me.chk_NewOuvertures.Text = "New Ouvertures"
        Me.chk_NewOuvertures.UseVisualStyleBackColor = True
        '
        'Frm_PortalPlus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1064, 532)
        Me.Controls.Add(Me.chk_NewOuvertures)
        Me.Controls.Add(Me.chk_NewMeteo)
        Me.Controls.Add(Me.Split_Main)
        Me.Controls.Add(Me.BarreMenuMain)
        Me.HelpButton = True
        Me.hlp_Main.SetHelpKeyword(Me, "0004")
        Me.hlp_Main.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1080, 498)
        Me.Name = "Frm_PortalPlus"
        Me.hlp_Main.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Portal+"
        Me.BarreMenuMain.ResumeLayout(False)
        Me.BarreMenuMain.PerformLayout()
        Me.cmnu_Main.ResumeLayout(False)
        Me.ToolsMain.ResumeLayout(False)
        Me.ToolsMain.PerformLayout()
        CType(Me.img_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.Split_Main.Panel1.ResumeLayout(False)
        Me.Split_Main.Panel2.ResumeLayout(False)
        Me.Split_Main.ResumeLayout(False)
        Me.Split_Niveau1.Panel1.ResumeLayout(False)
        Me.Split_Niveau1.Panel2.ResumeLayout(False)
        Me.Split_Niveau1.Panel2.PerformLayout()
        Me.Split_Niveau1.ResumeLayout(False)
        Me.Split_Niveau2.Panel1.ResumeLayout(False)
        Me.Split_Niveau2.Panel2.ResumeLayout(False)
        Me.Split_Niveau2.Panel2.PerformLayout()
        Me.Split_Niveau2.ResumeLayout(False)
        Me.Split_Niveau3.Panel1.ResumeLayout(False)
        Me.Split_Niveau3.Panel2.ResumeLayout(False)
        Me.Split_Niveau3.ResumeLayout(False)
        Me.tab_PortalPlus.ResumeLayout(False)
        Me.cmnu_tab.ResumeLayout(False)
        Me.split_Niveau4.Panel1.ResumeLayout(False)
        Me.split_Niveau4.Panel1.PerformLayout()
        Me.split_Niveau4.Panel2.ResumeLayout(False)
        Me.split_Niveau4.Panel2.PerformLayout()
        Me.split_Niveau4.ResumeLayout(False)
        Me.panel_Avancement.ResumeLayout(False)
        Me.split_Avancement.Panel1.ResumeLayout(False)
        Me.split_Avancement.Panel1.PerformLayout()
        Me.split_Avancement.Panel2.ResumeLayout(False)
        Me.split_Avancement.Panel2.PerformLayout()
        Me.split_Avancement.ResumeLayout(False)
        Me.panel_Criteria.ResumeLayout(False)
        Me.split_panelCriteria.Panel1.ResumeLayout(False)
        Me.split_panelCriteria.Panel1.PerformLayout()
        Me.split_panelCriteria.Panel2.ResumeLayout(False)
        Me.split_panelCriteria.ResumeLayout(False)
        Me.grp_panelCriteria_Combination.ResumeLayout(False)
        Me.grp_panelCriteria.ResumeLayout(False)
        Me.grp_panelCriteria.PerformLayout()
        Me.panel_Layers.ResumeLayout(False)
        Me.split_panelLayers.Panel1.ResumeLayout(False)
        Me.split_panelLayers.Panel1.PerformLayout()
        Me.split_panelLayers.Panel2.ResumeLayout(False)
        Me.split_panelLayers.ResumeLayout(False)
        Me.panel_Results.ResumeLayout(False)
        Me.split_panelResults.Panel1.ResumeLayout(False)
        Me.split_panelResults.Panel1.PerformLayout()
        Me.split_panelResults.Panel2.ResumeLayout(False)
        Me.split_panelResults.Panel2.PerformLayout()
        Me.split_panelResults.ResumeLayout(False)
        Me.grp_panelResults_ModalAnalysis.ResumeLayout(False)
        Me.grp_panelResults_Imperfection.ResumeLayout(False)
        Me.grp_panelResults_Amplify.ResumeLayout(False)
        CType(Me.lstupdown_panelResults_Amplify, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_panelResults_Values.ResumeLayout(False)
        Me.grp_panelResults_Values.PerformLayout()
        Me.grp_panelResults_Case.ResumeLayout(False)
        Me.grp_panelResults_Analysis.ResumeLayout(False)
        Me.grp_panelResults_Type.ResumeLayout(False)
        Me.Toolbar_Zoom.ResumeLayout(False)
        Me.Toolbar_Zoom.PerformLayout()
        Me.status_CopyPortalFrame.ResumeLayout(False)
        Me.status_CopyPortalFrame.PerformLayout()
        Me.Toolbar_Graphique.ResumeLayout(False)
        Me.Toolbar_Graphique.PerformLayout()
        CType(Me.lstupdown_RestraintSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.status_Time.ResumeLayout(False)
        Me.status_Time.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
