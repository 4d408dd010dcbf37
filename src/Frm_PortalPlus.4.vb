' Applies the current interface language to this form. GestionLangue first fills the shared Mots
' array with English defaults. It then reads the #FRMMAIN block of the language file named by
' FilePORTAL.Langue into Bloc and copies its entries onto menus, toolbar tooltips, the status bar,
' panels and tab headers. Mots is indexed by position, so any code reading Mots(n) depends on the
' order in which the defaults are appended. The Results, Criteria, status bar and graphic toolbar
' routines are called at the end, so they see Mots as updated here. Each call rebuilds Mots from
' scratch and renames portal frame tabs that are already open.
Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A failure while reading keys is reported once in a message box and does not stop the method.
    ''' Everything after the Try block still runs, using whatever Mots holds at that point.
    ''' </summary>
    Public Sub GestionLangue()
        Dim I As Integer
        Dim Textes As cls_LinesOfFile
        Dim TextTab As String
        I = -1
        ' The plain ReDim discards any Mots contents from a previous call. Only the later lines
        ' use Preserve, so entries already stored survive each growth step.
        I = I + 1 : ReDim Mots(I) : Mots(I) = "USER"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "COMPANY"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "PROJECT"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "BUILDING ID"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "The internet access is not available"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Length Unit"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Dimension Unit"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Force Unit"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Portal Frame"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Close"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "The current project is not saved. Do you want to save it ?"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Rigid"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Semi rigid"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Pinned"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "File"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Layers"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Load case"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Combination"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Load cases"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "ULS"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "SLS"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "ULS combinations"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "SLS combinations"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Axial force diagram"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Shear force diagram"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Moment diagram"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Deformed shape"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Without"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "With"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Criteria"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Maximum resistance"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to axial force"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to shear force"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to bending moment"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to M-N interaction"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to M-V interaction"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Section resistance to M-N-V interaction"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Web resistance to shear buckling"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Web resistance to M-N-V interaction"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Element resistance to flexural buckling about the strong axis"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Element resistance to flexural buckling about the weak axis"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Element resistance to lateral torsional buckling"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Element resistance to M-N interaction (Criterion 6.61)"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Element resistance to M-N interaction (Criterion 6.62)"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Maximum displacement under G+Q"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Maximum displacement under Q only"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Do you really want to stop the calculation ?"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Overall resistance to out-of-plane buckling"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Lateral restraint"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "1st order"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "2nd order"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Do you really want to copy the portal frame # to the portal frame"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Calculation"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "The analysis was performed. Do you want to recalculate ?"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Synthesis"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Intermediate"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Detailed"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Customized"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Detail level of the calculation sheet"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Language"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "No combination has been selected"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Out of the scope of the software"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "ULS verifications"
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Modal analysis"
        ' Inserting a default anywhere but at the end shifts every later index. That breaks the
        ' fixed Mots(n) assignments in the Try block and any other code that reads Mots by
        ' position.
        I = I + 1 : ReDim Preserve Mots(I) : Mots(I) = "Mode"
        ' The language file path and the section tag #FRMMAIN are handed to cls_LinesOfFile.
        ' CreationBloc then fills Bloc, which every line below queries by key through Bloc.Item.
        Textes = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMMAIN")
        Textes.CreationBloc(Bloc)
        ' The whole lookup sequence shares one Try, so the first failing lookup skips every
        ' assignment after it. Controls later in the list keep their previous text, and Mots
        ' entries not yet reached keep the English defaults set above.
        Try
            'Menu
            mnu_File.Text = Bloc.Item("MENUFILE")
            ' Menu captions take the text exactly as read. The toolbar tooltips further down pass
            ' the same keys through SupprimerSymbolAnd, so one language entry serves both places.
            mnu_File_New.Text = Bloc.Item("MENUFILENEW")
            mnu_File_Open.Text = Bloc.Item("MENUFILEOPEN")
            mnu_File_Save.Text = Bloc.Item("MENUFILESAVE")
            mnu_File_SaveAs.Text = Bloc.Item("MENUFILESAVEAS")
            mnu_File_DefaultFile.Text = Bloc.Item("MENUFILEDEFAULTFILE")
            mnu_File_RecentFiles.Text = Bloc.Item("MENUFILERECENTFILES")
            mnu_File_CopyImage.Text = Bloc.Item("MENUFILECOPYIMAGE")
            mnu_File_PageSetup.Text = Bloc.Item("MENUFILEPAGESETUP")
            mnu_File_PrintPreview.Text = Bloc.Item("MENUFILEPRINTPREVIEW")
            mnu_File_Print.Text = Bloc.Item("MENUFILEPRINT")
            mnu_File_ExportPEP.Text = Bloc.Item("MENUFILEEXPORTPEP")
            mnu_File_ExportNDC.Text = Bloc.Item("MENUFILEEXPORTNDC")
            mnu_File_Exit.Text = Bloc.Item("MENUFILEEXIT")
            mnu_View.Text = Bloc.Item("MENUVIEW")
            mnu_View_View.Text = Bloc.Item("MENUVIEWVIEW")
            mnu_View_View_View3D.Text = Bloc.Item("MENUVIEWVIEWVIEW3D")
            mnu_View_View_ViewX.Text = Bloc.Item("MENUVIEWVIEWVIEWX")
            mnu_View_View_ViewY.Text = Bloc.Item("MENUVIEWVIEWVIEWY")
            mnu_View_Toolbars.Text = Bloc.Item("MENUVIEWTOOLBARS")
            mnu_View_Toolbars_Standard.Text = Bloc.Item("MENUVIEWTOOLBARSSTANDARD")
            mnu_View_Toolbars_Graphic.Text = Bloc.Item("MENUVIEWTOOLBARSGRAPHIC")
            mnu_View_Toolbars_Status.Text = Bloc.Item("MENUVIEWTOOLBARSSTATUS")
            mnu_View_Zoom.Text = Bloc.Item("MENUVIEWZOOM")
            mnu_View_Zoom_ZoomIn.Text = Bloc.Item("MENUVIEWZOOMZOOMIN")
            mnu_View_Zoom_ZoomOut.Text = Bloc.Item("MENUVIEWZOOMZOOMOUT")
            mnu_View_Zoom_ZoomAll.Text = Bloc.Item("MENUVIEWZOOMZOOMALL")
            mnu_View_Display.Text = Bloc.Item("MENUVIEWDISPLAY")
            mnu_View_Display_References.Text = Bloc.Item("MENUVIEWDISPLAYREFERENCES")
            mnu_View_Display_Layers.Text = Bloc.Item("MENUVIEWDISPLAYLAYERS")
            mnu_View_Display_Dimensions.Text = Bloc.Item("MENUVIEWDISPLAYDIMENSIONS")
            mnu_View_Display_FE.Text = Bloc.Item("MENUVIEWDISPLAYMODELING")
            mnu_View_Display_Sections.Text = Bloc.Item("MENUVIEWDISPLAYSECTIONS")
            mnu_View_Display_SteelGrade.Text = Bloc.Item("MENUVIEWDISPLAYSTEELGRADE")
            mnu_View_Display_Supports.Text = Bloc.Item("MENUVIEWDISPLAYSUPPORTS")
            mnu_View_Display_Loads.Text = Bloc.Item("MENUVIEWDISPLAYLOADS")
            mnu_View_Display_LateralRestraints.Text = Bloc.Item("MENUVIEWDISPLAYLATERALRESTRAINTS")
            mnu_View_Display_Results.Text = Bloc.Item("MENUVIEWDISPLAYRESULTS")
            mnu_View_Display_Criteria.Text = Bloc.Item("MENUVIEWDISPLAYCRITERIA")
            mnu_View_Display_ElementsID.Text = Bloc.Item("MENUVIEWDISPLAYELEMENTSID")
            mnu_View_Display_NodesID.Text = Bloc.Item("MENUVIEWDISPLAYNODESID")
            mnu_Results_Type.Text = Bloc.Item("TYPE")
            mnu_Results_DeformedShape.Text = Bloc.Item("DEFORMEDSHAPE")
            mnu_Results_N.Text = Bloc.Item("DIAGRAMN")
            mnu_Results_V.Text = Bloc.Item("DIAGRAMV")
            mnu_Results_M.Text = Bloc.Item("DIAGRAMM")
            ' The caption joins two keys with a space between them. For example, "Show" and
            ' "Values" give "Show Values".
            mnu_Results_ShowValues.Text = Bloc.Item("SHOW") + " " + Bloc.Item("VALUES")
            mnu_Results_Analysis.Text = Bloc.Item("ANALYSIS")
            ' These lines write into existing item slots 0 and 1 of the menu list, so the list
            ' must already hold at least two items. Slot 0 takes first order and slot 1 takes
            ' second order.
            mnu_Results_Analysis_Analysis.Items(0) = Bloc.Item("FIRSTORDER")
            mnu_Results_Analysis_Analysis.Items(1) = Bloc.Item("SECONDORDER")
            mnu_Results_Imperfection.Text = Bloc.Item("IMPERFECTION")
            mnu_Results_Imperfection_Imperfection.Items(0) = Bloc.Item("WITHOUT")
            ' All three imperfection items use the WITH word. Items 1 and 2 append " +" or " -"
            ' followed by Chr(237), so only the word is translated and the suffix stays fixed.
            mnu_Results_Imperfection_Imperfection.Items(1) = Bloc.Item("WITH") + " +" + Chr(237)
            mnu_Results_Imperfection_Imperfection.Items(2) = Bloc.Item("WITH") + " -" + Chr(237)
            mnu_Building.Text = Bloc.Item("MENUBUILDING")
            mnu_Building_References.Text = Bloc.Item("MENUBUILDINGREFERENCES")
            mnu_Building_Geometry.Text = Bloc.Item("MENUBUILDINGGEOMETRY")
            mnu_Building_Opennings.Text = Bloc.Item("OPENINGS")
            mnu_Building_AllFrames.Text = Bloc.Item("MENUBUILDINGALLFRAMES")
            mnu_Building_PortalFrames.Text = Bloc.Item("MENUBUILDINGPORTALFRAMES")
            mnu_Building_CloseAll.Text = Bloc.Item("CMNUTABCLOSEALL")
            mnu_Building_Parameters.Text = Bloc.Item("MENUBUILDINGPAREMETERS")
            mnu_Building_Wind.Text = Bloc.Item("MENUBUILDINGWIND")
            mnu_Building_Snow.Text = Bloc.Item("MENUBUILDINGSNOW")
            mnu_Building_Earthquake.Text = Bloc.Item("EARTHQUAKE")
            mnu_Frame.Text = Bloc.Item("MENUFRAME")
            mnu_Frame_Copy.Text = Bloc.Item("MENUFRAMECOPY")
            mnu_Frame_Close.Text = Bloc.Item("CMNUTABCLOSE")
            mnu_Frame_FloorBeam.Text = Bloc.Item("MENUFRAMEFLOORBEAM")
            mnu_Frame_Sections.Text = Bloc.Item("MENUFRAMESECTIONS")
            mnu_Frame_Hauches.Text = Bloc.Item("MENUFRAMEHAUNCHES")
            mnu_Frame_SupportsandConnections.Text = Bloc.Item("MENUFRAMESUPPORTS")
            mnu_Frame_LateralRestraints.Text = Bloc.Item("MENUFRAMELATERALRESTRAINTS")
            mnu_Frame_Loads.Text = Bloc.Item("MENUFRAMELOADS")
            mnu_Frame_LoadCases.Text = Bloc.Item("MENUFRAMELOADCASES")
            mnu_Frame_Combinations.Text = Bloc.Item("MENUFRAMECOMBINATIONS")
            mnu_Frame_Calculation.Text = Bloc.Item("MENUFRAMECALCULATION")
            mnu_Frame_CalculationSheet.Text = Bloc.Item("MENUFRAMECALCULATIONSHEET")
            mnu_Options.Text = Bloc.Item("MENUOPTIONS")
            mnu_Options_Parameters.Text = Bloc.Item("MENUOPTIONSFACTORS")
            mnu_Options_SheetPerso.Text = Bloc.Item("MENUOPTIONSSHEETPERSO")
            mnu_Options_Catalog.Text = Bloc.Item("MENUOPTIONSCATALOG")
            mnu_Options_Configuration.Text = Bloc.Item("MENUOPTIONSCONFIGURATION")
            mnu_Help_Help.Text = Bloc.Item("MENUHELPHELP")
            mnu_Help_About.Text = Bloc.Item("MENUHELPABOUT")
            'Outils
            ToolsMain_New.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFILENEW"))
            ' Tooltips reuse the menu keys wrapped in SupprimerSymbolAnd, so changing a menu text
            ' in the language file also changes the matching tooltip.
            ToolsMain_Open.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFILEOPEN"))
            ToolsMain_Save.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFILESAVE"))
            ToolsMain_References.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGREFERENCES"))
            ToolsMain_Geometry.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGGEOMETRY"))
            ToolsMain_DisplayAllFrames.ToolTipText = SupprimerSymbolAnd(Bloc.Item("DISPLAYALLTOOLT"))
            ToolsMain_PortalFrames.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGPORTALFRAMES"))
            ToolsMain_Wind.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGWIND"))
            ToolsMain_Earthquake.ToolTipText = SupprimerSymbolAnd(Bloc.Item("EARTHQUAKE"))
            ToolsMain_Snow.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGSNOW"))
            ToolsMain_FloorBeam.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMEFLOORBEAM"))
            ToolsMain_Sections.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMESECTIONS"))
            ToolsMain_Haunches.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMEHAUNCHES"))
            ToolsMain_Supports.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMESUPPORTS"))
            ToolsMain_LateralRestraints.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMELATERALRESTRAINTS"))
            ToolsMain_Loads.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMELOADS"))
            ToolsMain_Parameters.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUBUILDINGPAREMETERS"))
            ToolsMain_LoadCases.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMELOADCASES"))
            ToolsMain_Combinations.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMECOMBINATIONS"))
            ToolsMain_Calculation.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMECALCULATION"))
            ToolsMain_CalculationSheet.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUFRAMECALCULATIONSHEET"))
            ' Unlike its neighbours, this tooltip uses the OPENINGS text without
            ' SupprimerSymbolAnd.
            ToolsMain_Opennings.ToolTipText = Bloc.Item("OPENINGS")
            Toolbar_Zoom_ZoomIn.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWZOOMZOOMIN"))
            Toolbar_Zoom_ZoomOut.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWZOOMZOOMOUT"))
            Toolbar_Zoom_ZoomAll.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWZOOMZOOMALL"))
            Toolbar_Zoom_View3D.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWVIEWVIEW3D"))
            Toolbar_Zoom_ViewX.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWVIEWVIEWX"))
            Toolbar_Zoom_ViewY.ToolTipText = SupprimerSymbolAnd(Bloc.Item("MENUVIEWVIEWVIEWY"))
            'StatusBar
            StatusBar_RestraintSize.Text = " " + Bloc.Item("BTNRESTRAINTSIZE") + " :"
            ' The restraint size label above is padded with a leading space and a trailing " :".
            ' For example, "Size" becomes " Size :".
            tip_Main.SetToolTip(lstupdown_RestraintSize, Bloc.Item("TIPRESTRAINTSIZE"))
            StatusBar_lbl_Unit.ToolTipText = Bloc.Item("STATUSUNITS")
            'Cmnu Toolbars / Status bar
            cmnu_Standard.Text = Bloc.Item("MENUVIEWTOOLBARSSTANDARD")
            ' The context menu entries reuse the View > Toolbars keys, so both places show the
            ' same wording.
            cmnu_Graphic.Text = Bloc.Item("MENUVIEWTOOLBARSGRAPHIC")
            cmnu_Status.Text = Bloc.Item("MENUVIEWTOOLBARSSTATUS")
            'Tab
            tab_PortalPlus.TabPages(0).Text = Bloc.Item("BUILDING")
            'Cmnu Tab
            cmnu_tab_CloseAll.Text = Bloc.Item("CMNUTABCLOSEALL")
            ' The tab context menu reuses the Frame menu keys, CMNUTABCLOSEALL and MENUFRAMECOPY,
            ' instead of keys of its own.
            cmnu_tab_Copy.Text = Bloc.Item("MENUFRAMECOPY")
            'Panel Copy
            Toolbar_Graphique_btnCopy.Text = Bloc.Item("COPYFRAME")
            'Panel Display/Results
            lbl_panelResults.Text = SupprimerSymbolAnd(Bloc.Item("MENUVIEWDISPLAYRESULTS"))
            grp_panelResults_Type.Text = Bloc.Item("TYPE")
            grp_panelResults_Amplify.Text = Bloc.Item("AMPLIFICATION")
            tip_Main.SetToolTip(lstupdown_panelResults_Amplify, Bloc.Item("AMPLIFY"))
            ' DEFORMEDSHAPE feeds this checkbox, the Results menu entry and Mots(26), so a single
            ' language entry covers all three.
            chk_panelResults_u.Text = Bloc.Item("DEFORMEDSHAPE")
            grp_panelResults_Values.Text = Bloc.Item("VALUES")
            chk_panelResults_ShowValues.Text = Bloc.Item("SHOW")
            grp_panelResults_Analysis.Text = SupprimerSymbolAnd(Bloc.Item("ANALYSIS"))
            grp_panelResults_Imperfection.Text = SupprimerSymbolAnd(Bloc.Item("IMPERFECTION"))
            ' Only the first imperfection combo item is translated here, and its other items are
            ' left unchanged.
            cmb_panelResults_Imperfection.Items(0) = Bloc.Item("WITHOUT")
            grp_panelResults_ModalAnalysis.Text = Bloc.Item("MODALANALYSIS")
            'Panel Criteria
            grp_panelCriteria_Combination.Text = Bloc.Item("COMBINATION")
            lbl_panelCriteria.Text = Bloc.Item("MENUVIEWDISPLAYCRITERIA")
            'Panel Avancement
            tip_Main.SetToolTip(panelCriteria_btn_Close, SupprimerSymbolAnd(Bloc.Item("CMNUTABCLOSE")))
            ' Both panel close buttons take their tooltip from the same CMNUTABCLOSE text.
            tip_Main.SetToolTip(panelAvancement_btn_Close, SupprimerSymbolAnd(Bloc.Item("CMNUTABCLOSE")))
            'Mots
            Mots(0) = Bloc.Item("USER")
            ' Mots entries are overwritten by fixed index, so each index must match the position
            ' where its English default was appended. For example, Mots(8) was appended as "Portal
            ' Frame" and is replaced from PORTALFRAME. The order of these lines does not matter,
            ' only the indices.
            Mots(1) = Bloc.Item("COMPANY")
            Mots(2) = Bloc.Item("PROJECT")
            Mots(3) = Bloc.Item("BUILDINGID")
            ' Mots(9) is used below to build the tab close captions and the Layers close tooltip.
            ' SupprimerSymbolAnd is applied to it, as it is for the other tooltips.
            Mots(9) = SupprimerSymbolAnd(Bloc.Item("CMNUTABCLOSE"))
            Mots(11) = Bloc.Item("RIGID")
            Mots(12) = Bloc.Item("SEMIRIGID")
            Mots(13) = Bloc.Item("PINNED")
            Mots(14) = Bloc.Item("MENUFILE")
            Mots(15) = Bloc.Item("LAYERS")
            Mots(16) = Bloc.Item("LOADCASE")
            ' Indices 4 to 8 are assigned after 16. Because each line targets a fixed index, this
            ' ordering has no effect on the result.
            Mots(4) = Bloc.Item("INTERNET")
            Mots(5) = Bloc.Item("STATUSLENGTH")
            Mots(6) = Bloc.Item("STATUSDIMENSION")
            Mots(7) = Bloc.Item("STATUSFORCE")
            Mots(8) = Bloc.Item("PORTALFRAME")
            ' By default Mots(10) holds the unsaved-project question, and here it is replaced from
            ' the CONTINU key.
            Mots(10) = Bloc.Item("CONTINU")
            Mots(17) = Bloc.Item("COMBINATION")
            Mots(18) = Bloc.Item("LOADCASES")
            Mots(19) = Bloc.Item("ULS")
            Mots(20) = Bloc.Item("SLS")
            Mots(21) = Bloc.Item("ULSCOMB")
            Mots(22) = Bloc.Item("SLSCOMB")
            Mots(23) = Bloc.Item("DIAGRAMN")
            Mots(24) = Bloc.Item("DIAGRAMV")
            Mots(25) = Bloc.Item("DIAGRAMM")
            Mots(26) = Bloc.Item("DEFORMEDSHAPE")
            Mots(27) = Bloc.Item("WITHOUT")
            Mots(28) = Bloc.Item("WITH")
            ' No key is read for Mots(29), so it keeps its English default "Criteria" whatever
            ' language is loaded.
            Mots(30) = Bloc.Item("GAMMAMAX")
            Mots(31) = Bloc.Item("GAMMAN")
            Mots(32) = Bloc.Item("GAMMAV")
            Mots(33) = Bloc.Item("GAMMAM")
            Mots(34) = Bloc.Item("GAMMAMN")
            Mots(35) = Bloc.Item("GAMMAMV")
            Mots(36) = Bloc.Item("GAMMAMNV")
            Mots(37) = Bloc.Item("GAMMAVB")
            Mots(38) = Bloc.Item("GAMMAMNVB")
            Mots(39) = Bloc.Item("GAMMABY")
            Mots(40) = Bloc.Item("GAMMABZ")
            Mots(41) = Bloc.Item("GAMMALT")
            Mots(42) = Bloc.Item("GAMMABMN1")
            Mots(43) = Bloc.Item("GAMMABMN2")
            Mots(44) = Bloc.Item("WMAX")
            Mots(45) = Bloc.Item("W3MAX")
            Mots(46) = Bloc.Item("STOPCALCULATION")
            Mots(47) = Bloc.Item("GAMMAOP")
            Mots(48) = Bloc.Item("RESTRAINT")
            Mots(49) = Bloc.Item("FIRSTORDER")
            Mots(50) = Bloc.Item("SECONDORDER")
            Mots(51) = Bloc.Item("MSGCOPY")
            Mots(52) = Bloc.Item("CALCULATION")
            Mots(53) = Bloc.Item("RECALCULATE")
            Mots(54) = Bloc.Item("SYNTHESIS")
            Mots(55) = Bloc.Item("INTERMEDIATE")
            Mots(56) = Bloc.Item("DETAILED")
            Mots(57) = Bloc.Item("CUSTOMIZED")
            Mots(58) = Bloc.Item("LEVELNDC")
            Mots(59) = Bloc.Item("LANGUAGE")
            Mots(60) = Bloc.Item("NOCOMBINATION")
            Mots(61) = Bloc.Item("OUTOFSCOPE")
            Mots(62) = Bloc.Item("ULSVERIFICATIONS")
            Mots(63) = Bloc.Item("MODALANALYSIS")
            ' Mots(64) is the last index appended above. A new word needs both a default line at
            ' the end of that list and a line here using the next index, 65.
            Mots(64) = Bloc.Item("MODE")
        Catch ex As Exception
            ' The message shows the path from FilePORTAL.Langue and uses InfoPORTAL.Titre as its
            ' caption. Execution continues afterwards, so the rest of the method runs with a
            ' partly translated interface.
            MsgBox("Error in reading Language File (" + FilePORTAL.Langue + ")", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, InfoPORTAL.Titre)
        End Try
        'Layers
        tip_Main.SetToolTip(Frm_Layers_btn_Close, Mots(9))
        'Results
        GestionLangue_Results()
        'Critères
        GestionLangue_Criteria()
        'Gestion Tab
        For I = 1 To tab_PortalPlus.TabPages.Count - 1
            ' Tab 0 is the building tab and was renamed from BUILDING above, so the loop starts at
            ' 1 and touches only portal frame tabs.
            TextTab = tab_PortalPlus.TabPages(I).Text
            ' The new header keeps everything from the last space to the end of the old header,
            ' space included, and puts Mots(8) in front. For example, with Mots(8) = "Frame", the
            ' header "Portal Frame 3" has its last space at 12 and length 14, so Substring(12, 2)
            ' gives " 3" and the result is "Frame 3".
            tab_PortalPlus.TabPages(I).Text = Mots(8) + TextTab.Substring(TextTab.LastIndexOf(" "), TextTab.Length - TextTab.LastIndexOf(" "))
        Next
        ' SelectedIndex is -1 when no tab is selected, and in that case the close captions keep
        ' their previous text.
        If tab_PortalPlus.SelectedIndex > -1 Then
            ' These captions are built after the renaming loop, so they show the new header. With
            ' Mots(9) = "Close" and the selected header "Frame 3", both the context menu entry and
            ' the tab close button tooltip read "Close Frame 3".
            cmnu_tab_Close.Text = Mots(9) + " " + tab_PortalPlus.TabPages(tab_PortalPlus.SelectedIndex).Text
            tip_Main.SetToolTip(tab_PortalPlus_btn_Close, Mots(9) + " " + tab_PortalPlus.TabPages(tab_PortalPlus.SelectedIndex).Text)
        End If
        'Status bar
        GestionStatusbar()
        'Toolbars
        GestionLangue_Toolbar_Graphique()
    End Sub

End Class
