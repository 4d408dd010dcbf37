Option Explicit On

Imports System.Math
Imports System.IO
Imports System.IO.Path
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports Cticm_Modal2D_NET
Imports Cticm_Analys2D_PTP

Imports CTICM_PORTAL_PLUS.Ctes
Imports CTICM_PORTAL_PLUS.Enu
Imports Cticm_LTBN_PTP '(DLL LTBN : Lateral Torsional Buckling for Naylor model)

Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

#Region "GestionStatusBar"
    ''' <summary>
    ''' Rebuilds every status-bar label from the Mots word table and the current indices, then
    ''' renames the load-case combo entries. Call it after anything changes the language, units or
    ''' load cases. There is no Case Else below, so a detail level outside the four listed values
    ''' leaves the previous label text in place.
    ''' </summary>
    Public Sub GestionStatusbar()

        '#Panel Langue
        StatusBar_lbl_Langue.Image = ImgLst_Drapeaux.Images(CInt(ind_Langue))
        StatusBar_lbl_Langue.ToolTipText = Mots(59)

        '#Panel Unité de longueur
        StatusBar_lbl_LengthUnit.Text = Mots(5) & " : " & tabUnitLongueur(InfoUnit.indUnitLongueur)
        StatusBar_lbl_LengthUnit.ToolTipText = Mots(5)

        '#Panel Unité de force
        StatusBar_lbl_ForcesUnit.Text = Mots(7) & " : " & tabUnitForce(InfoUnit.indUnitForce)
        StatusBar_lbl_ForcesUnit.ToolTipText = Mots(7)

        '# Niveau détails dans la note
        Select Case InfoPORTAL.DetailNDC
            Case Enum_NiveauDetailNDC.Synthese
                StatusBar_lbl_NiveauNDC.Text = Mots(54)
            Case Enum_NiveauDetailNDC.Intermediaire
                StatusBar_lbl_NiveauNDC.Text = Mots(55)
            Case Enum_NiveauDetailNDC.Detaillee
                StatusBar_lbl_NiveauNDC.Text = Mots(56)
            Case Enum_NiveauDetailNDC.Personalisee
                StatusBar_lbl_NiveauNDC.Text = Mots(57)
        End Select
        StatusBar_lbl_NiveauNDC.ToolTipText = Mots(58)

        'mettre à jour les cas de charges en fonction de la langue et des cas de charges créés par l'utilisateur
        If iPortiqueEnCours > -1 Then
            ' iCasEF starts at -1 so the first user load case lands in combo slot 0. User cases
            ' therefore fill consecutive slots whatever their position in CasCharges: with cases
            ' [other, User, User] and lSHOWALLLOADCASES off, the two user cases go to slots 0 and
            ' 1.
            Dim iCasEF As Integer = -1
            For i = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                If MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).Type = Enu_TypeCasCharges.User Then
                    iCasEF += 1
                    cmb_LoadCase.Items(iCasEF) = Mots(16) & " " & MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).Notation
                Else
                    ' Non-user cases are renamed at their own list position i only when all load
                    ' cases are shown. The combo must already hold an item at that index, or the
                    ' Items assignment throws.
                    If lSHOWALLLOADCASES Then cmb_LoadCase.Items(i) = Mots(16) & " " & MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).Notation
                End If
            Next
        End If
    End Sub
#End Region

