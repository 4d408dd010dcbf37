' This partial form class runs the View and File menus and the graphic, zoom and main toolbars of
' the main window. Each display toggle can be reached from a toolbar button or from its matching
' menu item. It flips a state held in the menu item's Checked flag, refreshes the localized
' tooltips and repaints img_Main. Zoom and view commands branch on tab_PortalPlus.SelectedIndex:
' tab 0 goes to MyGraph3D, while other tabs use the form's own GestionMouseWheel and
' ReInitialiseZoom. Copy, preview and print all draw through Print_Screen, and
' BoutonsPourPortiques switches the whole menu and toolbar set between two modes, resetting
' several displays on every call.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

Imports Elnevik_Analys2D_PTP
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP

Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    '*==============================================================================================================
    '*                                                                LES  MENUS
    '*==============================================================================================================

#Region "Mise à jour du menu VIEW"

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Met à jour (Coche) les menus et les toolbar Y 
    ''' </summary>
    ''' <param name="lChecked">Etat des menus et toolbar (Coché/Décoché)</param>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub UpdateChecked_ViewY(ByVal lChecked As Boolean)
        ' The menu item and the toolbar button are set together so both controls always show the
        ' same Y-view state; the view handlers below go through this routine for Y instead of
        ' setting the two flags themselves.
        mnu_View_View_ViewY.Checked = lChecked
        Toolbar_Zoom_ViewY.Checked = lChecked
    End Sub
#End Region

#Region "Pour la langue du logiciel"
    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gestion du changement de langue
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub GestionLangue_Toolbar_Graphique()
        ' Any exception while building the texts, such as a missing key, is reported as a language
        ' file error naming FilePORTAL.Langue. Tooltips already set before the failure keep their
        ' new text, and those after it keep their old text.
        Try
            ' A Raised border gets the SHOW text and any other border style gets HIDE. The menu
            ' caption passes through SupprimerSymbolAnd before it becomes a tooltip. Every block
            ' below repeats this pattern for one graphic tool with its own text key.
            If Toolbar_Graphique_References.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_References.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYREFERENCES"))
            Else
                Toolbar_Graphique_References.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYREFERENCES"))
            End If
            If Toolbar_Graphique_Layers.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Layers.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLAYERS"))
            Else
                Toolbar_Graphique_Layers.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLAYERS"))
            End If
            If Toolbar_Graphique_Dimensions.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Dimensions.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYDIMENSIONS"))
            Else
                Toolbar_Graphique_Dimensions.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYDIMENSIONS"))
            End If
            If Toolbar_Graphique_Sections.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Sections.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSECTIONS"))
            Else
                Toolbar_Graphique_Sections.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSECTIONS"))
            End If
            If Toolbar_Graphique_SteelGrade.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_SteelGrade.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSTEELGRADE"))
            Else
                Toolbar_Graphique_SteelGrade.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSTEELGRADE"))
            End If
            If Toolbar_Graphique_Supports.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Supports.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSUPPORTS"))
            Else
                Toolbar_Graphique_Supports.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYSUPPORTS"))
            End If
            If Toolbar_Graphique_LateralRestraints.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_LateralRestraints.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLATERALRESTRAINTS"))
            Else
                Toolbar_Graphique_LateralRestraints.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLATERALRESTRAINTS"))
            End If
            If Toolbar_Graphique_Loads.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Loads.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLOADS"))
            Else
                Toolbar_Graphique_Loads.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYLOADS"))
            End If
            ' The FE tool takes its caption from the MODELING key rather than a key named after
            ' the tool.
            If Toolbar_Graphique_FE.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_FE.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYMODELING"))
            Else
                Toolbar_Graphique_FE.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYMODELING"))
            End If
            If Toolbar_Graphique_ElementsID.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_ElementsID.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYELEMENTSID"))
            Else
                Toolbar_Graphique_ElementsID.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYELEMENTSID"))
            End If
            If Toolbar_Graphique_NodesID.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_NodesID.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYNODESID"))
            Else
                Toolbar_Graphique_NodesID.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYNODESID"))
            End If
            If Toolbar_Graphique_Results.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Results.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYRESULTS"))
            Else
                Toolbar_Graphique_Results.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYRESULTS"))
            End If
            ' The Critere button is paired with the CRITERIA key, as it is paired with
            ' mnu_View_Display_Criteria in the click handler.
            If Toolbar_Graphique_Critere.BorderStyle = System.Windows.Forms.Border3DStyle.Raised Then
                Toolbar_Graphique_Critere.ToolTipText = Bloc("SHOW") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYCRITERIA"))
            Else
                Toolbar_Graphique_Critere.ToolTipText = Bloc("HIDE") & " " & SupprimerSymbolAnd(Bloc("MENUVIEWDISPLAYCRITERIA"))
            End If
            ' Zoom All is a command, not a toggle, so its tooltip has no SHOW or HIDE prefix and
            ' does not depend on a border style.
            Toolbar_Zoom_ZoomAll.ToolTipText = SupprimerSymbolAnd(Bloc("MENUVIEWZOOMZOOMALL"))
        Catch ex As Exception
            ' The message box is modal and the routine simply returns afterwards; callers carry on
            ' with whatever tooltips were set.
            MsgBox("Error in reading Language File (" & FilePORTAL.Langue & ")", vbCritical, InfoPORTAL.Titre)
        End Try
    End Sub

