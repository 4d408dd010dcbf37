' Menu and toolbar handlers for the main window, almost all following one pattern: open a modal
' sub-form that edits the shared building model MyBatiment, dispose it, then refresh the window
' through ShowPortalTitle, img_Main.Invalidate and, where frames or load cases change, the tabs or
' the load-case list. The handlers share form-level state: MyBatiment, the current frame index
' iPortiqueEnCours, the word table Mots, and the 3D view MyGraph3D with its lCreeG3D flag. The
' note export builds missing load cases and combinations first, then the note, then writes the
' file. The New and Exit handlers ask whether to save before the current building is dropped.
Imports System.IO
Imports Portal
Imports ELNEVIK_Modal2D

Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

#Region "Variable(s)"

#End Region

#Region "Appel des sous formulaires"

    ''' <summary>
    ''' Exports the calculation note of the current frame, only in expert mode and only for a frame
    ''' that is displayed or modified. The flags lCasVentNeigeGeneres and lCombinaisonsGenerees make
    ''' the generation steps run once per frame rather than on every export.
    ''' </summary>
    Private Sub mnu_File_ExportNDC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_ExportNDC.Click

        If InfoPORTAL.lExpert = True Then
            With MyBatiment.Portiques(iPortiqueEnCours)
                If (.lDisplayed = True Or .lModified = True) Then
                    ' The flag is set right after Initialise_CasCharges and before the
                    ' building-level wind, snow, exceptional snow and seismic calls, which fill
                    ' the cases for this frame index.
                    If .lCasVentNeigeGeneres = False Then
                        .Initialise_CasCharges()
                        .lCasVentNeigeGeneres = True
                        'Cas de charges vent - neige normal
                        MyBatiment.Initialise_CasChargesVent(iPortiqueEnCours)
                        MyBatiment.Initialise_CasChargesNeige(iPortiqueEnCours)
                        MyBatiment.Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                        MyBatiment.Initialise_CasChargesSeisme(iPortiqueEnCours)
                    End If
                    ' Combinations are generated after the load-case block, so on a first export
                    ' they are built once that block has run.
                    If .lCombinaisonsGenerees = False Then
                        .lCombinaisonsGenerees = True
                        .GenererAutoCombinaisons(MyBatiment.Parameters, MyBatiment.Seisme)
                    End If
                    ' The note is prepared before the save dialog opens, so it runs even when the
                    ' user then cancels.
                    EDITENOTECALCUL(False, iPortiqueEnCours)
                    Dim oSaveFileDialog As SaveFileDialog = New SaveFileDialog
                    ' With a note extension "ext", the filter reads "EXT <word> | *.ext", where
                    ' the word is Mots(14) passed through SupprimerSymbolAnd.
                    oSaveFileDialog.Filter = FileExtensions(1).ToUpper & " " & SupprimerSymbolAnd(Mots(14)) & " | *." & FileExtensions(1)
                    oSaveFileDialog.InitialDirectory = MyBatiment.DirectoryName()
                    ' The default name replaces the building file extension with the frame name
                    ' plus the note extension, e.g. building "Hall.bat" and frame "P1" give
                    ' "Hall.P1.ext". LastIndexOf means only the last occurrence is cut, along with
                    ' anything after it.
                    If MyBatiment.BatimentName.LastIndexOf("." & FileExtensions(0)) > -1 Then
                        oSaveFileDialog.FileName = MyBatiment.BatimentName.Substring(0, MyBatiment.BatimentName.LastIndexOf("." & FileExtensions(0))) & "." & NomPortique(iPortiqueEnCours) & "." & FileExtensions(1)
                    Else
                        oSaveFileDialog.FileName = MyBatiment.BatimentName & "." & NomPortique(iPortiqueEnCours) & "." & FileExtensions(1)
                    End If
                    ' The Try covers both the dialog and the write, so any failure ends in the
                    ' same localized error box.
                    Try
                        If (oSaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK) AndAlso oSaveFileDialog.FileName <> String.Empty Then
                            ' The note is collected as a list of lines and written in a single
                            ' EcrireFile call.
                            Dim _LinesOfFile As New List(Of String)
                            'Ecriture pour les nouveaux ndc.
                            MyNote.EcrireNote(_LinesOfFile)
                            EcrireFile(oSaveFileDialog.FileName, _LinesOfFile)
                        End If
                    Catch ex As Exception
                        ' This local Mots hides the form-level word table inside the Catch only;
                        ' it is filled from the "#ERRORMESSAGES" block of the language file and
                        ' cleared after use.
                        Dim Mots As Generic.Dictionary(Of String, String) = New Dictionary(Of String, String)
                        Dim _FileMsg As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
                        _FileMsg.CreationBloc(Mots)
                        MsgBox(Mots("ERRWRITEFILE"), MsgBoxStyle.Critical, Me.Text)
                        Mots.Clear()
                    End Try
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Exit path: with unsaved changes the user gets Yes/No/Cancel; Yes saves and No discards, and
    ''' both write the INI file before closing. Cancel does nothing, so the window stays open.
    ''' Without changes the INI file is written and the form closes directly.
    ''' </summary>
    Private Sub mnu_File_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_Exit.Click

        If MyBatiment.IsModified = True Then
            Frm_MsgBoxYesNoCancel.Icon = Me.Icon
            Frm_MsgBoxYesNoCancel.Text = Me.Text
            Frm_MsgBoxYesNoCancel.lbl_MsgBox_Question.Text = Mots(10)
            Select Case Frm_MsgBoxYesNoCancel.ShowDialog
                Case System.Windows.Forms.DialogResult.Yes
                    SaveFile(mnu_File_Save)
                    Write_INIFile()
                    Me.Close()
                Case System.Windows.Forms.DialogResult.No
                    ' The answer stands, so FormClosing does not ask again.
                    MyBatiment.IsModified = False
                    Write_INIFile()
                    Me.Close()
            End Select
            ' The prompt form is disposed after the answer on every branch, Cancel included.
            Frm_MsgBoxYesNoCancel.Dispose()
        Else
            Write_INIFile()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The prompt is set up every time but shown only when the building is modified; _result starts
    ''' as No, so an unmodified building goes straight to the reset.
    ''' </summary>
    Private Sub ToolsMain_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_New.Click, mnu_File_New.Click
        Frm_MsgBoxYesNoCancel.Icon = Me.Icon
        Frm_MsgBoxYesNoCancel.Text = Me.Text
        Frm_MsgBoxYesNoCancel.lbl_MsgBox_Question.Text = Mots(10)

        Dim _result As DialogResult = DialogResult.No
        If MyBatiment.IsModified = True Then _result = Frm_MsgBoxYesNoCancel.ShowDialog

        ' Yes saves the old building before it is replaced; only Cancel leaves everything as it
        ' was.
        If _result = DialogResult.Yes Then SaveFile(mnu_File_Save)

        If Not _result = DialogResult.Cancel Then

            ' A fresh building replaces the current one; if the default file exists it is loaded
            ' as a template and then renamed "PortalPlus" followed by nbNewFiles.
            MyBatiment = New Cls_Batiment
            If IO.File.Exists(FilePORTAL.DefaultFile) Then
                ' IsModified is cleared both before loading and after renaming, so the new
                ' building counts as unmodified whatever OpenFile set.
                MyBatiment.IsModified = False
                OpenFile(FilePORTAL.DefaultFile, False, False)
                MyBatiment.BatimentName = "PortalPlus" & nbNewFiles
                MyBatiment.IsModified = False
                MyBatiment.IsNewBatiment = True
            Else
                ' Without a default file the building stays empty and only the zoom is reset.
                ReInitialiseZoom()
            End If

            UpdateTabPages()
        End If

        ' Disposed even when the prompt was never shown.
        Frm_MsgBoxYesNoCancel.Dispose()
    End Sub

    ''' <summary>
    ''' Opens a building file. The suggested name is the first matching file found in
    ''' RepPORTAL.WorkData, while the dialog starts in the current building's directory.
    ''' </summary>
    Private Sub ToolsMain_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Open.Click, mnu_File_Open.Click

        Dim oOpenFileDialog As OpenFileDialog = New OpenFileDialog
        oOpenFileDialog.Filter = FileExtensions(0).ToUpper & " " & Mots(14) & "s | *." & FileExtensions(0)
        oOpenFileDialog.InitialDirectory = MyBatiment.DirectoryName
        Dim _DirInfo As New System.IO.DirectoryInfo(RepPORTAL.WorkData)
        Dim _FileInfoArray() As FileInfo = _DirInfo.GetFiles("*." & FileExtensions(0))
        ' GetUpperBound(0) is -1 for an empty array, so the name is only preset when at least one
        ' file matched.
        If _FileInfoArray.GetUpperBound(0) >= 0 Then
            oOpenFileDialog.FileName = _FileInfoArray(0).Name
        End If
        If oOpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso oOpenFileDialog.FileName <> String.Empty Then
            OpenFile(oOpenFileDialog.FileName, True, False)

        End If
    End Sub

    ''' <summary>
    ''' Save, Save As and the toolbar button all pass the clicked item on to SaveFile, as New and
    ''' Exit do with mnu_File_Save.
    ''' </summary>
    Private Sub ToolsMain_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Save.Click, mnu_File_Save.Click, mnu_File_SaveAs.Click
        SaveFile(sender)
    End Sub

    ''' <summary>
    ''' Saves a copy of the current building as the default file that New loads as its template;
    ''' FileName is set on the copy, not on MyBatiment.
    ''' </summary>
    Private Sub mnu_File_DefaultFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_File_DefaultFile.Click
        Dim _File As New Cls_Batiment(MyBatiment)
        With _File
            .FileName = FilePORTAL.DefaultFile
            .SaveBatiment()
        End With
    End Sub

    Private Sub ToolsMain_References_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_References.Click, mnu_Building_References.Click
        Frm_References.ShowDialog()
        Frm_References.Dispose()

        GC.Collect()
        img_Main.Invalidate()
        ShowPortalTitle()
    End Sub

    ''' <summary>
    ''' chk_NewOuvertures picks which of the two openings dialogs is shown.
    ''' </summary>
    Private Sub Btn_Ouvertures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Opennings.Click, mnu_Building_Opennings.Click
        If chk_NewOuvertures.Checked = True Then
            Frm_OuverturesNew.ShowDialog()
            Frm_OuverturesNew.Dispose()

        Else
            Frm_Ouvertures.ShowDialog()
            Frm_Ouvertures.Dispose()

        End If
        GC.Collect()
        ' Here the 3D graph is reset and flagged for recreation every time, whether or not
        ' anything changed.
        MyGraph3D.SlashZero()
        lCreeG3D = True

        ShowPortalTitle()

        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' The indices of displayed frames are recorded before the geometry dialog and re-applied
    ''' afterwards. The restore goes by index up to the new frame count, so it only sets flags back
    ''' to True and never clears any.
    ''' </summary>
    Private Sub ToolsMain_Geometry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Geometry.Click, mnu_Building_Geometry.Click

        Dim _ListFrameDisplayed As New List(Of Integer)
        For ip As Integer = 0 To MyBatiment.nbPortiques - 1
            If MyBatiment.Portiques(ip).lDisplayed = True Then
                _ListFrameDisplayed.Add(ip)
            End If
        Next

        If Frm_Geometry.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The 3D graph is rebuilt only on OK with a modified building; IsModified is
            ' building-wide, so earlier unsaved changes also trigger it.
            If MyBatiment.IsModified = True Then
                lCreeG3D = True
                MyGraph3D = New Cls_Graph3D
            End If

        End If
        Frm_Geometry.Dispose()
        GC.Collect()

        If _ListFrameDisplayed.Count > 0 Then
            For ip As Integer = 0 To MyBatiment.nbPortiques - 1
                If _ListFrameDisplayed.Contains(ip) Then
                    MyBatiment.Portiques(ip).lDisplayed = True
                End If
            Next
        End If

        UpdateTabPages()
        img_Main.Invalidate()
        ShowPortalTitle()
    End Sub

    Private Sub Btn_DisplayAllFrames_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_DisplayAllFrames.Click, mnu_Building_AllFrames.Click

        DisplayAllPortals()
        ShowPortalTitle()
    End Sub

    ''' <summary>
    ''' Shows every frame; the building counts as modified only if at least one frame was hidden.
    ''' </summary>
    Private Sub DisplayAllPortals()
        For ip As Integer = 0 To MyBatiment.nbPortiques - 1
            If MyBatiment.Portiques(ip).lDisplayed = False Then MyBatiment.IsModified = True
            MyBatiment.Portiques(ip).lDisplayed = True
        Next
        MAJ_OngletsPortiques()
    End Sub

    ''' <summary>
    ''' Rebuilds the frame tabs after 0 so there is one per displayed frame, in frame order. If the
    ''' selected tab maps to a displayed frame its tab index is kept, otherwise the first frame tab
    ''' (index 1) is selected when one exists.
    ''' </summary>
    Sub MAJ_OngletsPortiques()

        Dim _IndexFrame As Integer = -1
        Dim _IndexTab As Integer = tab_PortalPlus.SelectedIndex
        For ip As Integer = 0 To MyBatiment.nbPortiques - 1
            ' Matches only a frame that is both displayed and equal to the frame
            ' Convert_IndexTab_To_IndexFrame gives for the selected tab.
            If (MyBatiment.Portiques(ip).lDisplayed = True) AndAlso (ip = Convert_IndexTab_To_IndexFrame(_IndexTab)) Then
                _IndexFrame = ip
                Exit For
            End If
        Next

        If _IndexFrame = -1 Then _IndexTab = -1

        ' Tab 0 is always kept; going backwards keeps the remaining indices valid while removing.
        For i As Integer = tab_PortalPlus.TabPages.Count - 1 To 1 Step -1 'ATTENTION Boucle décroissante
            tab_PortalPlus.TabPages.RemoveAt(i)
        Next

        For ip As Integer = 0 To MyBatiment.nbPortiques - 1
            If MyBatiment.Portiques(ip).lDisplayed = True Then
                tab_PortalPlus.TabPages.Add(Mots(8) & " " & NomPortique(ip))
            End If
        Next

        ' The old tab position is reused as it is, not recomputed from the frame.
        If _IndexTab > -1 Then
            tab_PortalPlus.SelectedIndex = _IndexTab
        Else
            If tab_PortalPlus.TabCount > 1 Then
                tab_PortalPlus.SelectedIndex = 1
            End If
        End If

    End Sub

    Private Sub ToolsMain_PortalFrames_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Building_PortalFrames.Click, ToolsMain_PortalFrames.Click
        Frm_SelectFrames.ShowDialog()
        Frm_SelectFrames.Dispose()
        ' The tabs are rebuilt unless the selection dialog left iComWnd at Annuler.
        If iComWnd <> Enu_Fenetre.Annuler Then MAJ_OngletsPortiques()
        ShowPortalTitle()
    End Sub

    Private Sub mnu_Options_Parameters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Options_Parameters.Click
        'GENERAL
        Frm_Parameters.Tag = "0"
        Frm_Parameters.ShowDialog()
        Frm_Parameters.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the custom calculation sheet of the current frame and does nothing when no frame is
    ''' current (-1). Before the dialog it snapshots the display flags of load cases, ULS and SLS
    ''' combinations, the custom sheet and a clone of the element selection. Cancel restores them
    ''' all; OK marks the frame and the building modified only if something differs.
    ''' </summary>
    Private Sub CustomizedCalculationSheet()
        If iPortiqueEnCours > -1 Then
            'On sauvegarde le contènu de NoteCalcul pour le cas ou on soit sur de faire Cancel.
            '-'--------------------------------------------------------------------------------
            Dim _lDisplayResult As New List(Of Boolean)
            Dim _lDisplayResultELU As New List(Of Boolean)
            Dim _lDisplayResultELS As New List(Of Boolean)
            _lDisplayResult.Clear() : For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1 : _lDisplayResult.Add(MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults) : Next
            _lDisplayResultELU.Clear() : For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1 : _lDisplayResultELU.Add(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults) : Next
            _lDisplayResultELS.Clear() : For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1 : _lDisplayResultELS.Add(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults) : Next
            '-'--------------------------------------------------------------------------------

            '---------------------------------
            ' On sauvegarde les éléments sélectionnés
            '---------------------------------
            Dim _SaveNPERSO As New Struc_NoteCalculPerso
            Dim _SaveElements As Struc_ElementSelection()
            _SaveNPERSO = MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso
            _SaveElements = CType(MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone, Struc_ElementSelection())

            If Frm_NoteCalculPerso.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                ' The restore loops use the counts after the dialog against snapshots sized before
                ' it, so they depend on the dialog leaving those counts unchanged.
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1 : MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults = _lDisplayResult(i) : Next
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1 : MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults = _lDisplayResultELU(i) : Next
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1 : MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults = _lDisplayResultELS(i) : Next
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1 : MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(i).lSelected = _SaveElements(i).lSelected : Next
                MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso = _SaveNPERSO
            Else
                ' A changed custom sheet goes straight to suite; with an unchanged sheet, each
                ' list comparison can still send it there, and only when all match does it jump to
                ' fin without marking anything.
                If SamePersoSheet(_SaveNPERSO, MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso) = True Then
                    If SameLoadCasesList(_lDisplayResult) = False Then GoTo suite
                    If SameULSCombList(_lDisplayResultELU) = False Then GoTo suite
                    If SameSLSCombList(_lDisplayResultELS) = False Then GoTo suite
                    If SameElementsList(_SaveElements) = False Then GoTo suite
                    GoTo fin
                End If
