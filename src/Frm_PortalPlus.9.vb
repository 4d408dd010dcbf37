' Manages the main form's frame tabs, the floating layers panel, opening and saving files with the
' recent-files menu, and the choices in the results panel. Selecting a frame tab makes that frame
' current and rebuilds the copy menus that lead to CopierPortique. It also generates the frame's
' automatic load cases and combinations on first selection, then refreshes the results and
' criteria panels. Tab 0 is the building view, and the close, close-all and rebuild routines here
' never remove it. Frame tabs map to frames through Convert_IndexTab_To_IndexFrame and each
' frame's lDisplayed flag. Opening a file swaps in a new building, rebuilds the tabs and resets
' the 3D graph; saving updates the title and the recent-files list.
Imports System.IO
Imports System.Math
Imports Elnevik_Analys2D_NET
Imports Elnevik_Modal2D_NET

Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

#Region "Portiques"
    'Copier un portique déjà importé
    Private Sub CopierPortique(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Overwrites the frame whose copy item was clicked with a copy of the current frame, after
        ' a yes/no confirmation. The target keeps its own position. Its automatic load cases are
        ' regenerated and then replaced by copies of the source's cases.
        Dim i As Integer, iPosDansMnuCopy As Integer = -1, nbFmVisibles As Integer = 0
        Dim lstCasCharges As List(Of Cls_CasDeCharges)
        Dim Pos As Double, iCas As Integer, iLoad As Integer
        With MyBatiment
            For i = 0 To .Portiques.Count - 1
                ' The loop exits on the match, so this counts the displayed frames up to and
                ' including the target. With tab 0 being the building, the count is later used as
                ' the tab index to select.
                If .Portiques(i).lDisplayed Then nbFmVisibles += 1
                ' The menus were built in SelectedIndexChanged in frame order with the current
                ' frame skipped, so iPosDansMnuCopy tracks the menu item that belongs to frame i.
                If i <> iPortiqueEnCours Then
                    iPosDansMnuCopy += 1
                    ' Matching is done on item text. The three copy menus carry identical texts,
                    ' so a click from any of them finds the same frame.
                    If mnu_Frame_Copy.DropDownItems(iPosDansMnuCopy).Text = sender.Text Then
                        Frm_MsgBoxYesNo.Text = InfoPORTAL.Titre
                        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = Mots(51).Replace("#", NomPortique(iPortiqueEnCours)) & " " & NomPortique(i) & " ?"
                        Frm_MsgBoxYesNo.Icon = Me.Icon
                        If Frm_MsgBoxYesNo.ShowDialog = System.Windows.Forms.DialogResult.Yes Then
                            ' A hidden target becomes displayed below, so it is counted now to
                            ' keep the tab index right.
                            If Not .Portiques(i).lDisplayed Then nbFmVisibles += 1
                            Pos = .Portiques(i).Position
                            ' The source's cases are copied through the Cls_CasDeCharges
                            ' constructor that takes an existing case, before the target is
                            ' replaced.
                            lstCasCharges = New List(Of Cls_CasDeCharges)
                            For iCas = 0 To .Portiques(iPortiqueEnCours).CasCharges.Count - 1
                                lstCasCharges.Add(New Cls_CasDeCharges(.Portiques(iPortiqueEnCours).CasCharges(iCas)))
                            Next
                            ' The new frame is built from the current one, which would give it the
                            ' source's position, so the saved position is restored just after.
                            .Portiques(i) = New Cls_Portique(MyBatiment, .Portiques(iPortiqueEnCours), False)
                            .Portiques(i).Position = Pos
                            .Portiques(i).lDisplayed = True
                            MyBatiment(i) = True
                            ' The target's automatic cases (wind, snow, exceptional snow, seismic)
                            ' are regenerated here. The flag is set so that selecting its tab does
                            ' not generate them again.
                            .Portiques(i).Initialise_CasCharges()
                            .Portiques(i).lCasVentNeigeGeneres = True
                            .Initialise_CasChargesVent(i)
                            .Initialise_CasChargesNeige(i)
                            .Initialise_CasChargesNeigeExceptionnelle(i)
                            .Initialise_CasChargesSeisme(i)
                            ' The regenerated cases are replaced by index with the saved copies,
                            ' so target case k becomes a copy of source case k.
                            For iLoad = 0 To .Portiques(i).CasCharges.Count - 1
                                .Portiques(i).CasCharges(iLoad) = New Cls_CasDeCharges(lstCasCharges(iLoad))
                            Next
                            ShowPortalTitle()
                            MAJ_OngletsPortiques()
                            tab_PortalPlus.SelectedIndex = nbFmVisibles
                            ' Same 3D reset that UpdateTabPages performs: a new graph object with
                            ' lCreeG3D raised.
                            lCreeG3D = True
                            MyGraph3D = New Cls_Graph3D
                        End If
                        ' The dialog is disposed whatever the answer, and the search stops because
                        ' only one item can match.
                        Frm_MsgBoxYesNo.Dispose()
                        Exit For
                    End If
                End If
            Next i
        End With
    End Sub

    'Sélection d'un portique dans l'arbre
    Private Sub tab_PortalPlus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab_PortalPlus.SelectedIndexChanged
        ' Makes the selected tab's frame current and rebuilds everything that depends on it.
        ' Selecting tab 0 sets the current frame to -1, and GestionLangue_Results checks for that.
        Dim iNumCas As Integer
        ' The layers panel belongs to the building's 3D view, so it shows only on tab 0 when both
        ' the layers and 3D view options are checked.
        panel_Layers.Visible = tab_PortalPlus.SelectedIndex = 0 AndAlso mnu_View_Display_Layers.Checked AndAlso mnu_View_View_View3D.Checked
        BoutonsPourPortiques(tab_PortalPlus.SelectedIndex > 0)
        If tab_PortalPlus.SelectedIndex > 0 Then
            ReInitialiseZoom()
            iPortiqueEnCours = Convert_IndexTab_To_IndexFrame(tab_PortalPlus.SelectedIndex)
            tab_PortalPlus.ContextMenuStrip = cmnu_tab
            cmnu_tab_Close.Text = Mots(9) & " " & tab_PortalPlus.TabPages(tab_PortalPlus.SelectedIndex).Text
            tip_Main.SetToolTip(tab_PortalPlus_btn_Close, SupprimerSymbolAnd(Mots(9)) & " " & tab_PortalPlus.TabPages(tab_PortalPlus.SelectedIndex).Text)
            ' All three copy menus are rebuilt on every selection with the same texts in the same
            ' order, because their targets exclude the current frame, which has just changed.
            mnu_Frame_Copy.DropDownItems.Clear()
            cmnu_tab_Copy.DropDownItems.Clear()
            Toolbar_Graphique_btnCopy.DropDownItems.Clear()
            ' Starts at -1 so that it equals the index of the item just added, which is where the
            ' handler is attached.
            Dim nbFmVisibles As Integer = -1
            Dim i As Integer
            For i = 0 To MyBatiment.Portiques.Count - 1
                If i <> iPortiqueEnCours Then
                    nbFmVisibles += 1
                    mnu_Frame_Copy.DropDownItems.Add(Mots(8) & " " & NomPortique(i))
                    AddHandler mnu_Frame_Copy.DropDownItems(nbFmVisibles).Click, AddressOf CopierPortique
                    cmnu_tab_Copy.DropDownItems.Add(Mots(8) & " " & NomPortique(i))
                    AddHandler cmnu_tab_Copy.DropDownItems(nbFmVisibles).Click, AddressOf CopierPortique
                    Toolbar_Graphique_btnCopy.DropDownItems.Add(Mots(8) & " " & NomPortique(i))
                    AddHandler Toolbar_Graphique_btnCopy.DropDownItems(nbFmVisibles).Click, AddressOf CopierPortique
                End If
            Next
            ' Automatic load cases are created the first time a frame is selected, not when the
            ' frame is created. The flag limits this to one run per frame.
            If Not MyBatiment.Portiques(iPortiqueEnCours).lCasVentNeigeGeneres Then
                With MyBatiment
                    .Portiques(iPortiqueEnCours).Initialise_CasCharges()
                    .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = True
                    .Initialise_CasChargesVent(iPortiqueEnCours)
                    .Initialise_CasChargesNeige(iPortiqueEnCours)
                    .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                    .Initialise_CasChargesSeisme(iPortiqueEnCours)
                End With
            End If
            ' Automatic combinations are likewise generated once, from the building's parameters
            ' and seismic data.
            If Not MyBatiment.Portiques(iPortiqueEnCours).lCombinaisonsGenerees Then
                MyBatiment.Portiques(iPortiqueEnCours).lCombinaisonsGenerees = True
                MyBatiment.Portiques(iPortiqueEnCours).GenererAutoCombinaisons(MyBatiment.Parameters, MyBatiment.Seisme)
            End If
            cmb_LoadCase.Items.Clear()
            ' Only user cases are listed unless lSHOWALLLOADCASES is set, and FindLoadsMax runs
            ' only for listed cases. A combo index can then differ from the case index. For
            ' example, if case 0 is automatic and cases 1 and 2 are user cases, combo item 0 is
            ' case 1.
            For iNumCas = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                If lSHOWALLLOADCASES OrElse MyBatiment.Portiques(iPortiqueEnCours).CasCharges(iNumCas).Type = Enu_TypeCasCharges.User Then
                    MyBatiment.Portiques(iPortiqueEnCours).FindLoadsMax(iNumCas)
                    cmb_LoadCase.Items.Add(Mots(16) & " " & MyBatiment.Portiques(iPortiqueEnCours).CasCharges(iNumCas).Notation)
                End If
            Next
            ' Every selector goes back to its first entry, so no index left from the previous
            ' frame is used against this frame's lists.
            cmb_LoadCase.SelectedIndex = 0
            cmb_panelResults_Type.SelectedIndex = 0
            cmb_panelResults_Case.SelectedIndex = 0
            cmb_panelResults_Analysis.SelectedIndex = 0
            cmb_panelResults_Imperfection.SelectedIndex = 0
            cmb_panelCriteria_Combination.SelectedIndex = 0
            cmb_panelCriteria_Gamma.SelectedIndex = 0
            ' Results and criteria are refreshed only for a calculated frame. The criteria
            ' controls are enabled only once the frame is verified. The results checks are set
            ' only while it is calculated but not yet verified.
            If MyBatiment.Portiques(iPortiqueEnCours).lCalculated Then
                GestionLangue_Results()
                UpdateEnabled_Results(True)
                If Not MyBatiment.Portiques(iPortiqueEnCours).lVerified Then
                    UpdateChecked_Results(True)
                End If
                GestionLangue_Criteria()
                UpdateEnabled_Criteria(MyBatiment.Portiques(iPortiqueEnCours).lVerified)
                If MyBatiment.Portiques(iPortiqueEnCours).lVerified Then
                    UpdateChecked_Criteria(True)
                End If
            End If
        Else 'la partie Bâtiment est sélectionnée
            tab_PortalPlus.ContextMenuStrip = Nothing
            ' -1 means no current frame. GestionLangue_Results does nothing in that state.
            iPortiqueEnCours = -1
        End If
        img_Main.Invalidate()
    End Sub

    'Fermeture d'un portique
    Private Sub cmnu_tab_Close_Click(sender As Object, e As EventArgs) Handles cmnu_tab_Close.Click, tab_PortalPlus_btn_Close.Click, mnu_Frame_Close.Click
        ' Hides the selected frame rather than deleting it: lDisplayed is cleared and its tab
        ' removed, while the frame stays in the building.
        Dim NewIndexTabPage As Integer

        If tab_PortalPlus.SelectedIndex > 0 Then
            ' The flag is cleared before the removal, while the tab index still maps to this
            ' frame.
            MyBatiment.Portiques(Convert_IndexTab_To_IndexFrame(tab_PortalPlus.SelectedIndex)).lDisplayed = False
            NewIndexTabPage = tab_PortalPlus.SelectedIndex
            tab_PortalPlus.TabPages.RemoveAt(tab_PortalPlus.SelectedIndex)
            ' Keeping the same index selects the tab that slid into its place; if the last tab was
            ' closed, the new last tab is selected instead. With tabs 0..3, closing 3 leaves
            ' TabCount 3, so tab 2 is selected. Closing 2 instead selects index 2, which now holds
            ' the former tab 3.
            If tab_PortalPlus.TabCount = NewIndexTabPage Then
                NewIndexTabPage = tab_PortalPlus.TabCount - 1
            End If
            tab_PortalPlus.SelectedIndex = NewIndexTabPage
            MyBatiment.IsModified = True
            ShowPortalTitle()
        End If
    End Sub

    'Fermeture de toutes les frames
    Private Sub cmnu_tab_CloseAll_Click(sender As Object, e As EventArgs) Handles cmnu_tab_CloseAll.Click, mnu_Building_CloseAll.Click
        Dim i As Integer

        ' Walks backward so each removal leaves the indices still to visit unchanged. Stops at 1
        ' so the building tab stays. Each frame's flag is cleared while its tab index still maps
        ' to it.
        For i = tab_PortalPlus.TabPages.Count - 1 To 1 Step -1
            MyBatiment.Portiques(Convert_IndexTab_To_IndexFrame(i)).lDisplayed = False
            tab_PortalPlus.TabPages.RemoveAt(i)
        Next
        MyBatiment.IsModified = True
        ShowPortalTitle()
    End Sub

    'Cache le menu "close all" si seule 1 tab visible
    Private Sub tab_PortalPlus_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles tab_PortalPlus.ControlAdded
        ' The close-all menu is shown only when the tab control holds more than the building tab.
        mnu_Building_CloseAll.Visible = tab_PortalPlus.Controls.Count > 1
    End Sub

    'Bloque le menu "close all" si seule 1 tab visible
    Private Sub tab_PortalPlus_ControlRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles tab_PortalPlus.ControlRemoved
        mnu_Building_CloseAll.Visible = tab_PortalPlus.Controls.Count > 1
    End Sub
#End Region

#Region "Procedure utile à l'affichage de la Frame des couches"
    ''' <summary>
    ''' A left-button press on the splitter or the title starts a drag and stores the grab point in
    ''' the clicked control's coordinates.
    ''' </summary>
    Private Sub split_panelLayers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelLayers.MouseDown, lbl_Frm_Layers_Title.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            lMouseDown = True
            MousePos.X = e.X
            MousePos.Y = e.Y
        End If
    End Sub

    Private Sub split_panelLayers_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelLayers.MouseUp, lbl_Frm_Layers_Title.MouseUp
        lMouseDown = False
    End Sub

    Private Sub split_panelLayers_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelLayers.MouseMove, lbl_Frm_Layers_Title.MouseMove
        If lMouseDown Then
            ' The clicked control moves with the panel, so the pointer's offset from the stored
            ' grab point is the distance still to move. No update of MousePos is needed.
            Dim DeltaX As Single = e.X - MousePos.X
            Dim DeltaY As Single = e.Y - MousePos.Y
            ' Each axis moves only if the whole panel stays inside split_Niveau4.Panel1. Otherwise
            ' that axis keeps its place for this event while the other may still move.
            If panel_Layers.Left + DeltaX >= 0 AndAlso
                    panel_Layers.Left + DeltaX + panel_Layers.Width <= split_Niveau4.Panel1.Width Then
                panel_Layers.Left += DeltaX
            End If
            If panel_Layers.Top + DeltaY >= 0 AndAlso
                    panel_Layers.Top + DeltaY + panel_Layers.Height <= split_Niveau4.Panel1.Height Then
                panel_Layers.Top += DeltaY
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one checkbox per 3D bloc except bloc 0, stacks them in grp_Layers and sizes
    ''' panel_Layers to fit. With fewer than two blocs nothing is rebuilt.
    ''' </summary>
    Private Sub Frm_Layers()
        Dim TailleMaxCheckBox As Double = 0
        Dim TailleTotaleCheckbox As Double = 0
        Dim i As Integer

        If MyGraph3D.Blocs.Count > 1 Then
            ' Bloc i goes to slot i-1; for example, 4 blocs give slots 0..2 for blocs 1..3.
            ReDim tab_ChkCouches(MyGraph3D.Blocs.Count - 2)
            lbl_Frm_Layers_Title.Text = Mots(15)
            ' Old boxes are cleared before new ones are created, each with its own handler.
            grp_Layers.Controls.Clear()
            For i = 1 To MyGraph3D.Blocs.Count - 1
                tab_ChkCouches(i - 1) = New CheckBox
                tab_ChkCouches(i - 1).Checked = MyGraph3D.Blocs(i).Visible
                tab_ChkCouches(i - 1).Text = Bloc(MyGraph3D.Blocs(i).Titre)
                tab_ChkCouches(i - 1).AutoSize = True
                ' The Tag holds the bloc index, not the slot, for CheckBox_CheckedChanged.
                tab_ChkCouches(i - 1).Tag = CStr(i)
                grp_Layers.Controls.Add(tab_ChkCouches(i - 1))
                tab_ChkCouches(i - 1).Left = 10
                ' The first box sits one box height below the group's top, and each next box 5
                ' pixels plus its own height below the previous top. With height 17 the tops are
                ' 17, 39 and 61.
                If i = 1 Then
                    tab_ChkCouches(i - 1).Top = tab_ChkCouches(i - 1).Height
                Else
                    tab_ChkCouches(i - 1).Top = tab_ChkCouches(i - 2).Top + 5 + tab_ChkCouches(i - 1).Height
                End If
                TailleTotaleCheckbox += tab_ChkCouches(i - 1).Height + 5
                TailleMaxCheckBox = Max(TailleMaxCheckBox, tab_ChkCouches(i - 1).Width)
                tab_ChkCouches(i - 1).BringToFront()
                AddHandler tab_ChkCouches(i - 1).CheckedChanged, AddressOf CheckBox_CheckedChanged
            Next i
            ' The height adds every box height plus a 5-pixel gap, one more box height for the
            ' first offset, and margins. For 3 boxes of 17 with grp_Layers.Top 20: 2*25 + 66 + 17
            ' + 10 = 143. The width uses the widest box.
            panel_Layers.Height = 2 * (grp_Layers.Top + 5) + TailleTotaleCheckbox + tab_ChkCouches(0).Height + 10
            panel_Layers.Width = 2 * (grp_Layers.Left + 10) + TailleMaxCheckBox
        End If
    End Sub

    Private Sub Frm_Layers_btn_Close_Click(sender As Object, e As EventArgs) Handles Frm_Layers_btn_Close.Click
        ' The menu check and the toolbar button are reset as well, so all three show the panel as
        ' closed.
        panel_Layers.Visible = False
        mnu_View_Display_Layers.Checked = False
        Toolbar_Graphique_Layers.BorderStyle = Windows.Forms.Border3DStyle.Raised
    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        ' Toggles the bloc instead of reading Checked; the two agree because each box starts from
        ' its bloc's Visible value.
        Dim iCheckboxCliquee As Integer = CInt(sender.tag)
        MyGraph3D.Blocs(iCheckboxCliquee).Visible = Not (MyGraph3D.Blocs(iCheckboxCliquee).Visible)
        img_Main.Invalidate()
    End Sub
#End Region

#Region "Gestion des fichiers"
    Private Function ShortFilenameInRecentFilesList(ByVal FileName As String) As String
        ' Keeps the first segment, the parent folder and the file name, and adds "...\" when
        ' folders in between are dropped. "C:\a\b\c.x" becomes "C:\...\b\c.x", "C:\b\c.x" stays as
        ' it is, and "C:\c.x" stays as "C:\c.x".
        Dim splitfilename As String() = FileName.Split({"\"c, "/"c})
        Dim ShortFileName As String
        ShortFileName = splitfilename(0) & "\"
        If splitfilename.GetUpperBound(0) >= 2 Then
            If splitfilename.GetUpperBound(0) > 2 Then
                ShortFileName += "...\"
            End If
            ShortFileName += splitfilename(splitfilename.GetUpperBound(0) - 1) & "\"
        End If
        ShortFileName += splitfilename(splitfilename.GetUpperBound(0))
        Return ShortFileName
    End Function

    Private Sub mnu_File_RecentFiles_Click(sender As Object, e As EventArgs)
        ' The full path lives in the item's tooltip. Reopening with lAddRecentFile True moves the
        ' entry back to the top.
        OpenFile(sender.ToolTipText, True, False)
    End Sub

    Private Sub AddRecentFileToMenu(ByVal FileName As String)
        Dim NewRecentFile As New System.Windows.Forms.ToolStripMenuItem
        NewRecentFile.Text = ShortFilenameInRecentFilesList(FileName)
        ' The newest item goes to the top of the menu, while lstRecentFiles keeps the newest entry
        ' last, so the two run in opposite order.
        mnu_File_RecentFiles.DropDownItems.Insert(0, NewRecentFile)
        mnu_File_RecentFiles.DropDownItems(0).ToolTipText = FileName
        AddHandler mnu_File_RecentFiles.DropDownItems(0).Click, AddressOf mnu_File_RecentFiles_Click
    End Sub

    'Adds the current file opened to the recent files menu
    Private Sub AddRecentFile()
        ' Moves the current file to the newest position, keeping at most 6 entries.
        Dim i As Integer
        Dim lExist As Boolean = False

        For i = 0 To lstRecentFiles.Count - 1
            If MyBatiment.FileName = lstRecentFiles(i) Then
                lExist = True
                Exit For
            End If
        Next i
        If lExist Then
            ' The menu index mirrors the list index. With 4 entries and a match at 1, the menu
            ' item is at 4-1-1 = 2; after RemoveAt the count is 3, and 3-1 = 2.
            lstRecentFiles.RemoveAt(i)
            mnu_File_RecentFiles.DropDownItems.RemoveAt(lstRecentFiles.Count - i)
        Else
            ' When the list is full, the oldest entry (list index 0, menu bottom index 5) is
            ' dropped before the new one is added.
            If lstRecentFiles.Count = 6 Then
                lstRecentFiles.RemoveAt(0)
                mnu_File_RecentFiles.DropDownItems.RemoveAt(5)
            End If
        End If
        lstRecentFiles.Add(MyBatiment.FileName)
        AddRecentFileToMenu(MyBatiment.FileName)
    End Sub

    Private Sub ShowPortalTitle()
        ' The asterisk marks a building that is modified or has never been saved.
        If MyBatiment.IsModified OrElse MyBatiment.IsNewBatiment Then
            Me.Text = MyBatiment.BatimentName & "* - " & InfoPORTAL.Titre
        Else
            Me.Text = MyBatiment.BatimentName & " - " & InfoPORTAL.Titre
        End If
    End Sub

    'Saves the current file
    Private Sub SaveFile(ByVal sender As Object)
        ' The dialog opens for a never-saved building, or when the sender's name is the Save As
        ' item's name; otherwise the file is saved in place.
        If MyBatiment.IsNewBatiment OrElse sender.Name = mnu_File_SaveAs.Name Then
            Dim oSave As New SaveFileDialog
            ' The filter uses the first entry of FileExtensions as both label and pattern.
            oSave.Filter = FileExtensions(0).ToUpper & " " & SupprimerSymbolAnd(Mots(14)) & "s | *." & FileExtensions(0)
            oSave.InitialDirectory = MyBatiment.DirectoryName
            oSave.FileName = MyBatiment.BatimentName
            Try
                If oSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    If oSave.FileName <> String.Empty Then
                        MyBatiment.FileName = oSave.FileName
                        ' The building name is the part of the path after the last backslash or
                        ' slash, extension included.
                        MyBatiment.BatimentName = oSave.FileName.Substring(oSave.FileName.LastIndexOfAny({"\"c, "/"c}) + 1, oSave.FileName.Length - oSave.FileName.LastIndexOfAny({"\"c, "/"c}) - 1)
                        MyBatiment.SaveBatiment()
                        ShowPortalTitle()
                        ' The recent list changes only after a save through the dialog, because an
                        ' in-place save keeps the same path.
                        AddRecentFile()
                    End If
                End If
            Catch ex As Exception
                ' Any exception in the dialog or the save shows the translated ERRWRITEFILE
                ' message.
                Dim Bloc As New Dictionary(Of String, String)
                Dim clsTranslate As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")

                clsTranslate.CreationBloc(Bloc)
                MsgBox(Bloc("ERRWRITEFILE"), MsgBoxStyle.Critical, Text)
                Bloc.Clear()
            End Try
        Else
            MyBatiment.SaveBatiment()
            ShowPortalTitle()
        End If
    End Sub

    ''' <summary>
    ''' Loads into a separate Cls_Batiment, so the current building stays untouched if loading fails
    ''' (lLoaded False) or the user cancels.
    ''' </summary>
    Private Sub OpenFile(ByVal FileName As String, ByVal lAddRecentFile As Boolean, ByVal lBatch As Boolean)
        Dim lLoaded As Boolean

        If File.Exists(FileName) Then
            Dim oBatiment As New Cls_Batiment
            oBatiment.OpenBatiment(FileName, lLoaded, lBatch)
            If lLoaded Then
                Dim Reponse As DialogResult = DialogResult.No

                If MyBatiment.IsModified Then
                    'The document is not saved
                    Dim msg As String = "The current project is not saved. Do you want to save it ?"
                    Dim clsTranslate As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMMAIN")

                    clsTranslate.CreationBloc(Bloc)
                    Try
                        msg = Bloc("CONTINU")
                    Catch ex As Exception
                    End Try
                    Frm_MsgBoxYesNoCancel.Text = InfoPORTAL.Titre
                    Frm_MsgBoxYesNoCancel.lbl_MsgBox_Question.Text = msg
                    Reponse = Frm_MsgBoxYesNoCancel.ShowDialog
                    Frm_MsgBoxYesNoCancel.Dispose()
                End If
                ' Yes saves the current building first, No discards it, and Cancel keeps it and
                ' drops the loaded one.
                If Reponse = DialogResult.Yes Then
                    SaveFile(mnu_File_Save)
                End If
                If Reponse <> DialogResult.Cancel Then
                    ReInitialiseZoom()
                    MyBatiment = oBatiment
                    ' The name is the text after the last separator; for example, "C:\x\hall.dat"
                    ' gives "hall.dat".
                    MyBatiment.BatimentName = FileName.Substring(FileName.LastIndexOfAny({"\"c, "/"c}) + 1, FileName.Length - FileName.LastIndexOfAny({"\"c, "/"c}) - 1)
                    MyBatiment.FileName = FileName
                    MyBatiment.IsNewBatiment = False
                    MyBatiment.IsModified = False
                    UpdateTabPages()
                    If lAddRecentFile Then
                        AddRecentFile()
                    End If
                End If
            End If
        Else
            Dim Message As New Dictionary(Of String, String)
            Dim clsTranslateMessage = New cls_LinesOfFile(FilePORTAL.Langue, "#MESSAGES")

            clsTranslateMessage.CreationBloc(Message)
            ' English fallback warning used when ERRFILENOEXIST is not found; "$" is replaced by
            ' the path.
            Dim strMsg As String = "Warning : the file $ is no more available."
            Try
                strMsg = Message("ERRFILENOEXIST")

            Catch ex As Exception

            Finally
                Message.Clear()
            End Try
            MsgBox(strMsg.Replace("$", FileName), MsgBoxStyle.Critical, InfoPORTAL.Titre)
        End If
    End Sub

    'Update the Notation of each form shown in the MDI form.
    Private Sub UpdateTabPages()
        ' Removes every frame tab backward, keeping tab 0, then adds one tab per displayed frame
        ' in frame order. Tab order therefore follows frame index. Finally the 3D graph is reset
        ' and redrawn.
        Dim i As Integer
        For i = tab_PortalPlus.TabPages.Count - 1 To 1 Step -1
            tab_PortalPlus.TabPages.RemoveAt(i)
        Next
        For i = 0 To MyBatiment.nbPortiques - 1
            If MyBatiment.Portiques(i).lDisplayed Then
                tab_PortalPlus.TabPages.Add(Mots(8) & " " & NomPortique(i))
            End If
        Next i

        ShowPortalTitle()
        lCreeG3D = True
        MyGraph3D = New Cls_Graph3D
        img_Main.Invalidate()
    End Sub
#End Region

#Region "Affichage des résultats (Panel)"

    ''' <summary>
    ''' Rebuilds the result-type list in both the combo and the menu, and restores the earlier
    ''' selections where they are still valid.
    ''' </summary>
    Private Sub GestionLangue_Results()
        If iPortiqueEnCours > -1 Then
            ' The current selections are saved first, with -1 (nothing selected) read as 0.
            Dim iAnalyse As Integer, iCas As Integer, iImperfection As Integer, iType As Integer
            iType = cmb_panelResults_Type.SelectedIndex
            If iType = -1 Then iType = 0
            iCas = cmb_panelResults_Case.SelectedIndex
            If iCas = -1 Then iCas = 0
            iAnalyse = cmb_panelResults_Analysis.SelectedIndex
            If iAnalyse = -1 Then iAnalyse = 0
            iImperfection = cmb_panelResults_Imperfection.SelectedIndex
            If iImperfection = -1 Then iImperfection = 0
            tip_Main.SetToolTip(panelResults_btn_Close, Mots(9))
            cmb_panelResults_Type.Items.Clear()
            mnu_Results_Type.DropDownItems.Clear()
            ' A type is added only if the frame has items of that kind. Combo and menu get items
            ' in the same order, and each Tag equals the item's position. With no ELU
            ' combinations, elementary cases are 0 and ELS is 1.
            If MyBatiment.Portiques(iPortiqueEnCours).nbCasChargesElementaires > 0 Then
                cmb_panelResults_Type.Items.Add(Mots(18))
                Dim newMenu As New Windows.Forms.ToolStripMenuItem
                newMenu.Text = Mots(18)
                newMenu.Tag = mnu_Results_Type.DropDownItems.Count
                AddHandler newMenu.Click, AddressOf mnu_Results_Type_Click
                mnu_Results_Type.DropDownItems.Add(newMenu)
            End If
            If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU > 0 Then
                cmb_panelResults_Type.Items.Add(Mots(21))
                Dim newMenu As New Windows.Forms.ToolStripMenuItem
                newMenu.Text = Mots(21)
                newMenu.Tag = mnu_Results_Type.DropDownItems.Count
                AddHandler newMenu.Click, AddressOf mnu_Results_Type_Click
                mnu_Results_Type.DropDownItems.Add(newMenu)
            End If
            If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS > 0 Then
                cmb_panelResults_Type.Items.Add(Mots(22))
                Dim newMenu As New Windows.Forms.ToolStripMenuItem
                newMenu.Text = Mots(22)
                newMenu.Tag = mnu_Results_Type.DropDownItems.Count
                AddHandler newMenu.Click, AddressOf mnu_Results_Type_Click
                mnu_Results_Type.DropDownItems.Add(newMenu)
            End If
            If MyBatiment.Portiques(iPortiqueEnCours).nbCasSEISME > 0 Then
                cmb_panelResults_Type.Items.Add(Mots(63))
                Dim newMenu As New Windows.Forms.ToolStripMenuItem
                newMenu.Text = Mots(63)
                newMenu.Tag = mnu_Results_Type.DropDownItems.Count
                AddHandler newMenu.Click, AddressOf mnu_Results_Type_Click
                mnu_Results_Type.DropDownItems.Add(newMenu)
            End If

            grp_panelResults_ModalAnalysis.Top = grp_panelResults_Analysis.Top
            grp_panelResults_ModalAnalysis.Left = grp_panelResults_Analysis.Left
            ' A saved index past the list falls to -1, then to 0 if items exist; a saved 3 with 2
            ' items becomes 0.
            If cmb_panelResults_Type.Items.Count = 0 OrElse iType >= cmb_panelResults_Type.Items.Count Then iType = -1
            If iType = -1 AndAlso cmb_panelResults_Type.Items.Count > 0 Then iType = 0
            cmb_panelResults_Type.SelectedIndex = iType

            ' The case combo is not rebuilt here, only its selection is restored.
            If cmb_panelResults_Case.Items.Count = 0 OrElse iCas >= cmb_panelResults_Case.Items.Count Then iCas = -1
            If iCas = -1 AndAlso cmb_panelResults_Case.Items.Count > 0 Then iCas = 0
            cmb_panelResults_Case.SelectedIndex = iCas

            If iAnalyse = -1 Then iAnalyse = 0
            ' The analysis list always has exactly two entries, so the saved index is reused as it
            ' is.
            cmb_panelResults_Analysis.Items.Clear()
            cmb_panelResults_Analysis.Items.Add(Mots(49))
            cmb_panelResults_Analysis.Items.Add(Mots(50))
            cmb_panelResults_Analysis.SelectedIndex = iAnalyse

            ' The imperfection list is not rebuilt; the index is reset only when the list is
            ' empty.
            If cmb_panelResults_Imperfection.Items.Count = 0 Then iImperfection = -1
            If iImperfection = -1 AndAlso cmb_panelResults_Imperfection.Items.Count > 0 Then iImperfection = 0
            cmb_panelResults_Imperfection.SelectedIndex = iImperfection
        End If
    End Sub

    Private Sub Update_mnu_Results_Type()
        Dim mnuResultsType As ToolStripMenuItem
        Dim i As Integer
        ' Checks the menu item whose position equals the combo selection and unchecks all the
        ' others.
        For i = 0 To mnu_Results_Type.DropDownItems.Count - 1
            mnuResultsType = mnu_Results_Type.DropDownItems(i)
            mnuResultsType.Checked = i = cmb_panelResults_Type.SelectedIndex
        Next
    End Sub

    Private Sub mnu_Results_Type_Click(sender As Object, e As EventArgs)
        ' The Tag is the item's position set in GestionLangue_Results, which matches the combo
        ' index.
        cmb_panelResults_Type.SelectedIndex = sender.Tag
    End Sub

    Private Sub lstupdown_Amplify_ValueChanged(sender As Object, e As EventArgs) Handles lstupdown_panelResults_Amplify.ValueChanged
        ' Redraws so the new amplification factor is applied.
        img_Main.Invalidate()
    End Sub

#End Region


End Class