#End Region

#Region "Gestion Générale des Toolbar de Graphique"

    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gestion des outils sur la toolbar graphique
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub Toolbar_Graphique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Graphique_References.Click, Toolbar_Graphique_Layers.Click, _
        Toolbar_Graphique_Dimensions.Click, Toolbar_Graphique_Supports.Click, Toolbar_Graphique_Loads.Click, Toolbar_Graphique_LateralRestraints.Click, _
        Toolbar_Graphique_Sections.Click, Toolbar_Graphique_SteelGrade.Click, Toolbar_Graphique_FE.Click, Toolbar_Graphique_Results.Click, Toolbar_Graphique_Critere.Click, _
        mnu_View_Display_Layers.Click, mnu_View_Display_Dimensions.Click, mnu_View_Display_References.Click, mnu_View_Display_Loads.Click, mnu_View_Display_LateralRestraints.Click, _
        mnu_View_Display_Supports.Click, mnu_View_Display_Sections.Click, mnu_View_Display_SteelGrade.Click, mnu_View_Display_FE.Click, mnu_View_Display_Results.Click, _
        mnu_View_Display_Criteria.Click, Toolbar_Graphique_NodesID.Click, mnu_View_Display_NodesID.Click, Toolbar_Graphique_ElementsID.Click, mnu_View_Display_ElementsID.Click

        ' With Option Strict Off, sender.Name is resolved at run time, so any control with a Name
        ' can reach this handler. A toolbar button and its menu item are told apart only by name,
        ' and both lead to the same branch. A name that matches no branch changes nothing, but the
        ' tooltips are still refreshed and the image is still repainted.
        Dim lIndex As Object = sender.Name
        ' Each branch negates the menu item's Checked flag, whichever control was clicked, so the
        ' menu item holds the current state. For example, if the References menu item is checked
        ' and the toolbar button is clicked, UpdateChecked_References(False) is called.
        If lIndex = Toolbar_Graphique_References.Name OrElse lIndex = mnu_View_Display_References.Name Then
            UpdateChecked_References(Not mnu_View_Display_References.Checked)
        ElseIf lIndex = Toolbar_Graphique_Layers.Name OrElse lIndex = mnu_View_Display_Layers.Name Then
            UpdateChecked_Layers(Not mnu_View_Display_Layers.Checked)
        ElseIf lIndex = Toolbar_Graphique_Dimensions.Name OrElse lIndex = mnu_View_Display_Dimensions.Name Then
            UpdateChecked_Dimensions(Not mnu_View_Display_Dimensions.Checked)
        ElseIf lIndex = Toolbar_Graphique_Sections.Name OrElse lIndex = mnu_View_Display_Sections.Name Then
            UpdateChecked_Sections(Not mnu_View_Display_Sections.Checked)
        ElseIf lIndex = Toolbar_Graphique_SteelGrade.Name OrElse lIndex = mnu_View_Display_SteelGrade.Name Then
            UpdateChecked_SteelGrade(Not mnu_View_Display_SteelGrade.Checked)
        ElseIf lIndex = Toolbar_Graphique_Supports.Name OrElse lIndex = mnu_View_Display_Supports.Name Then
            UpdateChecked_Supports(Not mnu_View_Display_Supports.Checked)
        ElseIf lIndex = Toolbar_Graphique_LateralRestraints.Name OrElse lIndex = mnu_View_Display_LateralRestraints.Name Then
            UpdateChecked_LateralRestraints(Not mnu_View_Display_LateralRestraints.Checked)
        ElseIf lIndex = Toolbar_Graphique_Loads.Name OrElse lIndex = mnu_View_Display_Loads.Name Then
            UpdateChecked_Loads(Not mnu_View_Display_Loads.Checked)
        ElseIf lIndex = Toolbar_Graphique_ElementsID.Name OrElse lIndex = mnu_View_Display_ElementsID.Name Then
            UpdateChecked_ElementsID(Not mnu_View_Display_ElementsID.Checked)
        ElseIf lIndex = Toolbar_Graphique_NodesID.Name OrElse lIndex = mnu_View_Display_NodesID.Name Then
            UpdateChecked_NodesID(Not mnu_View_Display_NodesID.Checked)
        ElseIf lIndex = Toolbar_Graphique_FE.Name OrElse lIndex = mnu_View_Display_FE.Name Then
            UpdateChecked_FE(Not mnu_View_Display_FE.Checked)
        ElseIf lIndex = Toolbar_Graphique_Results.Name OrElse lIndex = mnu_View_Display_Results.Name Then
            UpdateChecked_Results(Not mnu_View_Display_Results.Checked)
        ElseIf lIndex = Toolbar_Graphique_Critere.Name OrElse lIndex = mnu_View_Display_Criteria.Name Then
            ' The toolbar button is named Critere while the menu item is named Criteria; both
            ' still lead to this branch.
            UpdateChecked_Criteria(Not mnu_View_Display_Criteria.Checked)
        End If
        'Gestion de la langue pour les InfoBulles
        GestionLangue_Toolbar_Graphique()
        ' Invalidate only queues a paint of img_Main; the drawing then reflects the toggled
        ' display states and the tooltips updated just above.
        img_Main.Invalidate()
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Affichage ou non de la toolbar standard
    ''' </summary>
    ''' ================================================================================
    Private Sub Show_StandardToolbar()
        ' lShowBStandard is the single source of truth: the menu item, the context-menu item and
        ' the panel collapse are all derived from it, so the three never disagree.
        mnu_View_Toolbars_Standard.Checked = lShowBStandard
        cmnu_Standard.Checked = lShowBStandard
        ' Collapsing Panel1 of Split_Main hides the standard toolbar area when the flag is False
        ' and restores it when True.
        Split_Main.Panel1Collapsed = Not (lShowBStandard)
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Affichage ou non de la toolbar standard
    ''' </summary>
    ''' ================================================================================
    Private Sub mnu_View_Toolbars_Standard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_View_Toolbars_Standard.Click, cmnu_Standard.Click
        ' The new state is the inverse of the menu item's check, even when the click came from the
        ' context menu; Show_StandardToolbar then overwrites cmnu_Standard to match.
        lShowBStandard = Not (mnu_View_Toolbars_Standard.Checked)
        Show_StandardToolbar()
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Affichage ou non de la toolbar graphique
    ''' </summary>
    ''' ================================================================================
    Private Sub Show_GraphicToolbar()
        ' This follows the same pattern as the standard toolbar, driven by lShowBGraphic and by
        ' Panel2 of Split_Niveau2.
        mnu_View_Toolbars_Graphic.Checked = lShowBGraphic
        cmnu_Graphic.Checked() = lShowBGraphic
        Split_Niveau2.Panel2Collapsed = Not (lShowBGraphic)
        ' Unlike the standard toolbar routine, this one also requests a repaint of img_Main after
        ' the panel change.
        img_Main.Invalidate()
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Affichage ou non de la toolbar graphique
    ''' </summary>
    ''' ================================================================================
    Private Sub mnu_View_Toolbars_Graphic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_View_Toolbars_Graphic.Click, cmnu_Graphic.Click
        ' The state is read from the menu item's check, so both the menu item and the context-menu
        ' item toggle from the same value.
        lShowBGraphic = Not (mnu_View_Toolbars_Graphic.Checked)
        Show_GraphicToolbar()
    End Sub