#Region "EventsStatusBar"


    ''' <summary>
    ''' Opens a fixed web address through the shell's default handler. Any exception from
    ''' Process.Start is caught and shown as the localized message Mots(4) with a critical icon, so
    ''' a missing browser never ends the program.
    ''' </summary>
    Private Sub StatusBar_lbl_LogoPriroNor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_LogoPriroNor.Click
        '------------------------------------------------------------------------------------------------------
        ' Lancemant du site PriroNor section
        '------------------------------------------------------------------------------------------------------
        Try
            Process.Start("http://sections.prironor.example")
        Catch ex As Exception
            MsgBox(Mots(4), MsgBoxStyle.Critical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the previous logo: the address is handed to the shell, and a failure is
    ''' reported with Mots(4) instead of propagating.
    ''' </summary>
    Private Sub StatusBar_lbl_LogoELNEVIK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_LogoELNEVIK.Click
        '------------------------------------------------------------------------------------------------------
        ' Lancemant du site
        '------------------------------------------------------------------------------------------------------
        Try
            Process.Start("www.steel-centre.example")
        Catch ex As Exception
            MsgBox(Mots(4), MsgBoxStyle.Critical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Steps to the next application language and then derives the help and calculation-sheet
    ''' languages from it. Each derived language is matched on the first two letters of its code and
    ''' falls back to EN when nothing matches. GestionLangue then reloads the words, and img_Main is
    ''' repainted because it draws localized text.
    ''' </summary>
    Private Sub StatusBar_lbl_Langue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_Langue.Click
        '------------------------------------------------------------------------------------------------------
        ' modifier la langue sélectionnée
        '------------------------------------------------------------------------------------------------------
        If ind_Langue = CType(tab_Langue.Count - 1, Enu_Langues) Then
            ind_Langue = Enu_Langues.EN
        Else
            ind_Langue = CType(ind_Langue + 1, Enu_Langues)
        End If
        'langue de l'application
        InfoPORTAL.Langue = tab_Langue(ind_Langue)
        ' The language is stored in InfoPORTAL first and the file name is derived after it,
        ' keeping the two in this order.
        FilePORTAL.Langue = GetFileLNGNameConfig()

        '# Si LangueHelp existe alors on met à jour FilePORTAL.Help
        If tab_LangueHelp.Count > 0 Then
            '# On initialise la valeur par EN
            ind_LangueHelp = Enu_Langues.EN
            '#Determination de l'indice de la langue help
            For i = 0 To tab_LangueHelp.Count - 1
                ' The comparison is case-insensitive on the two-letter prefix, so an entry "fr..."
                ' matches a language "FR...". Substring(0, 2) throws if either string is shorter
                ' than two characters. The loop index is cast to Enu_Langues but is used as a
                ' position in tab_LangueHelp.
                If tab_LangueHelp(i).Substring(0, 2).ToUpper = InfoPORTAL.Langue.Substring(0, 2).ToUpper Then
                    ind_LangueHelp = CType(i, Enu_Langues)
                    Exit For
                End If
            Next
            '#langue utilisée pour l'aide de PortalPlus
            InfoPORTAL.LangueHelp = tab_LangueHelp(ind_LangueHelp)
            ' Help is only resolved when at least one help language exists; otherwise the help
            ' namespace becomes empty below.
            FilePORTAL.Help = GetHelpFileName()
        Else
            FilePORTAL.Help = String.Empty
        End If

        '# Mettre à jour le namespace du Help
        hlp_Main.HelpNamespace = FilePORTAL.Help

        ' Same two-letter matching and EN fallback as for help, applied to the languages available
        ' for the calculation sheet; with none available, FilePORTAL.LangueNote is set to an empty
        ' string.
        If tab_LangueNDC.Count > 0 Then
            '# On initialise la valeur par EN
            ind_LangueNDC = Enu_Langues.EN
            '#Determination de l'indice de la langue de la note de calcul
            For i = 0 To tab_LangueNDC.Count - 1
                If tab_LangueNDC(i).Substring(0, 2).ToUpper = InfoPORTAL.Langue.Substring(0, 2).ToUpper Then
                    ind_LangueNDC = CType(i, Enu_Langues)
                    Exit For
                End If
            Next
            '#langue utilisée pour la note de calcul
            InfoPORTAL.LangueNote = tab_LangueNDC(ind_LangueNDC)
            FilePORTAL.LangueNote = GetNoteLNGNameConfig()
        Else
            '# Si language inexistante dans le répertoire de log/note de calcul => "" 
            FilePORTAL.LangueNote = String.Empty
        End If


        'Redessiner le panel suivant la langue de l'application
        Me.StatusBar_lbl_Langue.Image = ImgLst_Drapeaux.Images(CInt(ind_Langue))

        'Gestion des mots suivant la langue sélectionnée
        GestionLangue()

        'redessiner l'imagettes
        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Steps the length unit in enum order. From mm it goes back to m, and from any other unit it
    ''' moves to the next enum value, so mm closes the cycle. Only the label text is updated here;
    ''' the tooltip keeps its fixed wording.
    ''' </summary>
    Private Sub StatusBar_lbl_LengthUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_LengthUnit.Click
        '------------------------------------------------------------------------------------------------------
        ' modifier l'unité de longueur
        '------------------------------------------------------------------------------------------------------
        If InfoUnit.indUnitLongueur = enu_UnitLongueur.mm Then
            InfoUnit.indUnitLongueur = enu_UnitLongueur.m
        Else
            InfoUnit.indUnitLongueur = CType(InfoUnit.indUnitLongueur + 1, enu_UnitLongueur)
        End If
        Me.StatusBar_lbl_LengthUnit.Text = Mots(5) & " : " & tabUnitLongueur(InfoUnit.indUnitLongueur)
        'redessiner l'imagettes
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' Steps the force unit in enum order. From N it returns to kN and otherwise moves to the next
    ''' enum value, so N closes the cycle. img_Main is repainted so drawn values use the new unit.
    ''' </summary>
    Private Sub StatusBar_lbl_ForcesUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_ForcesUnit.Click
        '------------------------------------------------------------------------------------------------------
        ' modifier l'unité de force
        '------------------------------------------------------------------------------------------------------
        If InfoUnit.indUnitForce = enu_UnitForce.N Then
            InfoUnit.indUnitForce = enu_UnitForce.kN
        Else
            InfoUnit.indUnitForce = CType(InfoUnit.indUnitForce + 1, enu_UnitForce)
        End If
        Me.StatusBar_lbl_ForcesUnit.Text = Mots(7) & " : " & tabUnitForce(InfoUnit.indUnitForce)
        'redessiner l'imagettes
        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Steps the detail level Synthese, Intermediaire, Detaillee, Personalisee and back to
    ''' Synthese. The enum values must be in that order for the +1 step to work.
    ''' </summary>
    Private Sub StatusBar_lbl_NiveauNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBar_lbl_NiveauNDC.Click
        '------------------------------------------------------------------------------------------------------
        ' modifier le niveau de détail du Note de calcul
        '------------------------------------------------------------------------------------------------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Else InfoPORTAL.DetailNDC = CType(InfoPORTAL.DetailNDC + 1, Enum_NiveauDetailNDC)
        Select Case InfoPORTAL.DetailNDC
            Case Enum_NiveauDetailNDC.Synthese
                StatusBar_lbl_NiveauNDC.Text = Mots(54)
            Case Enum_NiveauDetailNDC.Intermediaire
                StatusBar_lbl_NiveauNDC.Text = Mots(55)
            Case Enum_NiveauDetailNDC.Detaillee
                StatusBar_lbl_NiveauNDC.Text = Mots(56)
            Case Enum_NiveauDetailNDC.Personalisee
                StatusBar_lbl_NiveauNDC.Text = Mots(57)
                ' Reaching Personalisee opens the customization of the calculation sheet each time
                ' the cycle arrives there; the other levels only change the label.
                CustomizedCalculationSheet()
        End Select
    End Sub
    ''' <summary>
    ''' Timer handler that shows the time as HH:MM. Hours and minutes below 10 get a leading zero,
    ''' so 9:05 becomes "09:05" and 14:30 stays "14:30". The tooltip holds the date converted with
    ''' CStr, so its format follows the current culture.
    ''' </summary>
    Private Sub Time_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Time.Tick
        '------------------------------------------------------------------------------------------------------
        ' Horloge
        '------------------------------------------------------------------------------------------------------
        Dim sHeure As String

        If Now.Hour < 10 Then
            sHeure = "0" & Now.Hour & ":"
        Else : sHeure = CStr(Now.Hour) & ":"
        End If

        If Now.Minute < 10 Then
            sHeure &= "0" & CStr(Now.Minute)
        Else : sHeure &= "" & CStr(Now.Minute)
        End If

        status_lbl_Time.Text = sHeure
        status_lbl_Time.ToolTipText = CStr(Now.Date)
    End Sub

#End Region

#Region "ShowStatusBar"

    ''' <summary>
    ''' Applies lShowBStatus everywhere at once: the main-menu item, the context-menu item and the
    ''' collapsed state of the split panel that holds the status bar. Both menu checks therefore
    ''' always agree after this call.
    ''' </summary>
    Private Sub Show_Statusbar()
        mnu_View_Toolbars_Status.Checked = lShowBStatus
        cmnu_Status.Checked = lShowBStatus
        Split_Niveau1.Panel2Collapsed = Not lShowBStatus
        'redessiner l'imagettes
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' Shared by the main-menu and context-menu items. The new state is the inverse of the
    ''' main-menu check even when the context item was clicked, which works because Show_Statusbar
    ''' rewrites both checks to the same value.
    ''' </summary>
    Private Sub mnu_View_Toolbars_Status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_View_Toolbars_Status.Click, cmnu_Status.Click
        '------------------------------------------------------------------------------------------------------
        ' modifier l'affichage de la barre d'état
        '------------------------------------------------------------------------------------------------------
        lShowBStatus = Not (mnu_View_Toolbars_Status.Checked)
        Show_Statusbar()
    End Sub
#End Region

#Region "EventsStatusBar"

    ''' <summary>
    ''' Opens the configuration dialog directly on its fourth tab (index 3) and refreshes the whole
    ''' status bar once the modal dialog closes, since units or other displayed settings may have
    ''' changed there.
    ''' </summary>
    Private Sub StatusBar_lbl_Unit_Click(sender As Object, e As EventArgs) Handles StatusBar_lbl_Unit.Click
        '------------------------------------------------------------------------------------------------------
        ' Modifier les unités de travail
        '------------------------------------------------------------------------------------------------------
        Frm_Configuration.tab_frmConfiguration.SelectedIndex = 3
        Frm_Configuration.ShowDialog()
        Frm_Configuration.Dispose()
        'Mise à jour de la barre d'état
        GestionStatusbar()

    End Sub

