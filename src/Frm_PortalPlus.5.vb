' The window setup, the drawing of the building or the current frame onto img_Main, and the mouse
' pan, zoom and 3D navigation all live in this part of the form. img_Main_Paint calls Print_Screen
' with lPrint False, which branches on the selected tab. Tab 0 draws the whole building as a 3D,
' transverse or longitudinal view. Any other tab draws the current frame, with options read from
' menu check states and the result combo boxes; Print_Screen then adds either the on-screen key
' (ShowReferences) or, for printing, the title block (DrawFrame). XLeft, YTop and kZoom are shared
' by the mouse handlers, GestionMouseWheel and ReInitialiseZoom, and each change is followed by
' img_Main.Invalidate so the next paint uses it. While panel_Avancement is visible, mouse input is
' ignored and closing is refused.
Imports Elnevik_Analys2D_PTP
Imports Elnevik_Modal2D_NET

Partial Public Class Frm_PortalPlus
    Inherits Form

    ''' <summary>
    ''' Puts the window 100 pixels from the screen's top-left corner and sizes it to the working
    ''' area less 200 pixels in each direction.
    ''' </summary>
    Private Sub InitialiseFenetre()
        Me.Top = 100
        Me.Left = 100
        Me.Height = SystemInformation.WorkingArea.Height - 200
        Me.Width = SystemInformation.WorkingArea.Width - 200
        hlp_Main.HelpNamespace = FilePORTAL.Help
        ' Both options are forced on and hidden, so they always apply and the user cannot change
        ' them here.
        chk_NewMeteo.Checked = True
        chk_NewOuvertures.Checked = True
        chk_NewMeteo.Visible = False
        chk_NewOuvertures.Visible = False
        mnu_Options_Catalog.Visible = (VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK)
        Toolbar_Graphique_Expert.Visible = InfoPORTAL.lExpert
        ' The menu is emptied before rebuilding so a repeated call does not duplicate entries;
        ' files are added in list order.
        mnu_File_RecentFiles.DropDownItems.Clear()
        For i As Integer = 0 To lstRecentFiles.Count - 1
            AddRecentFileToMenu(lstRecentFiles(i))
        Next
        Show_StandardToolbar()
        Show_GraphicToolbar()
        Show_Statusbar()
        tab_PortalPlus.ContextMenuStrip = Nothing
        ' Index 0 is the whole building and any higher index is a single frame, so frame-only
        ' buttons are enabled just for frame tabs.
        BoutonsPourPortiques(tab_PortalPlus.SelectedIndex > 0)
        ShowPortalTitle()
        UpdateTabPages()
        ' The three panels share the bottom-left corner of split_Niveau4, 10 pixels from its left
        ' and bottom edges, so they occupy the same spot.
        panel_Layers.Top = split_Niveau4.Height - panel_Layers.Height - 10
        panel_Layers.Left = 10
        panel_Results.Top = split_Niveau4.Height - panel_Results.Height - 10
        panel_Results.Left = 10
        panel_Criteria.Top = split_Niveau4.Height - panel_Criteria.Height - 10
        panel_Criteria.Left = 10
        lstupdown_RestraintSize.Width = 40
        ' Right-aligns the spin box with the end of StatusBar_RestraintSize by summing the widths
        ' of the status items before it, assuming they are laid out left to right with no gaps.
        ' For example, if the eight widths total 600, the left edge is 600 - 40 = 560.
        lstupdown_RestraintSize.Left = StatusBar_lbl_LogoPriroNor.Width + StatusBar_lbl_LogoELNEVIK.Width + StatusBar_lbl_Langue.Width + StatusBar_lbl_Unit.Width + StatusBar_lbl_NiveauNDC.Width + StatusBar_lbl_LengthUnit.Width + StatusBar_lbl_ForcesUnit.Width + StatusBar_RestraintSize.Width - lstupdown_RestraintSize.Width
    End Sub

    ''' <summary>
    ''' The drawing depends on the client size, so any resize forces a full repaint.
    ''' </summary>
    Private Sub Frm_PortalPlus_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' Closing has three outcomes: refused while a computation is running, a save prompt when the
    ''' model is modified, or a direct save of settings otherwise.
    ''' </summary>
    Private Sub Frm_PortalPlus_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If MyBatiment.IsModified OrElse panel_Avancement.Visible Then
            ' The progress panel wins over the modified check: the form stays open and no prompt
            ' is shown.
            If panel_Avancement.Visible Then
                e.Cancel = True
                Exit Sub
            End If
            If MyBatiment.IsModified Then
                Frm_MsgBoxYesNoCancel.Icon = Me.Icon
                Frm_MsgBoxYesNoCancel.Text = Me.Text
                Frm_MsgBoxYesNoCancel.lbl_MsgBox_Question.Text = Mots(10)
                ' Yes saves the model and then the settings; No saves only the INI settings and
                ' expert parameters; Cancel keeps the form open and writes nothing. The dialog is
                ' disposed after each use.
                Select Case Frm_MsgBoxYesNoCancel.ShowDialog()
                    Case DialogResult.Yes
                        Call SaveFile(mnu_File_Save)
                        Write_INIFile()
                        SaveExpertParameters()
                    Case DialogResult.No
                        Write_INIFile()
                        SaveExpertParameters()
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
                Frm_MsgBoxYesNoCancel.Dispose()
            End If
        Else
            ' Settings are written on every normal close, even when there is nothing to save.
            Write_INIFile()
            SaveExpertParameters()
        End If

    End Sub

    ''' <summary>
    ''' Restores the frame view to no pan and a zoom factor of 1; double-clicking in the frame view
    ''' calls this.
    ''' </summary>
    Private Sub ReInitialiseZoom()
        XLeft = 0
        YTop = 0
        kZoom = 1
    End Sub

    ''' <summary>
    ''' Draws the printed title block. It has an outer border inset by M and a header band holding
    ''' the program logo, a company/user row and a project/building row, and the right-hand logo.
    ''' Below that come an optional result caption and colour legend, and a footer band with today's
    ''' date.
    ''' </summary>
    Private Sub DrawFrame(ByRef MyGr As Graphics, ByVal sWi As Single, ByVal sHI As Single)

        Dim ft As New Font("Arial", 9.0)
        ' The margin scales with page width: sWi = 1000 gives M = 15.
        Dim M As Single = 1.5 * sWi / 100
        Dim h_Framecartouche As Single = ft.GetHeight * 5
        Dim w_Framecartouche As Single = ft.GetHeight * 2
        Dim l_Logo As New Size
        ' The logo box is three font lines tall and three times as wide. Marge centres it in the
        ' five-line header: with a line height of 14 the header is 70, the logo 42 and Marge 14.
        l_Logo.Height = ft.GetHeight * 3
        l_Logo.Width = l_Logo.Height * 3
        Dim Marge As Single = (h_Framecartouche - l_Logo.Height) / 2
        Dim penTrait As New Pen(Color.Black, 2)
        Dim penTraitFin As New Pen(Color.Black)
        Dim ftGras_Italique As New Font("Arial", 10.0, FontStyle.Bold Or FontStyle.Italic)

        Dim sSociete As String
        Dim sProjet As String
        ' When the company is blank only the user name is shown, so the text never starts with " -
        ' "; the project line follows the same rule with the building ID.
        If MyBatiment.InfoSociete.Trim() = String.Empty Then
            sSociete = MyBatiment.InfoUtilisateur
        Else
            sSociete = MyBatiment.InfoSociete & " - " & MyBatiment.InfoUtilisateur
        End If
        If MyBatiment.InfoProjet.Trim() = String.Empty Then
            sProjet = MyBatiment.InfoBatimentID
        Else
            sProjet = MyBatiment.InfoProjet & " - " & MyBatiment.InfoBatimentID
        End If

        MyGr.DrawRectangle(penTrait, M, M, sWi - 2 * M, sHI - 2 * M)
        Dim xTexte As Single
        Dim yTexte As Single
        'cadre
        'Logo PortalPlus
        yTexte = M + (Marge / 2)
        ' The program logo is centred horizontally at M + Marge + half the logo width, inside the
        ' left column of the header.
        Call DrawLogoLogiciel(MyGr, True, 18, 9, (M + Marge + l_Logo.Width / 2), yTexte, HorizontalAlignment.Center, False, String.Empty)

        yTexte = M + h_Framecartouche
        'ligne horizontale du bas
        MyGr.DrawLine(penTraitFin, M, yTexte, sWi - M, yTexte)
        'ligne verticale 
        xTexte = l_Logo.Width + M + 2 * Marge
        MyGr.DrawLine(penTraitFin, xTexte, M, xTexte, M + h_Framecartouche)
        xTexte = xTexte + Marge
        yTexte = M + (Marge / 2)
        MyGr.DrawString(sSociete, ftGras_Italique, Brushes.Black, xTexte, yTexte)
        yTexte = yTexte + (Marge + ftGras_Italique.GetHeight)
        ' Separator between the two text rows, running from the left column divider to the start
        ' of the right logo column.
        MyGr.DrawLine(penTraitFin, xTexte - Marge, yTexte, sWi - M - l_Logo.Width - 2 * Marge, yTexte)
        yTexte = yTexte + ((h_Framecartouche - Marge) / 2 - ftGras_Italique.GetHeight)
        MyGr.DrawString(sProjet, ftGras_Italique, Brushes.Black, xTexte, yTexte)

        'logo societe
        yTexte = M + h_Framecartouche
        MyGr.DrawLine(penTraitFin, M, yTexte, sWi - M, yTexte)
        ' Mirrors the left column: the right logo column starts l_Logo.Width + 2 * Marge in from
        ' the right border.
        xTexte = sWi - M - l_Logo.Width - 2 * Marge
        'ligne verticale 
        MyGr.DrawLine(penTraitFin, xTexte, M, xTexte, M + h_Framecartouche)
        ' File.ReadAllBytes throws if either file is absent from the installation folder. Both files
        ' are loaded even though only one is drawn.
        Dim LogoAM As Image = Bitmap.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(RepPORTAL.Installation & "\LogoAM.bmp")))
        Dim LogoELNEVIK As Image = Bitmap.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(RepPORTAL.Installation & "\LogoELNEVIK.bmp")))
        If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            xTexte = sWi - M - l_Logo.Width - Marge
            ' The logo is scaled to l_Logo.Width wide, keeping its aspect ratio. It is centred
            ' vertically by putting its top half its scaled height above the header's midline.
            yTexte = M + h_Framecartouche / 2 - (LogoAM.Height / LogoAM.Width) * l_Logo.Width / 2
            MyGr.DrawImage(LogoAM, xTexte, yTexte, l_Logo.Width, CSng(LogoAM.Height / LogoAM.Width * l_Logo.Width))
        Else
            xTexte = sWi - M - l_Logo.Width - Marge
            yTexte = M + h_Framecartouche / 2 - (LogoELNEVIK.Height / LogoELNEVIK.Width) * l_Logo.Width / 2
            MyGr.DrawImage(LogoELNEVIK, xTexte, yTexte, l_Logo.Width, CSng(LogoELNEVIK.Height / LogoELNEVIK.Width * l_Logo.Width))
        End If
        LogoAM.Dispose()
        LogoELNEVIK.Dispose()
        ' The legend appears only when results are displayed and at least one of N, V, M or the
        ' deformed shape is checked.
        If mnu_View_Display_Results.Checked AndAlso (mnu_Results_N.Checked OrElse mnu_Results_V.Checked OrElse mnu_Results_M.Checked OrElse mnu_Results_DeformedShape.Checked) Then
            Dim ftCasElem As New Font("Arial", 12.0, FontStyle.Bold)
            Dim brCasElem As New SolidBrush(Color.Black)
            Dim sCasElem As String = String.Empty
            Dim h_Text As Single = MyGr.MeasureString("A", ftCasElem).Height
            ' The caption prefix depends on the result type: one for an elementary load case and
            ' another for ELS or ELU. Any other type leaves the string empty, so nothing visible
            ' is drawn.
            Select Case MyBatiment.Portiques(iPortiqueEnCours).IndexTypeResultats(cmb_panelResults_Type.SelectedIndex)
                Case Enu_TypeResultats.CasElementaire
                    sCasElem = Mots(16) & " " & cmb_panelResults_Case.SelectedItem
                Case Enu_TypeResultats.ELS, Enu_TypeResultats.ELU
                    sCasElem = Mots(17) & " " & cmb_panelResults_Case.SelectedItem
            End Select
            xTexte = sWi
            ' Centres the caption across the page width, placed one text line below the header
            ' band.
            xTexte = (xTexte - MyGr.MeasureString(sCasElem, ftCasElem).Width) / 2
            yTexte = (M + h_Framecartouche + M + h_Text)
            MyGr.DrawString(sCasElem, ftCasElem, brCasElem, xTexte, yTexte)
            brCasElem.Dispose()
            ftCasElem.Dispose()

            ' iCpt counts the entries drawn so far. Each entry is placed one text height higher
            ' than the last, stacked upward from the footer line in the order deformed shape, M,
            ' V, N. For example, with only M and N checked, M takes the first slot and N the
            ' second.
            Dim iCpt As Integer = 0
            h_Text = MyGr.MeasureString("A", MyFontNormal).Height
            xTexte = 3 * M
            If mnu_Results_DeformedShape.Checked Then
                Dim penDeformee As New Pen(Color.Magenta)
                Dim brDeformee As New SolidBrush(Color.Magenta)
                ' A short line from 2M to 3M serves as the colour swatch; the label is then raised
                ' half a line so it is vertically centred on the swatch.
                yTexte = (sHI - M - w_Framecartouche - (iCpt + 1) * h_Text)
                MyGr.DrawLine(penDeformee, 2 * M, yTexte, 3 * M, yTexte)
                yTexte = yTexte - h_Text / 2
                MyGr.DrawString(" " & Mots(26), MyFontNormal, brDeformee, xTexte, yTexte)
                iCpt += 1
                brDeformee.Dispose()
                penDeformee.Dispose()
            End If
            If mnu_Results_M.Checked Then
                Dim penM As New Pen(Color.Red)
                Dim brM As New SolidBrush(Color.Red)
                yTexte = (sHI - M - w_Framecartouche - (iCpt + 1) * h_Text)
                MyGr.DrawLine(penM, 2 * M, yTexte, 3 * M, yTexte)
                yTexte = yTexte - h_Text / 2
                MyGr.DrawString(" " & Mots(25), MyFontNormal, brM, xTexte, yTexte)
                iCpt += 1
                brM.Dispose()
                penM.Dispose()
            End If
            If mnu_Results_V.Checked Then
                Dim penV As New Pen(Color.Green)
                Dim brV As New SolidBrush(Color.Green)
                yTexte = (sHI - M - w_Framecartouche - (iCpt + 1) * h_Text)
                MyGr.DrawLine(penV, 2 * M, yTexte, 3 * M, yTexte)
                yTexte = yTexte - h_Text / 2
                MyGr.DrawString(" " & Mots(24), MyFontNormal, brV, xTexte, yTexte)
                iCpt += 1
                brV.Dispose()
                penV.Dispose()
            End If
            If mnu_Results_N.Checked Then
                Dim penN As New Pen(Color.Blue)
                Dim brN As New SolidBrush(Color.Blue)
                yTexte = (sHI - M - w_Framecartouche - (iCpt + 1) * h_Text)
                MyGr.DrawLine(penN, 2 * M, yTexte, 3 * M, yTexte)
                yTexte = yTexte - h_Text / 2
                MyGr.DrawString(" " & Mots(23), MyFontNormal, brN, xTexte, yTexte)
                iCpt += 1
                brN.Dispose()
                penN.Dispose()
            End If
        End If
        ' The footer band is two font lines tall; the date is inset a quarter of the band from its
        ' top and left.
        yTexte = sHI - M - w_Framecartouche
        MyGr.DrawLine(penTraitFin, M, yTexte, sWi - M, yTexte)
        yTexte = yTexte + w_Framecartouche / 4
        xTexte = M + w_Framecartouche / 4
        ' Day and month are zero-padded and joined with slashes in day/month/year order, whatever
        ' the machine's culture.
        MyGr.DrawString(Format(My.Computer.Clock.LocalTime.Date.Day, "00") & "/" & Format(My.Computer.Clock.LocalTime.Date.Month, "00") & "/" & My.Computer.Clock.LocalTime.Date.Year.ToString, ft, Brushes.Black, xTexte, yTexte)

        penTrait.Dispose()
        penTraitFin.Dispose()
        ftGras_Italique.Dispose()
        ft.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the on-screen overlay. Identity labels sit at the top left in 20-pixel rows, and a
    ''' symbol key for supports and lateral restraints sits at the top right. Print_Screen calls it
    ''' only when lPrint is False.
    ''' </summary>
    Private Sub ShowReferences(ByRef MyGr As Graphics, ByVal lPrint As Boolean, ByVal sWI As Integer, ByVal sHI As Integer)
        Dim ft As New Font("Arial", 8.0, FontStyle.Regular)
        Dim ftGras As New Font("Arial", 8.0, FontStyle.Bold)
        Dim brBleu As New SolidBrush(Color.Blue)
        Dim brRouge As New SolidBrush(Color.Red)
        Dim brVert As New SolidBrush(Color.Green)

        If mnu_View_Display_References.Checked AndAlso Not lPrint Then
            MyGr.DrawString(Mots(0), ft, brBleu, 20, 10)
            MyGr.DrawString(":", ft, brBleu, 100, 10)
            MyGr.DrawString(MyBatiment.InfoUtilisateur, ft, brRouge, 110, 10)
            MyGr.DrawString(Mots(1), ft, brBleu, 20, 30)
            MyGr.DrawString(":", ft, brBleu, 100, 30)
            MyGr.DrawString(MyBatiment.InfoSociete, ft, brRouge, 110, 30)
            MyGr.DrawString(Mots(2), ft, brBleu, 20, 50)
            MyGr.DrawString(":", ft, brBleu, 100, 50)
            MyGr.DrawString(MyBatiment.InfoProjet, ft, brRouge, 110, 50)
            MyGr.DrawString(Mots(3), ft, brBleu, 20, 70)
            MyGr.DrawString(":", ft, brBleu, 100, 70)
            MyGr.DrawString(MyBatiment.InfoBatimentID, ft, brRouge, 110, 70)
        End If

        ' The whole symbol key depends on mnu_Frame being visible, independently of the identity
        ' labels above.
        If mnu_Frame.Visible Then
            Dim w_Text As Integer
            Dim sizFontNormal As SizeF = MyGr.MeasureString("A", MyFontCotation)
            ' The symbol diameter is half the cotation font height, converted to Integer.
            Dim w_Fond As Integer = sizFontNormal.Height / 2
            Dim penSymbole As New Pen(Color.Blue)
            Dim iw_Text As New SizeF
            iw_Text = MyGr.MeasureString(Mots(11), MyFontCotation)
            ' w_Text is the width of the widest of the four key labels, so the symbol column at
            ' sWI - 50 - w_Text leaves room for the longest label on its right.
            w_Text = Math.Max(Math.Max(Math.Max(iw_Text.Width, MyGr.MeasureString(Mots(12), MyFontCotation).Width), MyGr.MeasureString(Mots(13), MyFontCotation).Width), MyGr.MeasureString(Mots(48), MyFontCotation).Width)
            Dim brushSymbole As New SolidBrush(Color.Red)

            If mnu_View_Display_Supports.Checked Then
                ' A circle with two diagonals forms an inscribed X. The offset w_Fond / 2 /
                ' Sqrt(2) puts each end on the circle at 45 degrees: with w_Fond = 8 the radius is
                ' 4 and the offset is about 2.83.
                MyGr.DrawArc(penSymbole, sWI - 50 - w_Text, CInt(10 + (w_Fond / 2)), w_Fond, w_Fond, 0, 360)
                MyGr.DrawLine(penSymbole, CInt(sWI - 50 - w_Text + w_Fond / 2 - w_Fond / 2 / Math.Sqrt(2)), CInt(CInt(10 + w_Fond / 2) + w_Fond / 2 - w_Fond / 2 / Math.Sqrt(2)), CInt(sWI - 50 - w_Text + w_Fond / 2 + w_Fond / 2 / Math.Sqrt(2)), CInt(CInt(10 + w_Fond / 2) + w_Fond / 2 + w_Fond / 2 / Math.Sqrt(2)))
                MyGr.DrawLine(penSymbole, CInt(sWI - 50 - w_Text + w_Fond / 2 - w_Fond / 2 / Math.Sqrt(2)), CInt(CInt(10 + w_Fond / 2) + w_Fond / 2 + w_Fond / 2 / Math.Sqrt(2)), CInt(sWI - 50 - w_Text + w_Fond / 2 + w_Fond / 2 / Math.Sqrt(2)), CInt(CInt(10 + w_Fond / 2) + w_Fond / 2 - w_Fond / 2 / Math.Sqrt(2)))
                MyGr.DrawString(Mots(12), ft, brBleu, sWI - 40 - w_Text + w_Fond / 2, 10)
                ' The second support symbol is the plain circle, one 20-pixel row lower.
                MyGr.DrawArc(penSymbole, sWI - 50 - w_Text, CInt(30 + w_Fond / 2), w_Fond, w_Fond, 0, 360)
                MyGr.DrawString(Mots(13), ft, brBleu, sWI - 40 - w_Text + w_Fond / 2, 30)
            End If

            If mnu_View_Display_LateralRestraints.Checked Then
                MyGr.DrawArc(penSymbole, sWI - 50 - w_Text, CInt(50 + w_Fond / 2), w_Fond, w_Fond, 0, 360)
                ' The restraint symbol is a blue circle outline that the red fill then covers.
                MyGr.FillEllipse(brushSymbole, sWI - 50 - w_Text, CInt(50 + w_Fond / 2), w_Fond, w_Fond)
                MyGr.DrawString(Mots(48), ft, brBleu, sWI - 40 - w_Text + w_Fond / 2, 50)
            End If
            penSymbole.Dispose()
            brushSymbole.Dispose()
        End If

        brBleu.Dispose()
        brVert.Dispose()
        brRouge.Dispose()
        ft.Dispose()
        ftGras.Dispose()

    End Sub

    ''' <summary>
    ''' Shared by screen painting and printing: sWI and sHI are the target drawing size, and lPrint
    ''' chooses between the on-screen key and the printed title block.
    ''' </summary>
    Private Sub Print_Screen(ByRef MyGr As Graphics, ByVal sWI As Integer, ByVal sHI As Integer, ByVal lPrint As Boolean)
        'dessine le batiment
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            If mnu_View_View_View3D.Checked Then
                Call DessineBatiment3D(MyGr, sWI, sHI)
            ElseIf mnu_View_View_ViewX.Checked Then
                ' The building-wide transverse view uses the general frame with almost every
                ' option fixed; only the dimensions toggle comes from the menu.
                Call DrawCoupeTransversale(MyBatiment, MyGr, sWI, sHI, MyBatiment.PortiqueGeneral, -1, mnu_View_Display_Dimensions.Checked, False, Enu_FenetreActuelle.Generale, False, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0, False, False, -1, -1, -1, False, False, True, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1, False, False, Enu_TypeCombinaison.None, 0, False, -1, 0, 0, 1)
            Else
                Call DrawCoupeLongitudinale(MyBatiment, MyGr, sWI, sHI, mnu_View_Display_Dimensions.Checked, False, True, -1, Enu_ElementsSelectionnes.Indetermine, False, True, True, 0, 0)
            End If
        Else  ' portique en cours
            ' The result type and imperfection are looked up in the current frame from the combo
            ' indices. The case index is zero-based in the combo but one-based in the frame, hence
            ' the + 1.
            Dim tEnuTypeResultat As Enu_TypeResultats = MyBatiment.Portiques(iPortiqueEnCours).IndexTypeResultats(cmb_panelResults_Type.SelectedIndex)
            Dim iEnuTypeImperfection As Enu_TypeImperfections = MyBatiment.Portiques(iPortiqueEnCours).IndexTypeImperfection(tEnuTypeResultat, cmb_panelResults_Analysis.SelectedIndex, MyBatiment.Portiques(iPortiqueEnCours).IndexCasChargesOUCombinaisons(tEnuTypeResultat, cmb_panelResults_Case.SelectedIndex + 1), cmb_panelResults_Imperfection.SelectedIndex)
            ' The combination type is the combo index + 1, but falls back to ELS when the frame
            ' has no ELU combinations.
            Dim tEnuTypeCombinaison As Enu_TypeCombinaison = cmb_panelCriteria_Combination.SelectedIndex + 1
            If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU = 0 Then
                tEnuTypeCombinaison = Enu_TypeCombinaison.ELS
            End If
            ' Element and node IDs appear only when the FE display is on, and N, V, M and the
            ' deformed shape only when results are displayed. The current pan and zoom are passed
            ' last.
            Call DrawCoupeTransversale(MyBatiment, MyGr, sWI, sHI, MyBatiment.Portiques(iPortiqueEnCours), -1, mnu_View_Display_Dimensions.Checked, False, Enu_FenetreActuelle.Principale, (mnu_View_Display_FE.Checked OrElse mnu_View_Display_Results.Checked),
                                       Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, mnu_View_Display_Sections.Checked, mnu_View_Display_SteelGrade.Checked, Enu_AppuisEtAssemblages.Indetermine,
                                       mnu_View_Display_Supports.Checked, mnu_View_Display_LateralRestraints.Checked, lstupdown_RestraintSize.Value, mnu_View_Display_Loads.Checked, False,
                                       MyBatiment.Portiques(iPortiqueEnCours).iCasCharges(cmb_LoadCase.SelectedIndex), -1, -1, (mnu_View_Display_FE.Checked AndAlso mnu_View_Display_ElementsID.Checked), (mnu_View_Display_FE.Checked AndAlso mnu_View_Display_NodesID.Checked), False,
                                       tEnuTypeResultat, cmb_panelResults_Case.SelectedIndex + 1, cmb_panelResults_Analysis.SelectedIndex, iEnuTypeImperfection,
                                       (mnu_View_Display_Results.Checked AndAlso mnu_Results_N.Checked), (mnu_View_Display_Results.Checked AndAlso mnu_Results_V.Checked), (mnu_View_Display_Results.Checked AndAlso mnu_Results_M.Checked), (mnu_View_Display_Results.Checked AndAlso mnu_Results_DeformedShape.Checked), System.Convert.ToDouble(lstupdown_panelResults_Amplify.Value), chk_panelResults_ShowValues.Checked,
                                       mnu_View_Display_Criteria.Checked, tEnuTypeCombinaison, cmb_panelCriteria_Gamma.SelectedIndex + 1, mnu_View_Display_Results.Checked, cmb_panelResults_Mode.SelectedIndex + 1, XLeft, YTop, kZoom)
        End If
        ' Exactly one overlay is drawn: the key on screen or the title block when printing.
        If Not lPrint Then ShowReferences(MyGr, lPrint, sWI, sHI)
        If lPrint Then Call DrawFrame(MyGr, sWI, sHI)
    End Sub

    Private Sub img_Main_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles img_Main.Paint
        ' Frm_Layers is called after every repaint of the drawing.
        Call Print_Screen(e.Graphics, Me.img_Main.ClientRectangle.Width, Me.img_Main.ClientRectangle.Height, lPrint:=False)
        Call Frm_Layers()
    End Sub

    Private Sub DessineBatiment3D(ByVal MyGr As System.Drawing.Graphics, ByVal sWI As Integer, ByVal sHI As Integer)
        ' The 3D model is rebuilt lazily, only while lCreeG3D is set, and the flag is then
        ' cleared; setting it elsewhere forces a rebuild on the next 3D paint.
        If lCreeG3D = True Then Call CreeGraph3DBatiment(MyBatiment, MyGraph3D) : lCreeG3D = False
        Call MyGraph3D.Dessine(MyGr, sWI, sHI, 0, 0)
    End Sub

    Private Sub img_Main_Click(ByVal sender As Object, ByVal e As EventArgs) Handles img_Main.Click
        If panel_Avancement.Visible Then Exit Sub
        ' Clicking moves focus to split_Niveau4 and marks the pointer as inside, which enables
        ' wheel zoom in the frame view.
        split_Niveau4.Select()
        lMouseEnter = True
    End Sub

    Private Sub img_Main_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles img_Main.DoubleClick
        'double clic 
        If panel_Avancement.Visible Then Exit Sub
        ' In the building view the 3D graph handles the double-click; in a frame view it resets
        ' pan and zoom.
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            MyGraph3D.GestionDoubleClick(img_Main, Windows.Forms.MouseButtons.Left)
        Else
            Call ReInitialiseZoom()
            img_Main.Invalidate()
        End If
    End Sub

    Private Sub img_Main_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles img_Main.MouseDown
        'clic souris avec bouton maintenu
        If panel_Avancement.Visible Then Exit Sub
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            MyGraph3D.GestionMouseDown(e.X, e.Y, e.Button)
        Else
            ' Only the left button starts panning; the press position becomes the anchor for the
            ' first move.
            If e.Button = MouseButtons.Left Then
                lMouseDown = True
                MousePos.X = e.X
                MousePos.Y = e.Y
            End If
        End If
    End Sub

    Private Sub img_Main_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles img_Main.MouseMove
        'deplacement souris
        If panel_Avancement.Visible Then Exit Sub
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            MyGraph3D.GestionMouseMove(img_Main, e.X, e.Y)
        Else
            ' Pans by the movement since the last event and then moves the anchor, so the offset
            ' builds up step by step. For example, an anchor at x = 100 and a move to 110 adds 10
            ' to XLeft.
            If lMouseDown Then
                XLeft = XLeft - (MousePos.X - e.X)
                YTop = YTop - (MousePos.Y - e.Y)
                img_Main.Invalidate()
                MousePos.X = e.X
                MousePos.Y = e.Y
            End If
        End If
    End Sub

    Private Sub img_Main_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles img_Main.MouseUp
        'relachement souris
        If panel_Avancement.Visible Then Exit Sub
        ' The drag flag is cleared before the tab check, so panning stops even if the tab changed
        ' during the drag.
        lMouseDown = False
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            MyGraph3D.GestionMouseUp(img_Main, e.X, e.Y)
        End If
    End Sub

    Private Sub img_Main_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles img_Main.MouseEnter
        'passage or image
        If panel_Avancement.Visible Then Exit Sub
        split_Niveau4.Select()
        lMouseEnter = True
    End Sub

    Private Sub img_Main_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles img_Main.MouseLeave
        'passage or image
        If panel_Avancement.Visible Then Exit Sub
        ' After the pointer leaves, wheel zoom in the frame view is ignored until it re-enters or
        ' the picture is clicked.
        lMouseEnter = False
    End Sub

    ''' <summary>
    ''' Handles the form's MouseWheel rather than img_Main's; lMouseEnter limits frame-view zooming
    ''' to when the pointer is over the picture.
    ''' </summary>
    Private Sub img_Main_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
        'rotation molette
        If panel_Avancement.Visible Then Exit Sub
        If tab_PortalPlus.SelectedIndex = 0 Then  'Batiment général
            MyGraph3D.GestionMouseWheel(img_Main, e.Delta)
        Else
            If lMouseEnter Then Call GestionMouseWheel(e.Delta)
        End If
    End Sub

    ''' <summary>
    ''' Zooms by DECREMENTWHEEL raised to the number of wheel notches (Delta / 120), clamped to 0.5
    ''' through 10. The pan offsets are then shifted by half the client size times the change in
    ''' zoom. For example, an 800-wide view going from zoom 1 to 1.2 moves XLeft by -80, while YTop
    ''' moves the opposite way.
    ''' </summary>
    Private Sub GestionMouseWheel(ByVal DeltaWheel As Integer)
        Dim koldzoom As Single
        koldzoom = kZoom
        kZoom = Math.Min(Math.Max(kZoom * DECREMENTWHEEL ^ (DeltaWheel / 120), 0.5), 10)
        XLeft = XLeft + img_Main.ClientRectangle.Width * (koldzoom - kZoom) / 2
        YTop = YTop - img_Main.ClientRectangle.Height * (koldzoom - kZoom) / 2
        img_Main.Invalidate()
    End Sub

    Private Sub mnu_File_ExportPEP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu_File_ExportPEP.Click
        ' Shown modally and disposed straight after.
        Frm_ExportPEP.ShowDialog()
        Frm_ExportPEP.Dispose()

    End Sub


End Class