#End Region

#Region "Gestion de la Toolbar de Zoom"


    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Zoom moins
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub Toolbar_Zoom_ZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_ZoomIn.Click, mnu_View_Zoom_ZoomIn.Click
        ' The step is a fifth of the smaller side of img_Main, with its sign set here. For an 800
        ' x 600 image it is -600 / 5 = -120. On tab 0 it goes to MyGraph3D together with img_Main;
        ' on any other tab it goes to the form's own wheel routine.
        If tab_PortalPlus.SelectedIndex = 0 Then
            ' appelle de la fonction MouseWheel de la vue graphique (utilisée pour le Zoom)
            MyGraph3D.GestionMouseWheel(img_Main, -Math.Min(img_Main.Width, img_Main.Height) / 5)
        Else
            ' The same negative step is passed to the form's wheel routine, which only receives
            ' the amount.
            GestionMouseWheel(-Math.Min(img_Main.Width, img_Main.Height) / 5)
        End If
    End Sub


    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Zoom plus
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub Toolbar_Zoom_ZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_ZoomOut.Click, mnu_View_Zoom_ZoomOut.Click
        ' Only the sign differs from the other zoom handler. For a 600 x 400 image the step is
        ' +400 / 5 = 80, passed the same way by tab.
        If tab_PortalPlus.SelectedIndex = 0 Then
            ' appelle de la fonction MouseWheel de la vue graphique (utilisée pour le Zoom)
            MyGraph3D.GestionMouseWheel(img_Main, Math.Min(img_Main.Width, img_Main.Height) / 5)
        Else
            GestionMouseWheel(Math.Min(img_Main.Width, img_Main.Height) / 5)
        End If
    End Sub


    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Gestion du Zoom pour le modèle (le cadre est fixe sur l'écran)
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub Toolbar_Zoom_ZoomAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_ZoomAll.Click, mnu_View_Zoom_ZoomAll.Click
        ' On tab 0 the fit is left entirely to MyGraph3D, which receives img_Main. Other tabs
        ' reset the form's own zoom and then repaint.
        If tab_PortalPlus.SelectedIndex = 0 Then
            ' appelle de la fonction GestionZoomAll de la classe graphique (utilisée pour le Zoom)
            MyGraph3D.GestionZoomAll(img_Main)
        Else
            ' ReInitialiseZoom is followed by an explicit Invalidate so the reset zoom shows up
            ' immediately.
            ReInitialiseZoom()
            ' Rafraichissement de l'image
            img_Main.Invalidate()
        End If
    End Sub


    ''' -----------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Boutons inactifs sur le modèle 3D
    ''' </summary>
    ''' -----------------------------------------------------------------------------------------------------------------
    Private Sub BoutonsPourGraphique()
        '--- Rendre invisible les boutons inutiles en 3D ---
        Toolbar_Graphique_Layers.Visible = mnu_View_View_View3D.Checked()
        ' The layers tool and its menu item are visible only in the 3D view.
        mnu_View_Display_Layers.Visible() = mnu_View_View_View3D.Checked()
        ' The layers panel needs three conditions together: tab 0 is selected, layers display is
        ' checked and the 3D view is active. For example, on tab 0 with layers checked but the X
        ' view active, the panel is hidden.
        panel_Layers.Visible = CBool((tab_PortalPlus.SelectedIndex = 0) AndAlso (mnu_View_Display_Layers.Checked = True) AndAlso (mnu_View_View_View3D.Checked() = True))
        ' Dimensions follow the opposite rule to layers: the tool and its menu item are visible
        ' only in the X or Y views.
        Toolbar_Graphique_Dimensions.Visible = Not (mnu_View_View_View3D.Checked())
        mnu_View_Display_Dimensions.Visible = Not (mnu_View_View_View3D.Checked())
        ' The zoom tools' enabled state is passed the 3D check, so it changes whenever the view
        ' type changes.
        UpdateEnabled_Zoom(mnu_View_View_View3D.Checked)
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Gestion de l'affichage en 3D
    ''' </summary>
    ''' ================================================================================
    Private Sub Toolbar_Graphique_View3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_View3D.Click, mnu_View_View_View3D.Click
        ' Each of the three view handlers leaves exactly one of 3D, X and Y checked on both the
        ' menu and the zoom toolbar. Y always goes through UpdateChecked_ViewY.
        mnu_View_View_View3D.Checked = True
        Toolbar_Zoom_View3D.Checked = True
        mnu_View_View_ViewX.Checked = False
        Toolbar_Zoom_ViewX.Checked = False
        UpdateChecked_ViewY(False)
        ' The visibility of the 3D-dependent buttons is recomputed only on tab 0; on other tabs
        ' the handler just repaints.
        If tab_PortalPlus.SelectedIndex = 0 Then
            BoutonsPourGraphique()
        End If
        img_Main.Invalidate()
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Gestion de l'affichage en X
    ''' </summary>
    ''' ================================================================================
    Private Sub Toolbar_Graphique_ViewX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_ViewX.Click, mnu_View_View_ViewX.Click
        ' This is the X view; it sets the same flags as the 3D handler, with only X left checked.
        mnu_View_View_View3D.Checked = False
        Toolbar_Zoom_View3D.Checked = False
        mnu_View_View_ViewX.Checked = True
        Toolbar_Zoom_ViewX.Checked = True
        UpdateChecked_ViewY(False)
        If tab_PortalPlus.SelectedIndex = 0 Then
            BoutonsPourGraphique()
        End If
        img_Main.Invalidate()
    End Sub

    ''' ================================================================================
    ''' <summary>
    ''' Gestion de l'affichage en Y
    ''' </summary>
    ''' ================================================================================
    Private Sub Toolbar_Graphique_ViewY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Zoom_ViewY.Click, mnu_View_View_ViewY.Click
        ' This is the Y view: 3D and X are cleared here, and Y is set on both controls through
        ' UpdateChecked_ViewY(True).
        mnu_View_View_View3D.Checked = False
        Toolbar_Zoom_View3D.Checked = False
        mnu_View_View_ViewX.Checked = False
        Toolbar_Zoom_ViewX.Checked = False
        UpdateChecked_ViewY(True)
        If tab_PortalPlus.SelectedIndex = 0 Then
            BoutonsPourGraphique()
        End If
        img_Main.Invalidate()
    End Sub

#End Region


    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Changement de la taille des dessins des appuis
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub lstupdown_RestraintSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstupdown_RestraintSize.ValueChanged
        ' Nothing is stored here. Every change of the spinner value, including one made from code,
        ' only queues a repaint of img_Main.
        img_Main.Invalidate()
    End Sub
    '*==============================================================================================================
    '*                                                                MENU FICHIER
    '*==============================================================================================================

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Copy de l'image
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub mnu_File_CopyImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnu_File_CopyImage.Click

        ' The bitmap has the current pixel size of img_Main. A new bitmap starts transparent, so
        ' it is cleared to white first, and anything Print_Screen leaves undrawn is white when
        ' pasted.
        Dim bmp As Image = New Bitmap(img_Main.Width, img_Main.Height)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.Clear(Color.White)

        ' The last argument is False here, whereas the printing path passes True for the same
        ' drawing routine.
        Print_Screen(gr, img_Main.Width, img_Main.Height, False)

        ' The bitmap is left to the clipboard: under Mono the clipboard reads it only when the
        ' image is pasted.
        My.Computer.Clipboard.SetImage(bmp)
        gr.Dispose()

    End Sub

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' PageSetup - Modifictaion de l'écran d'impression 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub mnu_File_PageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_File_PageSetup.Click
        ' The dialog needs a Document to edit its page settings. On OK, its printer settings are
        ' copied onto PrintDocument_Main, which both preview and print use afterwards.
        PageSetupDialog_Main.Document = PrintDocument_Main
        If PageSetupDialog_Main.ShowDialog = Windows.Forms.DialogResult.OK Then
            PrintDocument_Main.PrinterSettings = PageSetupDialog_Main.PrinterSettings
        End If
    End Sub


    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Prévisualisation
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub mnu_File_PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_File_PrintPreview.Click

        PrintPreviewDialog_Main.ShowIcon = False
        PrintPreviewDialog_Main.Height = Me.Height
        ' The preview takes the A4 portrait ratio 210:297 from the form height. For example, a
        ' form 891 pixels high gives a preview 891 / 297 * 210 = 630 pixels wide.
        PrintPreviewDialog_Main.Width = (Me.Height / 297) * 210
        PrintPreviewDialog_Main.Document = PrintDocument_Main
        ' The document's controller is saved before the preview so it can be put back once the
        ' dialog closes.
        Dim Controleur As Printing.PrintController = PrintDocument_Main.PrintController
        PrintPreviewDialog_Main.ShowDialog()
        ' Under Mono the preview leaves its own controller on the document: File > Print would
        ' then print to the preview.
        PrintDocument_Main.PrintController = Controleur

    End Sub


    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Impression 
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub mnu_File_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_File_Print.Click
        ' Page ranges, the current-page option and print-to-file are switched off, and the range
        ' is forced to 1..1, because PrintPage always produces a single page.
        PrintDialog_Main.AllowSomePages = False
        PrintDialog_Main.AllowCurrentPage = False
        PrintDialog_Main.AllowPrintToFile = False
        ' The dialog starts from the document's settings, so choices made in Page Setup carry over
        ' into it.
        PrintDialog_Main.PrinterSettings = PrintDocument_Main.PrinterSettings
        PrintDialog_Main.PrinterSettings.MinimumPage = 1
        PrintDialog_Main.PrinterSettings.MaximumPage = 1
        PrintDialog_Main.PrinterSettings.FromPage = 1
        PrintDialog_Main.PrinterSettings.ToPage = 1
        ' Single-sided printing is forced on every print command, whatever was chosen before.
        PrintDialog_Main.PrinterSettings.Duplex = Printing.Duplex.Simplex
        ' nbCopies is reset to 1 on each print command, even when the dialog is then cancelled.
        nbCopies = 1

        If PrintDialog_Main.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only on OK are the chosen settings applied to PrintDocument_Main; Print then raises
            ' PrintPage, which does the drawing.
            PrintDialog_Main.Document = PrintDocument_Main
            PrintDocument_Main.PrinterSettings = PrintDialog_Main.PrinterSettings
            PrintDocument_Main.Print()
        End If

    End Sub

    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Impression
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub PrintDocument_Main_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument_Main.PrintPage
        Dim ScaleFactor As Single

        ScaleFactor = e.Graphics.VisibleClipBounds.Width / e.PageBounds.Width 'ATTENTION : FONCTION ET VARIABLE OBSOLETE

        ' The drawing area is normally the visible clip of the page graphics, and Print_Screen
        ' receives its width and height.
        Dim Zone As RectangleF = e.Graphics.VisibleClipBounds
        ' A printer's graphics under Mono has no visible area: the drawing then fills the margins.
        If Zone.IsEmpty Then
            Zone = e.MarginBounds
            ' The origin is moved to the top-left margin corner so that drawing which starts at
            ' (0,0) lands inside the margins. With the default margins of 100 hundredths of an
            ' inch, drawing starts at (100, 100).
            e.Graphics.TranslateTransform(Zone.X, Zone.Y)
        End If
        ' True is passed here, where the clipboard copy passes False.
        Print_Screen(e.Graphics, Zone.Width, Zone.Height, True)

        ' The document always ends after this page, which matches the 1..1 page range forced in
        ' the print dialog.
        e.HasMorePages = False
    End Sub


    '*==============================================================================================================
    '*                                                                GESTION DES BOUTONS POUR LES PORTIQUES
    '*==============================================================================================================


    ''' -------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Boutons inactifs sur la toolbar et les menus
    ''' </summary>
    ''' -------------------------------------------------------------------------------------------------
    Private Sub BoutonsPourPortiques(ByVal Show As Boolean)
        '--- Rendre invisible les boutons inutiles en 3D ---
        mnu_File_ExportNDC.Visible = Show
        ' Show = True brings up the frame-related items and hides the building ones, and Show =
        ' False does the reverse. Every assignment depends on Show alone, so calling the routine
        ' twice with the same value gives the same layout.
        mnu_File_SeparateurExport.Visible = Show
        ' In Show mode the view submenu is hidden, so 3D, X and Y can only be chosen in the other
        ' mode; the zoom view buttons further down follow the same rule.
        mnu_View_View.Visible = Not (Show)
        mnu_View_Display_Layers.Visible = Not (Show)
        mnu_View_Display_Dimensions.Visible = Show
        mnu_View_Display_FE.Visible = Show
        mnu_View_Display_Sections.Visible = Show
        mnu_View_Display_SteelGrade.Visible = Show
        mnu_View_Display_Supports.Visible = Show
        mnu_View_Display_LateralRestraints.Visible = Show
        mnu_View_Display_Loads.Visible = Show
        mnu_View_Display_Results.Visible = Show
        mnu_View_Display_ElementsID.Visible = Show
        mnu_View_Display_NodesID.Visible = Show
        mnu_View_Display_Criteria.Visible = Show
        ' The building menu entries and their separators use the inverse of Show.
        mnu_Building_SeparateurParameters.Visible = Not (Show)
        mnu_Building_Parameters.Visible = Not (Show)
        mnu_Building_SeparateurPortalFrames.Visible = Not (Show)
        mnu_Building_Geometry.Visible = Not (Show)
        mnu_Building_Opennings.Visible = Not (Show)
        mnu_Building_Snow.Visible = Not (Show)
        mnu_Building_Wind.Visible = Not (Show)
        mnu_Building_Earthquake.Visible = Not (Show)
        mnu_Frame.Visible = Show
        mnu_Options_SheetPerso.Visible = Show
        mnu_Options_SeparateurParameters.Visible = Show
        ' On the main toolbar, the building tools appear only when Show is False.
        ToolsMain_Geometry.Visible = Not (Show)
        ToolsMain_SeparateurPortalFrames.Visible = Not (Show)
        ToolsMain_Opennings.Visible = Not (Show)
        ToolsMain_Snow.Visible = Not (Show)
        ToolsMain_Wind.Visible = Not (Show)
        ToolsMain_Earthquake.Visible = Not (Show)
        ToolsMain_SeparateurParameters.Visible = Not (Show)
        ToolsMain_Parameters.Visible = Not (Show)
        ' The frame tools, from floor beam through to the calculation sheet, appear only when Show
        ' is True.
        ToolsMain_FloorBeam.Visible = Show
        ToolsMain_SeparateurFloorBeam.Visible = Show
        ToolsMain_Sections.Visible = Show
        ToolsMain_SeparateurSections.Visible = Show
        ToolsMain_Haunches.Visible = Show
        ToolsMain_Supports.Visible = Show
        ToolsMain_LateralRestraints.Visible = Show
        ToolsMain_SeparateurLateralRestraints.Visible = Show
        ToolsMain_Loads.Visible = Show
        ToolsMain_LoadCases.Visible = Show
        ToolsMain_Combinations.Visible = Show
        ToolsMain_SeparateurCombinaisons.Visible = Show
        ToolsMain_Calculation.Visible = Show
        Toolsmain_SeparateurCalculation.Visible = Show
        ToolsMain_CalculationSheet.Visible = Show
        ' Layers is the only graphic tool shown outside Show mode; all the other display tools
        ' follow Show.
        Toolbar_Graphique_Layers.Visible = Not (Show)
        Toolbar_Graphique_Dimensions.Visible = Show
        Toolbar_Graphique_FE.Visible = Show
        Toolbar_Graphique_Sections.Visible = Show
        Toolbar_Graphique_SteelGrade.Visible = Show
        Toolbar_Graphique_Supports.Visible = (Show)
        Toolbar_Graphique_LateralRestraints.Visible = (Show)
        ' The restraint-size label and spinner are shown only in Show mode, together with the
        ' restraint and load tools.
        StatusBar_RestraintSize.Visible = (Show)
        lstupdown_RestraintSize.Visible = (Show)
        Toolbar_Graphique_Loads.Visible = (Show)
        Toolbar_Graphique_Results.Visible = (Show)
        Toolbar_Graphique_Critere.Visible = (Show)
        Toolbar_Graphique_ElementsID.Visible = Show
        Toolbar_Graphique_NodesID.Visible = Show
        status_CopyPortalFrame.Visible = (Show)
        cmb_LoadCase.Visible = (Show)
        ' The load-case combo box is placed at 334 + 187 = 521 when lateral restraints are
        ' unchecked and at 334 + 361 = 695 when checked. The check is read here, before it is
        ' cleared further down, so the position reflects the state on entry.
        If mnu_View_Display_LateralRestraints.Checked = False Then
            cmb_LoadCase.Left = 334 + 187
        Else
            cmb_LoadCase.Left = 334 + 361
        End If

        ' With Show False, BoutonsPourGraphique then reapplies the 3D-dependent rules. This
        ' overrides the layers and dimensions visibility just set: layers become visible only in
        ' the 3D view.
        If Show = (False) Then BoutonsPourGraphique()

        ' The zoom view buttons and their separator appear only when Show is False.
        Toolbar_Zoom_Separator_ZoomAll.Visible() = Not (Show)
        Toolbar_Zoom_View3D.Visible() = Not (Show)
        Toolbar_Zoom_ViewX.Visible() = Not (Show)
        Toolbar_Zoom_ViewY.Visible() = Not (Show)

        ' The tab close button is offered only in Show mode.
        tab_PortalPlus_btn_Close.Visible() = Show

        ' On every call, in either mode, the results and criteria panels are hidden and those
        ' displays are disabled and unchecked, and lateral restraints and loads are unchecked. A
        ' mode switch therefore always starts with these displays off.
        panel_Results.Visible = False
        panel_Criteria.Visible = False
        UpdateEnabled_Results(False)
        UpdateEnabled_Criteria(False)
        UpdateChecked_Results(False)
        UpdateChecked_Criteria(False)
        UpdateChecked_LateralRestraints(False)
        UpdateChecked_Loads(False)

        ' ActiveModeExpert is called last, after every visibility above has been set.
        ActiveModeExpert()
    End Sub


End Class