#End Region

#Region "GestionMenu"

    ''' <summary>
    ''' The layers panel is shown only when all three hold: the first tab is selected, layers are
    ''' checked, and the 3D view is checked. The CBool(If(..., 1, 0)) simply yields that condition
    ''' as a Boolean.
    ''' </summary>
    Private Sub UpdateChecked_Layers(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les calques"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Layers.Checked = lChecked
        panel_Layers.Visible = CBool(If(tab_PortalPlus.SelectedIndex = 0 AndAlso mnu_View_Display_Layers.Checked _
                             AndAlso mnu_View_View_View3D.Checked, 1, 0))

        If mnu_View_Display_Layers.Checked Then
            ' Toolbar buttons show their toggle state through the border: Sunken means on and
            ' Raised means off. Every UpdateChecked_* helper follows this convention.
            Toolbar_Graphique_Layers.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_Layers.BorderStyle = Border3DStyle.Raised
        End If
    End Sub

    Private Sub UpdateChecked_References(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les références"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_References.Checked = lChecked
        If mnu_View_Display_References.Checked Then
            Toolbar_Graphique_References.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_References.BorderStyle = Border3DStyle.Raised
        End If
    End Sub
    Private Sub UpdateChecked_Dimensions(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les dimensions"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Dimensions.Checked = lChecked
        If mnu_View_Display_Dimensions.Checked Then
            Toolbar_Graphique_Dimensions.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_Dimensions.BorderStyle = Border3DStyle.Raised
        End If
    End Sub
    ''' <summary>
    ''' Each UpdateEnabled_* helper enables or disables the menu item and its toolbar button
    ''' together, so the two never disagree.
    ''' </summary>
    Private Sub UpdateEnabled_Dimensions(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "dimensions"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Dimensions.Enabled = lEnabled
        Toolbar_Graphique_Dimensions.Enabled = lEnabled
    End Sub
    ''' <summary>
    ''' Showing finite elements enables the node and element ID toggles and disables and unchecks
    ''' dimensions; hiding them does the reverse. Dimensions and finite elements are never available
    ''' at the same time after this call.
    ''' </summary>
    Private Sub UpdateChecked_FE(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les éléments finis"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_FE.Checked = lChecked
        '------------------------------------------------------------------------------------------------------
        If mnu_View_Display_FE.Checked Then
            Toolbar_Graphique_FE.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_FE.BorderStyle = Border3DStyle.Raised
        End If

        ' Only the enabled state of the ID toggles changes here; their checked state is kept.
        UpdateEnabled_ElementsID(lChecked)
        UpdateEnabled_NodesID(lChecked)
        UpdateEnabled_Dimensions(Not lChecked)
        UpdateChecked_Dimensions(Not lChecked)
    End Sub
    Private Sub UpdateEnabled_FE(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "éléments finis"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_FE.Enabled = lEnabled
        Toolbar_Graphique_FE.Enabled = lEnabled
    End Sub
    Private Sub UpdateChecked_Sections(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les sections"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Sections.Checked = lChecked
        If mnu_View_Display_Sections.Checked Then
            Toolbar_Graphique_Sections.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_Sections.BorderStyle = Border3DStyle.Raised
        End If
    End Sub
    Private Sub UpdateChecked_SteelGrade(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les nuances d'acier"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_SteelGrade.Checked = lChecked
        If mnu_View_Display_SteelGrade.Checked Then
            Toolbar_Graphique_SteelGrade.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_SteelGrade.BorderStyle = Border3DStyle.Raised
        End If
    End Sub
    Private Sub UpdateChecked_Supports(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les appuis"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Supports.Checked = lChecked
        If mnu_View_Display_Supports.Checked Then
            Toolbar_Graphique_Supports.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_Supports.BorderStyle = Border3DStyle.Raised
        End If
    End Sub
    ''' <summary>
    ''' Besides the check and border, this shows or hides the restraint-size controls and moves the
    ''' load-case combo so it does not overlap them.
    ''' </summary>
    Private Sub UpdateChecked_LateralRestraints(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les maintiens latéraux"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_LateralRestraints.Checked = lChecked
        '---

        If mnu_View_Display_LateralRestraints.Checked Then
            Toolbar_Graphique_LateralRestraints.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_LateralRestraints.BorderStyle = Border3DStyle.Raised
        End If

        ' The restraint-size label and its up/down control share the visibility of the
        ' lateral-restraints option.
        Me.StatusBar_RestraintSize.Visible = mnu_View_Display_LateralRestraints.Checked
        lstupdown_RestraintSize.Visible = mnu_View_Display_LateralRestraints.Checked

        '---
        cmb_LoadCase.Visible = CBool(If(mnu_View_Display_Loads.Checked AndAlso Me.tab_PortalPlus.SelectedIndex > 0, 1, 0))

        '---
        If mnu_View_Display_LateralRestraints.Checked = False Then
            ' With the restraint controls hidden, the combo's left edge is placed after the
            ' combined width of the seven fixed status labels plus a 2-pixel gap. The labels are
            ' assumed to sit side by side from the left edge in that order.
            cmb_LoadCase.Left = Me.StatusBar_lbl_LogoPriroNor.Width + Me.StatusBar_lbl_LogoELNEVIK.Width + Me.StatusBar_lbl_Langue.Width + Me.StatusBar_lbl_Unit.Width + Me.StatusBar_lbl_NiveauNDC.Width + Me.StatusBar_lbl_LengthUnit.Width + Me.StatusBar_lbl_ForcesUnit.Width + 2
        Else
            ' With the restraint controls visible, the combo sits 2 pixels right of the size
            ' up/down control.
            cmb_LoadCase.Left = lstupdown_RestraintSize.Left + lstupdown_RestraintSize.Width + 2
        End If


    End Sub
    ''' <summary>
    ''' The load-case combo is visible only when loads are shown and a tab other than the first is
    ''' selected. Its position uses the same rule as in UpdateChecked_LateralRestraints.
    ''' </summary>
    Private Sub UpdateChecked_Loads(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les charges"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Loads.Checked = lChecked
        '---
        If mnu_View_Display_Loads.Checked Then
            Toolbar_Graphique_Loads.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_Loads.BorderStyle = Border3DStyle.Raised
        End If

        '---
        cmb_LoadCase.Visible = CBool(If(mnu_View_Display_Loads.Checked AndAlso Me.tab_PortalPlus.SelectedIndex > 0, 1, 0))

        '---
        If mnu_View_Display_LateralRestraints.Checked = False Then
            cmb_LoadCase.Left = Me.StatusBar_lbl_LogoPriroNor.Width + Me.StatusBar_lbl_LogoELNEVIK.Width + Me.StatusBar_lbl_Langue.Width + Me.StatusBar_lbl_Unit.Width + Me.StatusBar_lbl_NiveauNDC.Width + Me.StatusBar_lbl_LengthUnit.Width + Me.StatusBar_lbl_ForcesUnit.Width + 2
        Else
            cmb_LoadCase.Left = lstupdown_RestraintSize.Left + lstupdown_RestraintSize.Width + 2
        End If
    End Sub
    Private Sub UpdateEnabled_Loads(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "charges"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Loads.Enabled = lEnabled
        Toolbar_Graphique_Loads.Enabled = lEnabled
    End Sub
    ''' <summary>
    ''' Switches the display into or out of result mode. Turning results on first unchecks criteria,
    ''' because the two panels are mutually exclusive; then it forces finite elements on, disables
    ''' the dimension, FE and load toggles, and hides loads, sections, steel grades and restraints.
    ''' There is no endless recursion: Results(True) only calls Criteria(False), which never calls
    ''' back into Results.
    ''' </summary>
    Public Sub UpdateChecked_Results(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les résultats de calcul"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Results.Checked = lChecked
        '---
        If mnu_View_Display_Results.Checked Then
            Toolbar_Graphique_Results.BorderStyle = Border3DStyle.Sunken
            ' Runs before the rest of this method, so any settings made by
            ' UpdateChecked_Criteria(False) are overwritten by the result-mode settings below.
            UpdateChecked_Criteria(False)
        Else : Toolbar_Graphique_Results.BorderStyle = Border3DStyle.Raised
        End If

        panel_Results.Visible = lChecked
        UpdateEnabled_FE(Not lChecked)
        UpdateEnabled_Dimensions(Not lChecked)
        UpdateEnabled_ElementsID(lChecked)
        UpdateEnabled_NodesID(lChecked)
        UpdateEnabled_Loads(Not lChecked)

        ' UpdateChecked_FE repeats the ID and dimension enabling with the same values, so the
        ' final state agrees with the calls just above.
        UpdateChecked_FE(lChecked)
        UpdateChecked_Dimensions(Not lChecked)

        ' Loads and lateral restraints are only forced off when entering result mode; leaving it
        ' does not turn them back on.
        If lChecked Then UpdateChecked_Loads(False)

        ' Sections and steel grades are re-checked when results are turned off, restoring the
        ' default display.
        UpdateChecked_Sections(Not lChecked)
        UpdateChecked_SteelGrade(Not lChecked)

        If lChecked Then UpdateChecked_LateralRestraints(False)

    End Sub
    Public Sub UpdateEnabled_Results(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "résultats"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Results.Enabled = lEnabled
        Toolbar_Graphique_Results.Enabled = lEnabled

    End Sub
    ''' <summary>
    ''' The criteria toggle is enabled only after a verification has succeeded, as done in the
    ''' calculation handler.
    ''' </summary>
    Sub UpdateEnabled_Criteria(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "critères"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Criteria.Enabled = lEnabled
        Toolbar_Graphique_Critere.Enabled = lEnabled
    End Sub
    ''' <summary>
    ''' Mirrors UpdateChecked_Results for the verification-criteria panel. Checking criteria first
    ''' calls UpdateChecked_Results(False), so the results panel closes before the criteria settings
    ''' below are applied and take precedence. Focus then moves to the gamma combo of the criteria
    ''' panel.
    ''' </summary>
    Sub UpdateChecked_Criteria(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les critères de vérification"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_Criteria.Checked = lChecked

        '---
        If mnu_View_Display_Criteria.Checked Then
            Toolbar_Graphique_Critere.BorderStyle = Border3DStyle.Sunken
            UpdateChecked_Results(False)
            ' Focus goes to the first input of the criteria panel so the user can pick a value
            ' immediately.
            cmb_panelCriteria_Gamma.Select()
        Else
            Toolbar_Graphique_Critere.BorderStyle = Border3DStyle.Raised
        End If
        '---
        panel_Criteria.Visible = lChecked
        ' Finite elements are forced on and their toggle disabled while criteria are shown, the
        ' same group of settings used in result mode.
        UpdateEnabled_FE(Not lChecked)
        UpdateChecked_FE(lChecked)
        UpdateEnabled_Dimensions(Not lChecked)
        UpdateChecked_Dimensions(Not lChecked)
        UpdateEnabled_Loads(Not lChecked)
        If lChecked Then UpdateChecked_Loads(False)
        UpdateEnabled_ElementsID(lChecked)
        UpdateEnabled_NodesID(lChecked)
        '---
        UpdateChecked_Sections(Not lChecked)
        UpdateChecked_SteelGrade(Not lChecked)
        '---
        If lChecked Then UpdateChecked_LateralRestraints(False)
    End Sub

    ''' <summary>
    ''' Node IDs have a checked state separate from their enabled state, which is driven by the FE,
    ''' results and criteria modes.
    ''' </summary>
    Private Sub UpdateChecked_NodesID(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les ID des noeuds"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_NodesID.Checked = lChecked
        '---
        If mnu_View_Display_NodesID.Checked Then
            Toolbar_Graphique_NodesID.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_NodesID.BorderStyle = Border3DStyle.Raised
        End If

    End Sub
    Private Sub UpdateEnabled_NodesID(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "ID des noeuds"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_NodesID.Enabled = lEnabled
        Toolbar_Graphique_NodesID.Enabled = lEnabled
    End Sub
    Private Sub UpdateChecked_ElementsID(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher les ID des éléments"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_ElementsID.Checked = lChecked
        '---
        If mnu_View_Display_ElementsID.Checked Then
            Toolbar_Graphique_ElementsID.BorderStyle = Border3DStyle.Sunken
        Else : Toolbar_Graphique_ElementsID.BorderStyle = Border3DStyle.Raised
        End If

    End Sub

    Private Sub UpdateEnabled_ElementsID(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "ID des éléments"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Display_ElementsID.Enabled = lEnabled
        Toolbar_Graphique_ElementsID.Enabled = lEnabled
    End Sub

    ''' <summary>
    ''' Keeps the 3D-view menu item and the toolbar toggle checked together.
    ''' </summary>
    Private Sub UpdateChecked_View3D(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher portique en vue 3D"
        '------------------------------------------------------------------------------------------------------
        mnu_View_View_View3D.Checked = lChecked
        Toolbar_Zoom_View3D.Checked = lChecked
    End Sub
    ''' <summary>
    ''' Same pairing for the side view; whether the 3D and side views exclude each other is not
    ''' enforced here.
    ''' </summary>
    Private Sub UpdateChecked_ViewX(ByVal lChecked As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' coche ou non la fonction "Afficher portique en vue de Cote"
        '------------------------------------------------------------------------------------------------------
        mnu_View_View_ViewX.Checked = lChecked
        Toolbar_Zoom_ViewX.Checked = lChecked
    End Sub
    ''' <summary>
    ''' Enables or disables the three zoom commands (all, in, out) in both the menu and the toolbar.
    ''' </summary>
    Private Sub UpdateEnabled_Zoom(ByVal lEnabled As Boolean)
        '------------------------------------------------------------------------------------------------------
        ' active/desactive "zoom"
        '------------------------------------------------------------------------------------------------------
        mnu_View_Zoom_ZoomAll.Enabled = lEnabled
        Toolbar_Zoom_ZoomAll.Enabled = lEnabled

        mnu_View_Zoom_ZoomIn.Enabled = lEnabled
        Toolbar_Zoom_ZoomIn.Enabled = lEnabled

        mnu_View_Zoom_ZoomOut.Enabled = lEnabled
        Toolbar_Zoom_ZoomOut.Enabled = lEnabled
    End Sub

#End Region

#Region "Tools"

    '-----------------------------------------------------------------------------------------------------------
    '#menu Outils > Calculs et vérifications
    '-----------------------------------------------------------------------------------------------------------
    Private Sub ToolsMain_Calculation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsMain_Calculation.Click, mnu_Frame_Calculation.Click
        '------------------------------------------------------------------------------------------------------
        ' Calcul les efforts internes, déformations et effectuer les vérifications
        '------------------------------------------------------------------------------------------------------

        ' Affecter une variable pour le rapport de considérer l'action 'calcul et vérification' 
        Dim lCalculAndVerification As Boolean = True


        ' ---Individualisationdu Portique
        Dim MyPortique As Cls_Portique = MyBatiment.Portiques(iPortiqueEnCours)

        '# checked : vérifier que le portique possède bien des vérifications
        If MyPortique.nbCombinaisonsELU + MyPortique.nbCombinaisonsELS = 0 Then
            ' A frame with no ULS or SLS combination cannot be checked, so the command stops with
            ' a critical message before anything is computed.
            MsgBox(Mots(60), MsgBoxStyle.Critical, "Portal+")
            Exit Sub
        End If


        '---Portique déjà calculé et/ou vérifié - demande confirmation nouveau calcul
        If MyPortique.lCalculated OrElse MyPortique.lVerified Then
            ' If the user answers Yes, both flags are reset and the result and criteria views are
            ' closed, so the code below recomputes from scratch. If the user answers No, the flags
            ' stay set: a calculated but unverified frame goes straight to the verification
            ' branch, and a frame that is both calculated and verified falls through without doing
            ' anything.
            Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = Mots(53) '"Le portique a déjà été calculé et/ou vérifié. Voulez-vous effectuer un nouveau calcul"
            Frm_MsgBoxYesNo.Text = Me.Text
            Frm_MsgBoxYesNo.Icon = Me.Icon
            If Frm_MsgBoxYesNo.ShowDialog() = Windows.Forms.DialogResult.Yes Then

                '---reset car nouveau calcul
                MyPortique.lCalculated = False
                MyPortique.lVerified = False

                ' Désactiver les résultats, critères des menus
                UpdateEnabled_Results(False)
                UpdateChecked_Results(False)
                UpdateEnabled_Criteria(False)
                UpdateChecked_Criteria(False)

                ReInitialiseZoom()
                img_Main.Invalidate()
                ' After the repaint, a one-second pause leaves the cleared view on screen before
                ' the new calculation starts.
                Wait_Secondes(1)
            End If
            ' The yes/no dialog is disposed whichever answer was given.
            Frm_MsgBoxYesNo.Dispose()
        End If

        '--- Vérifiction si le portique a été calculé
        If MyPortique.lCalculated = False Then

            ' Builds and solves the finite-element model, including the seismic data. The outcome
            ' is read from the frame's lCalculated and lVerified flags, which the branches below
            ' test.
            MyPortique.CalculerModeleEF_Seisme(MyBatiment.Parameters, MyBatiment.lAcrotere, MyBatiment.HPoteaux, False, MyBatiment.Seisme, txt_Tag)

            If MyPortique.lCalculated Then
                '---Gestion de la langue pour les "résultats de calcul"
                GestionLangue_Results()
                UpdateEnabled_Results(True)
            End If

            If MyPortique.lVerified Then
                '---Gestion langue pour les "critères de vérification"
                GestionLangue_Criteria()
                UpdateEnabled_Criteria(True)
            End If

            ' Calculated only: the results panel is opened. Calculated and verified: the criteria
            ' panel is opened instead, and that call closes the results panel itself.
            If MyPortique.lCalculated AndAlso Not MyPortique.lVerified Then
                UpdateChecked_Results(True)
            ElseIf MyPortique.lCalculated AndAlso MyPortique.lVerified Then
                UpdateChecked_Criteria(True)
            End If

            ' Once anything was computed, the building is marked modified and sections, steel
            ' grades and ID labels are switched off so the new results display starts clean.
            If MyPortique.lCalculated OrElse MyPortique.lVerified Then
                '---un calcul et/ou une vérification a été effectuée - tout est modifié

                MyBatiment.IsModified = True

                '---reset car nouveau calcul
                UpdateChecked_Sections(False)
                UpdateChecked_SteelGrade(False)
                UpdateChecked_ElementsID(False)
                UpdateChecked_NodesID(False)
                ReInitialiseZoom()
                ShowPortalTitle()

                '---Affichage portique
                img_Main.Invalidate()
            End If

        ElseIf MyPortique.lVerified = False Then
            '---Portique déja calculé - effectuer les vérifications
            MyPortique.lVerified = True

            ' The flag is set before the checks run. The progress window gets a visible close
            ' button and is opened with Mots(52), then advanced to 60 % with Mots(62).
            panelAvancement_btn_Close.Visible = True
            OpenProgressbar(Mots(52))

            UpdateProgressBar(Mots(62), 60)


            ' The class-4 state defaults to PasVerfification. It becomes Satisfaisant only under
            ' the French national annex with an earthquake calculation and an accepted behaviour
            ' factor: q = 1.5 in zones 3 to 5, or q = 2.0 in any zone. Any other q jumps to
            ' ERREUR_VERIF and keeps PasVerfification; for example, zone 2 with q = 1.5 jumps,
            ' while zone 4 with q = 1.5 gives Satisfaisant. The entered q is copied into qini
            ' beforehand, so it is still available if q is forced to 1.0 below.
            Dim ANF_Classe4 As enu_Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.PasVerfification
            ' Le 13/03/2012 : sauvegarder le fichier vérifié => annuler PasVerfification si le coefficcent q = 1.5 pour les zones 3,4,5
            MyBatiment.Seisme.qini = MyBatiment.Seisme.q

            If MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance Then
                If MyBatiment.Seisme.lEarthquakeCalculation Then
                    '# ZONE 3,4,5 : q = 1.5
                    If (MyBatiment.Seisme.Zone = enu_ZoneSeismicite.Zone3 OrElse _
                         MyBatiment.Seisme.Zone = enu_ZoneSeismicite.Zone4 OrElse _
                         MyBatiment.Seisme.Zone = enu_ZoneSeismicite.Zone5) AndAlso _
                         IsEqual(MyBatiment.Seisme.q, 1.5) Then

                    ElseIf IsEqual(MyBatiment.Seisme.q, 2.0) Then
                    Else
                        GoTo ERREUR_VERIF '#Erreur
                    End If
                    '# SECTION CLASSE 4 : q = 1 ==> MACRO ALERTE qML
                    ANF_Classe4 = enu_Seisme_ANF_Classe4.Satisfaisant
                End If
            End If
ERREUR_VERIF:

            ' Runs the ULS check with the current q and class-4 state. The test below looks for
            ' NonSatifsaisant, a value this handler never assigns itself.
            MyPortique.VerificationELU(MyBatiment.Parameters, True, MyBatiment.lAcrotere, False, MyBatiment.HPoteaux, MyBatiment.Seisme.q, txt_Tag, ANF_Classe4)

            '#SECTION CLASSE 4 : q = 1 ==> pas de vérification
            If ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then
                'mettre le facteur q à 1
                MyBatiment.Seisme.q = 1.0
                ' English fallback text, used when the translation cannot be read.
                Dim sError As String = "Section of class 4 detected, the behaviour factor must be equal to 1"
                ' Loads the #FINITEELEMENT block of the current language file into a key/text
                ' dictionary.
                Dim cfg As New cls_LinesOfFile(FilePORTAL.Langue, "#FINITEELEMENT")
                Dim trads As New Dictionary(Of String, String)

                Call cfg.CreationBloc(trads)
                Try
                    ' A missing CLASS4 key throws KeyNotFoundException. The catch then reports a
                    ' language-file error and the English fallback is shown instead; the Finally
                    ' always empties the dictionary.
                    sError = trads("CLASS4")
                Catch ex As Exception
                    MsgBox("Error in reading the language file " & FilePORTAL.Langue, MsgBoxStyle.Critical)
                Finally
                    trads.Clear()
                End Try

                MsgBox(sError, MsgBoxStyle.Critical) '"Section de classe 4 détectée, le coefficient de comportement doit-etre égal à 1 - Reprendre le calcul"

                ANF_Classe4 = enu_Seisme_ANF_Classe4.PasVerfification
                ' With q now at 1.0 and the class-4 state back to PasVerfification, the
                ' finite-element model is computed again, this time through CalculerModeleEF
                ' rather than the seismic entry point.
                MyPortique.CalculerModeleEF(MyBatiment.Parameters, MyBatiment.lAcrotere, MyBatiment.HPoteaux, False, MyBatiment.Seisme, txt_Tag, ANF_Classe4)
            End If


            ' The SLS check runs only when lVerified is still set after the ULS check, and then
            ' the criteria view is opened. The progress window is closed only inside this branch.
            If MyPortique.lVerified Then

                ' Effectuer la vérification ELS automatiquement
                MyBatiment.Portiques(iPortiqueEnCours).VerificationELS(MyBatiment.Parameters)
                MyBatiment.IsModified = True
                '---Gestion langue pour les "critères de vérification"
                GestionLangue_Criteria()
                UpdateEnabled_Results(True)
                UpdateEnabled_Criteria(True)
                UpdateChecked_Criteria(True)

                ' Fermer Avancement
                CloseProgressbar()

                ReInitialiseZoom()
                ShowPortalTitle()
                img_Main.Invalidate()
            End If
        End If
        ' Only the local reference is cleared; the frame stays in MyBatiment.Portiques.
        MyPortique = Nothing
    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '#menu Outils > Note de calcul
    '-----------------------------------------------------------------------------------------------------------
    Private Sub ToolsMain_CalculationSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsMain_CalculationSheet.Click, mnu_Frame_CalculationSheet.Click
        '------------------------------------------------------------------------------------------------------
        ' Edite et affiche la note de calcul
        '------------------------------------------------------------------------------------------------------
        EDITENOTECALCUL(True, iPortiqueEnCours)

        ' Once the calculation sheet has been produced, the detail label is set again from
        ' InfoPORTAL.DetailNDC, using the same word mapping as GestionStatusbar.
        Select Case InfoPORTAL.DetailNDC
            Case Enum_NiveauDetailNDC.Synthese
                StatusBar_lbl_NiveauNDC.Text = Mots(54)
            Case Enum_NiveauDetailNDC.Intermediaire
                StatusBar_lbl_NiveauNDC.Text = Mots(55)
            Case Enum_NiveauDetailNDC.Detaillee
                StatusBar_lbl_NiveauNDC.Text = Mots(56)
            Case Enum_NiveauDetailNDC.Personalisee
                StatusBar_lbl_NiveauNDC.Text = Mots(57)
        End Select

        '---Affichage Title
        ShowPortalTitle()
    End Sub

#End Region

End Class