suite:
                MyBatiment.Portiques(iPortiqueEnCours).lModified = True
                MyBatiment.IsModified = True
                ShowPortalTitle()
            End If
' Both paths reach here, so the dialog is disposed after Cancel and after OK alike.
fin:
            Frm_NoteCalculPerso.Dispose()
        End If
    End Sub

    Private Sub mnu_Options_SheetPerso_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Options_SheetPerso.Click
        CustomizedCalculationSheet()
    End Sub

    Private Sub mnu_Options_Catalog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Options_Catalog.Click
        Frm_PRSCatalogue.ShowDialog()
        Frm_PRSCatalogue.Dispose()
    End Sub

    Private Sub mnu_Options_Configuration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Options_Configuration.Click
        Frm_Configuration.ShowDialog()
        Frm_Configuration.Dispose()
        ' After configuration the expert mode is re-applied and the expert toolbar follows
        ' InfoPORTAL.lExpert.
        ActiveModeExpert()
        Toolbar_Graphique_Expert.Visible = InfoPORTAL.lExpert
    End Sub

    Private Sub mnu_Help_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Help_About.Click
        ' Button1 is made visible before the splash screen is shown as a dialog owned by this
        ' form.
        Frm_SplashScreen.Button1.Visible = True
        Frm_SplashScreen.ShowDialog(Me)
        Frm_SplashScreen.Dispose()
    End Sub

    Private Sub ToolsMain_Wind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Wind.Click, mnu_Building_Wind.Click

        ' chk_NewMeteo picks between the new and the older wind dialog.
        If chk_NewMeteo.Checked = True Then
            Frm_MeteoVentNewGeneral.ShowDialog()
            Frm_MeteoVentNewGeneral.Dispose()
        Else
            Frm_MeteoVentGeneral.ShowDialog()
            Frm_MeteoVentGeneral.Dispose()
        End If

        ShowPortalTitle()

        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Snow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Snow.Click, mnu_Building_Snow.Click
        Frm_MeteoNeigeGeneral.ShowDialog()
        Frm_MeteoNeigeGeneral.Dispose()

        ShowPortalTitle()

        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Earthquake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Earthquake.Click, mnu_Building_Earthquake.Click
        Frm_Earthquake.ShowDialog()
        Frm_Earthquake.Dispose()

        ShowPortalTitle()
    End Sub

    Private Sub ToolsMain_FloorBeam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_FloorBeam.Click, mnu_Frame_FloorBeam.Click
        Frm_FloorBeam.ShowDialog()
        Frm_FloorBeam.Dispose()
        ' As with haunches, the 3D graph is rebuilt when the building is modified after the
        ' dialog.
        If MyBatiment.IsModified = True Then
            lCreeG3D = True
            MyGraph3D = New Cls_Graph3D
        End If
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Sections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Sections.Click, mnu_Frame_Sections.Click

        Frm_Sections.ShowDialog()
        Frm_Sections.Dispose()
        GC.Collect()

        ShowPortalTitle()

        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Haunches_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Haunches.Click, mnu_Frame_Hauches.Click
        Frm_Haunches.ShowDialog()
        Frm_Haunches.Dispose()
        If MyBatiment.IsModified = True Then
            lCreeG3D = True
            MyGraph3D = New Cls_Graph3D
        End If
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Supports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Supports.Click, mnu_Frame_SupportsandConnections.Click
        Frm_Supports.ShowDialog()
        Frm_Supports.Dispose()
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' The main drawing is redrawn on every change of the selected load case.
    ''' </summary>
    Private Sub cmb_LoadCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_LoadCase.SelectedIndexChanged
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' After the loads dialog the load-case list of the current frame is rebuilt: every case when
    ''' lSHOWALLLOADCASES is set, otherwise only cases of type User.
    ''' </summary>
    Private Sub ToolsMain_Loads_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Loads.Click, mnu_Frame_Loads.Click

        Frm_Loads.ShowDialog()
        Frm_Loads.Dispose()

        Dim _SelectedIndex As Integer = cmb_LoadCase.SelectedIndex
        cmb_LoadCase.Items.Clear()
        For ic As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
            If lSHOWALLLOADCASES = True OrElse (MyBatiment.Portiques(iPortiqueEnCours).CasCharges(ic).Type = Enu_TypeCasCharges.User) Then
                cmb_LoadCase.Items.Add(Mots(16) & " " & MyBatiment.Portiques(iPortiqueEnCours).CasCharges(ic).Notation)
            End If
        Next

        ' The earlier selection is kept if it still exists; otherwise the first item is chosen, or
        ' -1 for an empty list. E.g. selection 3 with two items left becomes 0.
        If cmb_LoadCase.Items.Count - 1 < _SelectedIndex Then _SelectedIndex = If(cmb_LoadCase.Items.Count > 0, 0, -1)
        cmb_LoadCase.SelectedIndex = _SelectedIndex

        ShowPortalTitle()

        img_Main.Invalidate()
        GC.Collect()

    End Sub

    Private Sub ToolsMain_LateralRestraints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_LateralRestraints.Click, mnu_Frame_LateralRestraints.Click
        Frm_LateralRestraint.ShowDialog()
        Frm_LateralRestraint.Dispose()
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_LoadCases_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_LoadCases.Click, mnu_Frame_LoadCases.Click
        Frm_LoadCases.ShowDialog()
        Frm_LoadCases.Dispose()
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub
    Private Sub ToolsMain_Combinations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Combinations.Click, mnu_Frame_Combinations.Click

        Frm_Combinations.ShowDialog()
        Frm_Combinations.Dispose()
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

    Private Sub ToolsMain_Parameters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsMain_Parameters.Click, mnu_Building_Parameters.Click
        Frm_Parameters.ShowDialog()
        Frm_Parameters.Dispose()
        GC.Collect()
        ShowPortalTitle()
        img_Main.Invalidate()
    End Sub

#End Region
End Class
