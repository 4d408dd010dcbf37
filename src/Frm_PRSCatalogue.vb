' Runs a modal editor for the global PRS catalogue, a dictionary of series keyed by name, each
' holding a description and a dictionary of sections keyed by profile name. On load the form
' snapshots CataloguePRS into MyCataloguePRS, loads its captions from the language file, then
' fills the series grid, the profile grid of the selected series, the property grid and the
' section drawing. Edit buttons open Frm_NewSeriePRS or Frm_NewProfilePRS and exchange commands
' and resulting keys through their Tag, and each change goes straight into CataloguePRS. OK
' compares CataloguePRS with the snapshot and offers to save, while Cancel rebuilds CataloguePRS
' from the snapshot. Series and profiles found on an element of MyBatiment cannot be modified or
' removed.
Imports Cticm_Modal2D_NET
Public Class Frm_PRSCatalogue


    ''' <summary>
    ''' Default English texts; GestionLangue overwrites each one that it reaches before a key is
    ''' missing from the language block.
    ''' </summary>
    Dim str_Profiles As String = "PRS profiles"
    Dim str_Serie As String = "Serie"
    Dim str_NoProfile As String = "No PRS profile is defined in the serie"
    Dim str_RemoveSerie As String = "Do you really want to remove this PRS serie ?"
    Dim str_RemoveAllSeries As String = "Do you really want to remove all the PRS series ?"
    Dim str_RemoveProfile As String = "Do you really want to remove this PRS profile ?"
    Dim str_RemoveAllProfiles As String = "Do you really want to remove all the PRS profiles ?"
    Dim str_Delete As String = "This serie will be removed automatically."
    Dim str_SERIESSELECTED As String = "Series are currently selected."
    Dim str_SERIESELECTED As String = "This serie is currently selected."
    Dim str_PROFILESSELECTED As String = "Profiles are currently selected."
    Dim str_PROFILESELECTED As String = "This profile is currently selected."
    Dim str_CANNOTREMOVE As String = "You cannot remove"
    Dim str_CANNOTREMOVELE As String = "You cannot remove it."
    Dim str_CANNOTREMOVELA As String = "You cannot remove it."
    Dim str_CANNOTMODIFY As String = "You cannot modify"
    Dim str_CANNOTMODIFYLE As String = "You cannot modify it."
    Dim str_CANNOTMODIFYLA As String = "You cannot modify it."
    Dim str_MSGSAVE As String = "The PRS catalogue has been modified. Do you want to save it ?"

    ''' <summary>
    ''' Snapshot of CataloguePRS taken at load; NoModify restores from it and btn_OK_Click compares
    ''' against it to detect edits.
    ''' </summary>
    Private MyCataloguePRS As New Dictionary(Of String, SeriePRS)
    ''' <summary>
    ''' Row labels of grid_Properties; FillProperties picks each value by the row index, so the
    ''' order here must match its Case numbers 0 to 11.
    ''' </summary>
    Private tabProperties As String() = New String() {"m (kg/m)", "A (cm^2)", "Av,y (cm^2)", "Av,z (cm^2)", "Iy (cm^4)", "Iz (cm^4)", "Wel,y (cm^3)", "Wel,z (cm^3)", "Wpl,y (cm^3)", "Wpl,z (cm^3)", "It (cm^4)", "Iw (cm^6)"}
    ''' <summary>
    ''' Section shown in grid_Properties and pic_Section; Nothing hides the drawing and shows
    ''' lbl_NotAvailable instead.
    ''' </summary>
    Private MySection As cls_Section
    Private MyParAff As struc_Affichage
    ''' <summary>
    ''' Set while the form is being constructed, from a graphics object created on the form itself.
    ''' </summary>
    Private DecalLabel As Double = MeasureDecalLabel()

    Private Function MeasureDecalLabel() As Double
        ' Both the Graphics and the Font are disposed on leaving the Using block, so the measured
        ' width is the only thing kept.
        Using g As Graphics = Me.CreateGraphics(), f As New Font("Arial", 8)
            ' Pixel width of the text "1000" in Arial 8.
            Return g.MeasureString("1000", f).Width
        End Using
    End Function

    ''' <summary>
    ''' Deletes the first row whose cell in column col reads as key and stops; if no row matches the
    ''' grid is left unchanged.
    ''' </summary>
    Private Sub RemoveRowByKey(ByVal grid As DataGridView, ByVal col As Integer, ByVal key As String)
        For i As Integer = 0 To grid.RowCount - 1
            If CStr(grid(col, i).Value) = key Then
                ' Exiting right away keeps the loop from running on past the new end of the
                ' shortened row list.
                grid.Rows.RemoveAt(i)
                Exit Sub
            End If
        Next
    End Sub

#Region "Language Management"
    Private Sub GestionLangue()
        Dim MyTableLangue As New Dictionary(Of String, String)

        ' Reads the "#FRMPRSCATALOGUE" block of the language file into key/text pairs.
        Dim myReadFILE As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMPRSCATALOGUE")
        myReadFILE.CreationBloc(MyTableLangue)

        ' Any key absent from the block throws at its lookup; the Catch shows one message,
        ' assignments made before it stay, and the rest keep their defaults.
        Try
            'Title
            Me.Text = MyTableLangue("TITLE")

            'Buttons
            btn_OK.Text = MyTableLangue("BTNOK")
            btn_Cancel.Text = MyTableLangue("BTNCANCEL")

            'Group PRS series
            grp_Series.Text = MyTableLangue("GRPSERIES")
            col_Serie.HeaderText = MyTableLangue("SERIE")
            ' str_Serie and str_Profiles are later combined by Fill_grid_Profiles into the profile
            ' group title.
            str_Serie = MyTableLangue("SERIE")
            col_Description.HeaderText = MyTableLangue("DESCRIPTION")

            'Group PRS profiles
            btn_Profiles_Add.Text = MyTableLangue("ADD")
            btn_Profiles_Modify.Text = MyTableLangue("MODIFY")
            btn_Profiles_Remove.Text = MyTableLangue("REMOVE")
            btn_Profiles_RemoveAll.Text = MyTableLangue("REMOVEALLTOUS")
            str_Profiles = MyTableLangue("GRPPROFILES")
            col_Profile.HeaderText = MyTableLangue("NAME")

            'Buttons : Series
            btn_Series_Add.Text = MyTableLangue("ADD")
            btn_Series_Modify.Text = MyTableLangue("MODIFY")
            btn_Series_Remove.Text = MyTableLangue("REMOVE")
            btn_Series_RemoveAll.Text = MyTableLangue("REMOVEALLTOUTES")

            'header of grid properties 
            col_Parameter.HeaderText = MyTableLangue("PARAMETER")
            col_Value.HeaderText = MyTableLangue("VALUE")

            'messages
            str_NoProfile = MyTableLangue("NOPROFILE")
            str_RemoveSerie = MyTableLangue("MSGREMOVESERIE")
            str_RemoveAllSeries = MyTableLangue("MSGREMOVEALLSERIE")
            str_RemoveProfile = MyTableLangue("MSGREMOVEPROFILE")
            str_RemoveAllProfiles = MyTableLangue("MSGREMOVEALLPROFILE")
            str_Delete = MyTableLangue("DELETE")

            str_SERIESELECTED = MyTableLangue("SERIESELECTED")
            str_PROFILESELECTED = MyTableLangue("PROFILESELECTED")
            str_SERIESSELECTED = MyTableLangue("SERIESSELECTED")
            str_PROFILESSELECTED = MyTableLangue("PROFILESSELECTED")
            str_CANNOTREMOVE = MyTableLangue("CANNOTREMOVE")
            str_CANNOTREMOVELE = MyTableLangue("CANNOTREMOVELE")
            str_CANNOTREMOVELA = MyTableLangue("CANNOTREMOVELA")

            str_CANNOTMODIFY = MyTableLangue("CANNOTMODIFY")
            str_CANNOTMODIFYLE = MyTableLangue("CANNOTMODIFYLE")
            str_CANNOTMODIFYLA = MyTableLangue("CANNOTMODIFYLA")
            str_MSGSAVE = MyTableLangue("MSGSAVE")

            'label not available
            lbl_NotAvailable.Text = MyTableLangue("NOTAVAILABLE")
        Catch erreur As Exception
            MsgBox("Error in reading language file " + FilePORTAL.Langue, MsgBoxStyle.Critical, Text)
        Finally
            ' The table serves only this method, so it is emptied whether or not reading
            ' succeeded.
            MyTableLangue.Clear()
        End Try
    End Sub
#End Region


    '
    'Mise à jour du catalogue PRS 
    'Début de la copie du CataloguePRS dans MyCataloguePRS pour la gestion en dialogue.
    '
    Private Sub TransfertData()
        ' SeriePRS is used without New and its fields are set directly, so it is a structure; each
        ' Add stores a copy, which lets one variable be reused on every pass.
        Dim MySeriePRS As SeriePRS
        Dim myKVP As KeyValuePair(Of String, SeriePRS)
        Dim myKVP_Section As KeyValuePair(Of String, cls_Section)

        ' Clearing first keeps keys left from an earlier load from causing a duplicate-key
        ' exception on Add.
        MyCataloguePRS.Clear()

        For Each myKVP In CataloguePRS
            MySeriePRS.Description = myKVP.Value.Description
            ' A fresh dictionary on each pass keeps every snapshot series from sharing one profile
            ' dictionary.
            MySeriePRS.PRS = New Dictionary(Of String, cls_Section)
            For Each myKVP_Section In myKVP.Value.PRS
                ' Each snapshot entry is a separate cls_Section built from the catalogue one, so
                ' later edits to CataloguePRS entries leave the snapshot as it was.
                MySeriePRS.PRS.Add(myKVP_Section.Key, New cls_Section(myKVP_Section.Value))
            Next

            MyCataloguePRS.Add(myKVP.Key, MySeriePRS)
        Next
    End Sub
    '
    'Initialisation de la fenêtre
    '
    Private Sub InitialiseWindow()

        ' Filling the series grid and selecting row 0 fills the profile grid for the first series
        ' before the grid heights are computed.
        Fill_grid_Series()
        If grid_Series.RowCount > 0 Then
            grid_Series.Rows(0).Selected = True
            Fill_grid_Profiles()

        End If

        Update_grid_Series_Size()
        Update_grid_Profiles_Size()

        If grid_Profiles.RowCount > 0 Then
            ' Takes the first profile of the first series: series key from column 1 of series row
            ' 0, profile key from column 0 of profile row 0.
            MySection = New cls_Section(CataloguePRS(grid_Series(1, grid_Series.Rows(0).Index).Value).PRS(grid_Profiles(0, grid_Profiles.Rows(0).Index).Value))
        Else
            MySection = Nothing
        End If
        FillProperties()

        ' With an empty catalogue only Add series stays enabled; profiles can be added only once a
        ' series exists.
        btn_Series_Modify.Enabled = grid_Series.RowCount > 0
        btn_Series_Remove.Enabled = grid_Series.RowCount > 0
        btn_Series_RemoveAll.Enabled = grid_Series.RowCount > 0

        btn_Profiles_Add.Enabled = grid_Series.RowCount > 0
        btn_Profiles_Modify.Enabled = grid_Profiles.RowCount > 0
        btn_Profiles_Remove.Enabled = grid_Profiles.RowCount > 0
        btn_Profiles_RemoveAll.Enabled = grid_Profiles.RowCount > 0

    End Sub
    '
    'Lancement de la fenêtre
    '
    Private Sub frm_PRSCatalogue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file path is set before anything else so help works however the rest of loading
        ' goes.
        hlp_PRSCatalogue.HelpNamespace = FilePORTAL.Help

        ' The snapshot must be taken before any edit reaches CataloguePRS, and the captions must
        ' be set before the grids build the profile group title.
        TransfertData()
        GestionLangue()
        InitialiseWindow()

    End Sub
    '
    'Remplissage du grid_series
    '
    Private Sub Fill_grid_Series()
        Dim myKVP As KeyValuePair(Of String, SeriePRS)
        Dim i As Integer = 0

        ' Rows are rebuilt from scratch, so numbering restarts at 1 on every call.
        grid_Series.Rows.Clear()
        ' Row order is the dictionary enumeration order at fill time; later adds and removals
        ' can make them differ. Column 0 is a 1-based number; column 1 is the series key
        ' used for every lookup.
        For Each myKVP In CataloguePRS

            grid_Series.Rows.Add()
            i += 1
            grid_Series.Rows(i - 1).Height = Constants.ROWHEIGH
            grid_Series(0, i - 1).Value = i
            grid_Series(1, i - 1).Value = myKVP.Key
            grid_Series(2, i - 1).Value = myKVP.Value.Description
        Next
    End Sub
    '
    'Ajout d'une serie PRS
    '
    Private Sub btn_Series_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Series_Add.Click
        Dim myKVP As KeyValuePair(Of String, SeriePRS)
        Dim PRSVide As Boolean = False
        Dim SerieVide As String = String.Empty
        Dim Num_Serie As Integer
        Dim j As Integer

        ' Finds the first series with no profiles; while one exists no new series may be added,
        ' and the message names that series.
        For Each myKVP In CataloguePRS
            If myKVP.Value.PRS.Count = 0 Then
                SerieVide = myKVP.Key
                PRSVide = True
                Exit For
            End If
        Next
        If PRSVide Then
            MsgBox(str_NoProfile + " " + SerieVide, MsgBoxStyle.Critical, Text)
        Else
            ' "ADD" is the command sent to the series dialog; on return its Tag holds "CANCEL" or
            ' the key of the new series.
            Frm_NewSeriePRS.Tag = "ADD"
            Frm_NewSeriePRS.ShowDialog()

            If Frm_NewSeriePRS.Tag <> "CANCEL" Then

                grid_Series.Rows.Add()
                ' The new row number is the row count after the add, so with three rows the new
                ' series is shown as number 4 on row index 3.
                Num_Serie = grid_Series.RowCount
                grid_Series.Rows(Num_Serie - 1).Height = 21
                grid_Series(0, Num_Serie - 1).Value = Num_Serie
                grid_Series(1, Num_Serie - 1).Value = Frm_NewSeriePRS.Tag
                ' The description is read from CataloguePRS under the returned key, so that key
                ' must already be in the catalogue when the dialog closes.
                grid_Series(2, Num_Serie - 1).Value = CataloguePRS(Frm_NewSeriePRS.Tag).Description

                ' Every earlier row is deselected before selecting the new one, so the profile
                ' grid then shows the new series only.
                For j = 0 To grid_Series.RowCount - 2
                    grid_Series.Rows(j).Selected = False
                Next
                grid_Series.Rows(Num_Serie - 1).Selected = True
            End If
            Frm_NewSeriePRS.Dispose()
        End If
    End Sub
    '
    'Test si la serie est utilisée
    '
    Private Function SerieUsing(ByVal Serie As String) As Boolean
        Dim ExistSerie As Boolean = False
        Dim MySec As cls_Section

        ' Inside each frame it checks columns, beams, per-bay ridge columns or floor beams, then
        ' left and right parapets, skipping each group once a match is found.
        For i As Integer = 0 To MyBatiment.nbPortiques - 1
            'poteaux
            For j As Integer = 0 To MyBatiment.Portiques(i).Poteaux.Count - 1
                MySec = New cls_Section(MyBatiment.Portiques(i).Poteaux(j).Section)
                ' Checking the key first means a section whose label is not in this series never
                ' gets a lookup in it.
                If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                    If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                        ExistSerie = True
                        ' Exit For leaves only the inner loop; ExistSerie keeps the later groups
                        ' from running and ends the frame loop below.
                        Exit For
                    End If
                End If
            Next

            If Not ExistSerie Then 'poutres
                For j As Integer = 0 To MyBatiment.Portiques(i).Poutres.Count - 1
                    MySec = New cls_Section(MyBatiment.Portiques(i).Poutres(j).Section)
                    If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                        If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                            ExistSerie = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If Not ExistSerie Then 'PoteauxFaitage PoutresPlancher
                For j As Integer = 0 To MyBatiment.nbTravees - 1
                    ' Each bay holds either a ridge column or a floor beam as given by
                    ' ElementEnTravee; bays of any other kind are skipped.
                    If MyBatiment.Portiques(i).ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                        MySec = New cls_Section(MyBatiment.Portiques(i).PoteauxFaitage(j).Section)
                        If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                            If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                                ExistSerie = True
                                Exit For
                            End If
                        End If
                    ElseIf MyBatiment.Portiques(i).ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                        MySec = New cls_Section(MyBatiment.Portiques(i).PoutresPlancher(j).Section)
                        If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                            If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                                ExistSerie = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

            If Not ExistSerie Then 'acrotère GAUCHE
                MySec = New cls_Section(MyBatiment.Portiques(i).AcrotereGauche.Section)
                If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                    If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                        ExistSerie = True
                    End If
                End If
            End If

            If Not ExistSerie Then 'acrotère DROIT
                MySec = New cls_Section(MyBatiment.Portiques(i).AcrotereDroite.Section)
                If CataloguePRS(Serie).PRS.ContainsKey(MySec.Etiquette) Then
                    If CataloguePRS(Serie).PRS(MySec.Etiquette).IsTheSameSectionGeometry(MySec) Then
                        ExistSerie = True
                    End If
                End If
            End If

            If ExistSerie Then
                Exit For
            End If
        Next

        ' With no frames the loop never runs and the result is False.
        Return ExistSerie
    End Function
    '
    'Test si le profil est utilisé
    '
    Private Function ProfileUsing(ByVal Serie As String, ByVal Profile As String) As Boolean
        Dim ExistProfile As Boolean = False
        Dim MySec As cls_Section

        For i As Integer = 0 To MyBatiment.nbPortiques - 1
            'poteaux
            For j As Integer = 0 To MyBatiment.Portiques(i).Poteaux.Count - 1
                MySec = New cls_Section(MyBatiment.Portiques(i).Poteaux(j).Section)
                If Profile = MySec.Etiquette Then
                    If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                        ExistProfile = True
                        Exit For
                    End If
                End If
            Next

            If Not ExistProfile Then 'poutres
                For j As Integer = 0 To MyBatiment.Portiques(i).Poutres.Count - 1
                    MySec = New cls_Section(MyBatiment.Portiques(i).Poutres(j).Section)
                    If Profile = MySec.Etiquette Then
                        If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                            ExistProfile = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If Not ExistProfile Then 'PoteauxFaitage PoutresPlancher
                For j As Integer = 0 To MyBatiment.nbTravees - 1
                    If MyBatiment.Portiques(i).ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                        MySec = New cls_Section(MyBatiment.Portiques(i).PoteauxFaitage(j).Section)
                        If Profile = MySec.Etiquette Then
                            If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                                ExistProfile = True
                                Exit For
                            End If
                        End If
                    ElseIf MyBatiment.Portiques(i).ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                        MySec = New cls_Section(MyBatiment.Portiques(i).PoutresPlancher(j).Section)
                        If Profile = MySec.Etiquette Then
                            If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                                ExistProfile = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

            If Not ExistProfile Then 'acrotère GAUCHE
                MySec = New cls_Section(MyBatiment.Portiques(i).AcrotereGauche.Section)
                If Profile = MySec.Etiquette Then
                    If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                        ExistProfile = True
                    End If
                End If
            End If

            If Not ExistProfile Then 'acrotère DROIT
                MySec = New cls_Section(MyBatiment.Portiques(i).AcrotereDroite.Section)
                If Profile = MySec.Etiquette Then
                    If CataloguePRS(Serie).PRS(Profile).IsTheSameSectionGeometry(MySec) Then
                        ExistProfile = True
                    End If
                End If
            End If

            If ExistProfile Then
                Exit For
            End If
        Next

        Return ExistProfile
    End Function
    '
    'Modification d'une serie PRS
    '

    Private Sub btn_Series_Modify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Series_Modify.Click
        ' Acts on the first selected row; the button is enabled only while a series row is
        ' selected.
        Dim Num_Serie As Integer = grid_Series.SelectedRows(0).Index

        If SerieUsing(grid_Series(1, Num_Serie).Value) Then
            MsgBox(str_SERIESELECTED + " " + str_CANNOTMODIFYLA, MsgBoxStyle.Critical, Text)
        Else
            ' Command "MODIFY;<series key>"; the dialog may return a different key, which replaces
            ' column 1 and is used to read the new description.
            Frm_NewSeriePRS.Tag = "MODIFY;" & grid_Series(1, Num_Serie).Value
            Frm_NewSeriePRS.ShowDialog()
            If Frm_NewSeriePRS.Tag <> "CANCEL" Then

                grid_Series(1, Num_Serie).Value = Frm_NewSeriePRS.Tag
                grid_Series(2, Num_Serie).Value = CataloguePRS(Frm_NewSeriePRS.Tag).Description

            End If
            Frm_NewSeriePRS.Dispose()
        End If
    End Sub
    '
    'Suppression d'une série PRS
    '
    Private Sub btn_Series_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Series_Remove.Click
        ' Same use check as modify: a series used in the building cannot be removed.
        Dim Num_Serie As Integer = grid_Series.SelectedRows(0).Index

        If SerieUsing(grid_Series(1, Num_Serie).Value) Then
            MsgBox(str_SERIESELECTED + " " + str_CANNOTREMOVELA, MsgBoxStyle.Critical, Text)
        Else
            Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_RemoveSerie
            Frm_MsgBoxYesNo.Icon = Icon
            Frm_MsgBoxYesNo.Text = Text

            If Frm_MsgBoxYesNo.ShowDialog() = DialogResult.Yes Then
                ' The catalogue entry is removed before the row, so the selection events raised by
                ' the row removal see a catalogue without that series.
                CataloguePRS.Remove(grid_Series(1, Num_Serie).Value)
                grid_Series.Rows.RemoveAt(Num_Serie)

                ' Reselects the row now at the same index, or the last row when the removed one
                ' was last; with three rows and index 2 removed, index 1 gets selected. An emptied
                ' grid gives -1 and nothing is selected.
                If grid_Series.RowCount - 1 < Num_Serie Then
                    Num_Serie = grid_Series.RowCount - 1
                End If
                If Num_Serie > -1 Then
                    grid_Series.Rows(Num_Serie).Selected = True
                End If
            End If
            Frm_MsgBoxYesNo.Dispose()
        End If
    End Sub
    '
    'Suppression de toutes les séries PRS 
    '
    Private Sub btn_Series_RemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Series_RemoveAll.Click
        Dim Num_Serie As Integer
        Dim NoRemove As Boolean
        Dim SerieNames As String
        Dim SerieNoRemoveList As List(Of String)
        Dim myKVP As KeyValuePair(Of String, SeriePRS)

        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_RemoveAllSeries
        Frm_MsgBoxYesNo.Icon = Icon
        Frm_MsgBoxYesNo.Text = Text

        If Frm_MsgBoxYesNo.ShowDialog() = DialogResult.Yes Then
            SerieNames = String.Empty
            ' Removable keys are gathered and deleted after the loop, because removing from a
            ' dictionary while it is being enumerated throws.
            SerieNoRemoveList = New List(Of String)
            NoRemove = False

            ' Each series removed has its grid row found by key, since the grid order can differ
            ' from the dictionary order once series have been removed and added.
            Num_Serie = 0
            For Each myKVP In CataloguePRS
                Num_Serie += 1

                If SerieUsing(myKVP.Key) Then
                    ' Keys of used series are joined with ";", for example "S1;S3", and listed in
                    ' a single message.
                    If SerieNames <> String.Empty Then SerieNames += ";"
                    SerieNames += myKVP.Key
                    NoRemove = True
                Else
                    SerieNoRemoveList.Add(myKVP.Key)
                    RemoveRowByKey(grid_Series, 1, myKVP.Key)
                    Num_Serie -= 1
                End If
            Next

            If NoRemove Then
                MsgBox(str_SERIESSELECTED + " " + str_CANNOTREMOVE + " : " + SerieNames, MsgBoxStyle.Critical, Text)
            End If

            ' Series removals happen here, after the enumeration of CataloguePRS has finished.
            For Num_Serie = 0 To SerieNoRemoveList.Count - 1
                CataloguePRS.Remove(SerieNoRemoveList(Num_Serie))
            Next
        End If
        Frm_MsgBoxYesNo.Dispose()
    End Sub
    '
    'Remplissage du grid_profils quand la sélection de grid_series change
    '
    Private Sub grid_Series_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Series.SelectionChanged

        ' Refills the profile grid for the newly selected series, or empties it when none is
        ' selected.
        Fill_grid_Profiles()

        btn_Series_Modify.Enabled = grid_Series.SelectedRows.Count > 0
        btn_Series_Remove.Enabled = grid_Series.SelectedRows.Count > 0

        btn_Profiles_Add.Enabled = grid_Series.SelectedRows.Count > 0

        If grid_Profiles.SelectedRows.Count > 0 Then
            ' Shows the first profile row of the selected series in the property grid and drawing.
            MySection = New cls_Section(CataloguePRS(grid_Series(1, grid_Series.SelectedRows(0).Index).Value).PRS(grid_Profiles(0, grid_Profiles.Rows(0).Index).Value))
        Else
            MySection = Nothing
        End If
        FillProperties()

    End Sub
    '
    'LA taille du datagrid varie suivant le nombre de lignes
    '
    Private Sub Update_grid_Series_Size()
        ' Height fits the rows up to the number that fit above the Add button with an 11-pixel
        ' margin; if 5 rows fit and there are 8, the grid is 5 rows tall plus the header and 2
        ' pixels, and scrolls for the rest.
        grid_Series.Height = Math.Min(grid_Series.RowCount, _
                             Math.Floor((btn_Series_Add.Location.Y - grid_Series.Location.Y - grid_Series.ColumnHeadersHeight - 11) / Constants.ROWHEIGH)) _
                             * Constants.ROWHEIGH + _
                             grid_Series.ColumnHeadersHeight + 2
    End Sub
    '
    'Ajout d'une ligne : changement de taille + bouton RemoveAll enable
    '
    Private Sub grid_Series_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Series.RowsAdded
        ' Any added row makes Remove all usable; the height follows the new row count.
        btn_Series_RemoveAll.Enabled = True
        Update_grid_Series_Size()
    End Sub
    '
    'Suprression d'une ligne : changement de taille + bouton RemoveAll enable
    '
    Private Sub grid_Series_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Series.RowsRemoved
        ' Remove all is enabled only while rows remain.
        btn_Series_RemoveAll.Enabled = grid_Series.RowCount > 0
        Update_grid_Series_Size()
    End Sub
    '
    'La taille du datagrid varie suivant le nombre de lignes
    '
    Private Sub Update_grid_Profiles_Size()
        ' Same sizing rule as the series grid, bounded by the profile Add button.
        grid_Profiles.Height = Math.Min(grid_Profiles.RowCount, _
                                        Math.Floor((btn_Profiles_Add.Location.Y - grid_Profiles.Location.Y - grid_Profiles.ColumnHeadersHeight - 11) / Constants.ROWHEIGH)) _
                                        * Constants.ROWHEIGH + _
                                        grid_Profiles.ColumnHeadersHeight + 2
    End Sub
    '
    'Remplissage du grid_Profiles
    '
    Private Sub Fill_grid_Profiles()
        Dim i As Integer
        Dim myKVP As KeyValuePair(Of String, cls_Section)
        Dim CATPRS As SeriePRS

        ' The title is rebuilt on every call, for example "PRS profiles (Serie S1)" when S1 is
        ' selected, or just "PRS profiles" with no selection.
        grp_Profiles.Text = str_Profiles
        If grid_Series.SelectedRows.Count > 0 Then
            grp_Profiles.Text &= " (" + str_Serie + " " & grid_Series(1, grid_Series.SelectedRows(0).Index).Value & ")"
        End If

        grid_Profiles.Rows.Clear()

        If grid_Series.SelectedRows.Count > 0 Then
            ' A selected row with no key in column 1 leaves the profile grid empty rather than
            ' looking up a missing series.
            If Not grid_Series(1, grid_Series.SelectedRows(0).Index).Value Is Nothing Then
                i = 0
                CATPRS = CataloguePRS(grid_Series(1, grid_Series.SelectedRows(0).Index).Value)

                For Each myKVP In CATPRS.PRS

                    grid_Profiles.Rows.Add()
                    i += 1
                    grid_Profiles.Rows(i - 1).Height = 21

                    grid_Profiles(0, i - 1).Value = myKVP.Key
                    ' Dimensions are shown with one decimal, so 0.3 becomes "300.0".
                    grid_Profiles(1, i - 1).Value = Format(myKVP.Value.H * 1000, "0.0") 'm -> mm
                    grid_Profiles(2, i - 1).Value = Format(myKVP.Value.Bf * 1000, "0.0") 'm -> mm
                    grid_Profiles(3, i - 1).Value = Format(myKVP.Value.Tf * 1000, "0.0") 'm -> mm
                    grid_Profiles(4, i - 1).Value = Format(myKVP.Value.Tw * 1000, "0.0") 'm -> mm
                    grid_Profiles(5, i - 1).Value = Format(myKVP.Value.Rc * 1000, "0.0") 'm -> mm

                Next
            End If
        End If
    End Sub
    '
    'Ajout d'une ligne : taille + bouton RemoveAll enable
    '
    Private Sub grid_Profiles_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Profiles.RowsAdded
        btn_Profiles_RemoveAll.Enabled = True
        Update_grid_Profiles_Size()
    End Sub
    '
    'Suppression d'une ligne : taille + bouton RemoveAll enable
    '
    Private Sub grid_Profiles_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Profiles.RowsRemoved
        btn_Profiles_RemoveAll.Enabled = grid_Profiles.RowCount > 0
        Update_grid_Profiles_Size()
    End Sub
    '
    'Sélection dans le grid_Profiles
    '
    Private Sub grid_Profiles_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Profiles.SelectionChanged
        ' Modify needs exactly one selected profile; Remove allows one or more but acts on the
        ' first selected row only.
        btn_Profiles_Modify.Enabled = grid_Profiles.SelectedRows.Count = 1
        btn_Profiles_Remove.Enabled = grid_Profiles.SelectedRows.Count > 0

        ' A row whose name cell is still empty is treated like no selection.
        If grid_Profiles.SelectedRows.Count > 0 AndAlso Not grid_Profiles(0, grid_Profiles.SelectedRows(0).Index).Value Is Nothing Then
            MySection = New cls_Section(CataloguePRS(grid_Series(1, grid_Series.SelectedRows(0).Index).Value).PRS(grid_Profiles(0, grid_Profiles.SelectedRows(0).Index).Value))
        Else
            MySection = Nothing
        End If
        FillProperties()
    End Sub
    '
    'Ajout de profils
    '
    Private Sub btn_Profiles_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Profiles_Add.Click
        ' Holds the series key from column 1, which the profile dialog receives after "ADD;".
        Dim Num_Serie As String = grid_Series(1, grid_Series.SelectedRows(0).Index).Value
        Dim i As Integer

        Frm_NewProfilePRS.Tag = "ADD;" + Num_Serie
        Frm_NewProfilePRS.ShowDialog()

        ' On success the Tag holds the new profile key, which is read back from the selected
        ' series in CataloguePRS to fill the row.
        If Frm_NewProfilePRS.Tag <> "CANCEL" Then

            grid_Profiles.Rows.Add()
            i = grid_Profiles.RowCount
            grid_Profiles.Rows(i - 1).Height = 21

            grid_Profiles(0, i - 1).Value = Frm_NewProfilePRS.Tag
            grid_Profiles(1, i - 1).Value = Format(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag).H * 1000, "0.0") 'm -> mm
            grid_Profiles(2, i - 1).Value = Format(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag).Bf * 1000, "0.0") 'm -> mm
            grid_Profiles(3, i - 1).Value = Format(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag).Tf * 1000, "0.0") 'm -> mm
            grid_Profiles(4, i - 1).Value = Format(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag).Tw * 1000, "0.0") 'm -> mm
            grid_Profiles(5, i - 1).Value = Format(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag).Rc * 1000, "0.0") 'm -> mm

            ' The new last row becomes the only selected one.
            For j As Integer = 0 To grid_Profiles.RowCount - 2
                grid_Profiles.Rows(j).Selected = False
            Next

            grid_Profiles.Rows(i - 1).Selected = True

            ' The new profile is shown right away instead of waiting for the selection event.
            MySection = New cls_Section(CataloguePRS(Num_Serie).PRS(Frm_NewProfilePRS.Tag))

            pic_Section.Invalidate()
            FillProperties()

        End If
        Frm_NewProfilePRS.Dispose()
    End Sub
    '
    'Motification d'un profil
    '
    Private Sub btn_Profiles_Modify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Profiles_Modify.Click
        ' Series key and profile name are read before the dialog opens, because the dialog may
        ' rename the profile.
        Dim Num_Serie As Integer = grid_Series.SelectedRows(0).Index
        Dim NomSerie As String = grid_Series(1, Num_Serie).Value
        Dim NomProfil As String = grid_Profiles(0, grid_Profiles.SelectedRows(0).Index).Value
        Dim Num_Profil As Integer = grid_Profiles.SelectedRows(0).Index

        If ProfileUsing(NomSerie, NomProfil) Then
            MsgBox(str_PROFILESELECTED + " " + str_CANNOTMODIFYLE, MsgBoxStyle.Critical, Text)
        Else
            ' Command "MODIFY;<series>;<profile>"; the returned Tag is the profile key after
            ' editing and replaces the row's name.
            Frm_NewProfilePRS.Tag = "MODIFY;" + NomSerie + ";" + NomProfil
            Frm_NewProfilePRS.ShowDialog()

            If Frm_NewProfilePRS.Tag <> "CANCEL" Then

                grid_Profiles(0, Num_Profil).Value = Frm_NewProfilePRS.Tag
                grid_Profiles(1, Num_Profil).Value = Format(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag).H * 1000, "0.0") 'm -> mm
                grid_Profiles(2, Num_Profil).Value = Format(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag).Bf * 1000, "0.0") 'm -> mm
                grid_Profiles(3, Num_Profil).Value = Format(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag).Tf * 1000, "0.0") 'm -> mm
                grid_Profiles(4, Num_Profil).Value = Format(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag).Tw * 1000, "0.0") 'm -> mm
                grid_Profiles(5, Num_Profil).Value = Format(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag).Rc * 1000, "0.0") 'm -> mm

                MySection = New cls_Section(CataloguePRS(NomSerie).PRS(Frm_NewProfilePRS.Tag))

                pic_Section.Invalidate()
                FillProperties()
            End If
            Frm_NewProfilePRS.Dispose()
        End If
    End Sub
    '
    'Suppression d'un profil
    '
    Private Sub btn_Profiles_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Profiles_Remove.Click
        Dim NomSerie, NomProfil As String
        Dim Num_Profil As Integer

        ' The profile to remove is the first selected row of the profile grid.
        NomSerie = grid_Series(1, grid_Series.SelectedRows(0).Index).Value
        Num_Profil = grid_Profiles.SelectedRows(0).Index
        NomProfil = grid_Profiles(0, Num_Profil).Value

        If ProfileUsing(NomSerie, NomProfil) Then
            MsgBox(str_PROFILESELECTED + " " + str_CANNOTREMOVELE, MsgBoxStyle.Critical, Text)
        Else
            Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_RemoveProfile
            Frm_MsgBoxYesNo.Icon = Icon
            Frm_MsgBoxYesNo.Text = Text

            If Frm_MsgBoxYesNo.ShowDialog() = DialogResult.Yes Then

                ' The section leaves the catalogue before its row leaves the grid, so the
                ' selection events that follow no longer find it.
                CataloguePRS(NomSerie).PRS.Remove(NomProfil)
                grid_Profiles.Rows.RemoveAt(Num_Profil)

                ' Same reselection rule as for series: keep the index, or fall back to the last
                ' row, or select nothing when empty.
                If grid_Profiles.RowCount - 1 < Num_Profil Then
                    Num_Profil = grid_Profiles.RowCount - 1
                End If
                If Num_Profil > -1 Then
                    grid_Profiles.Rows(Num_Profil).Selected = True
                End If
            End If
            Frm_MsgBoxYesNo.Dispose()
        End If
    End Sub
    '
    'Suppression de tous les profils 
    '
    Private Sub btn_Profiles_RemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Profiles_RemoveAll.Click
        Dim NomSerie As String
        Dim Num_Profil As Integer

        Dim NoRemove As Boolean
        Dim ProfilesNames As String
        Dim ProfileNoRemoveList As List(Of String)
        Dim myKVP As KeyValuePair(Of String, cls_Section)

        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_RemoveAllProfiles
        Frm_MsgBoxYesNo.Icon = Icon
        Frm_MsgBoxYesNo.Text = Text

        If Frm_MsgBoxYesNo.ShowDialog() = DialogResult.Yes Then
            ProfilesNames = String.Empty
            ProfileNoRemoveList = New List(Of String)
            NoRemove = False

            ' Only the profiles of the selected series are cleared.
            NomSerie = grid_Series(1, grid_Series.SelectedRows(0).Index).Value
            ' As in btn_Series_RemoveAll, each profile removed has its grid row found by key.
            Num_Profil = 0
            For Each myKVP In CataloguePRS(NomSerie).PRS
                Num_Profil += 1

                If ProfileUsing(NomSerie, myKVP.Key) Then
                    NoRemove = True
                    ' Names of used profiles are concatenated as "P1; P2; ", each followed by ";
                    ' ".
                    ProfilesNames += myKVP.Key + "; "
                Else
                    ProfileNoRemoveList.Add(myKVP.Key)
                    RemoveRowByKey(grid_Profiles, 0, myKVP.Key)
                    Num_Profil -= 1
                End If
            Next

            If NoRemove Then
                MsgBox(str_PROFILESSELECTED + " " + str_CANNOTREMOVE + " : " + ProfilesNames, MsgBoxStyle.Critical, Text)
            End If

            ' Profiles are deleted from the dictionary only after its enumeration ends.
            For Num_Profil = 0 To ProfileNoRemoveList.Count - 1
                CataloguePRS(NomSerie).PRS.Remove(ProfileNoRemoveList(Num_Profil))
            Next
        End If
        Frm_MsgBoxYesNo.Dispose()
    End Sub
    '
    'Remplissage des propriétés du profil
    '
    Private Sub FillProperties()
        Dim i, j As Integer

        ' The grids' selection events raised while the form is disposed find nothing to show.
        If Disposing Then Exit Sub
        ' The grid is rebuilt with one labelled row per entry of tabProperties, even when there is
        ' no section to show.
        grid_Properties.Rows.Clear()
        For i = 0 To tabProperties.GetUpperBound(0)
            grid_Properties.Rows.Add()
            grid_Properties.Rows(i).Height = Constants.ROWHEIGH
            grid_Properties.Item(0, i).Value = tabProperties(i)
        Next

        If Not MySection Is Nothing Then
            For j = 0 To tabProperties.GetUpperBound(0)
                Select Case j
                    ' Row 0 multiplies A by 7850 and applies no unit factor, unlike the other
                    ' rows.
                    Case 0 : grid_Properties.Item(1, j).Value = Format(MySection.A * 7850, "0.00")
                    ' Each other row divides by kUnitLongueur(1) raised to the exponent in its
                    ' label: 2 for areas, 3 for section moduli, 4 for second moments and It, 6 for
                    ' Iw.
                    Case 1 : grid_Properties.Item(1, j).Value = Format(MySection.A / kUnitLongueur(1) ^ 2.0, "0.00")
                    Case 2 : grid_Properties.Item(1, j).Value = Format(MySection.Avy / kUnitLongueur(1) ^ 2.0, "0.00")
                    ' Avz also needs the building's Eta parameter, so its value follows the
                    ' current MyBatiment settings.
                    Case 3 : grid_Properties.Item(1, j).Value = Format(MySection.Avz(MyBatiment.Parameters.Eta) / kUnitLongueur(1) ^ 2.0, "0.00")
                    Case 4 : grid_Properties.Item(1, j).Value = Format(MySection.Iyy / kUnitLongueur(1) ^ 4.0, "0.00")
                    Case 5 : grid_Properties.Item(1, j).Value = Format(MySection.Izz / kUnitLongueur(1) ^ 4.0, "0.00")
                    Case 6 : grid_Properties.Item(1, j).Value = Format(MySection.Wely / kUnitLongueur(1) ^ 3.0, "0.00")
                    Case 7 : grid_Properties.Item(1, j).Value = Format(MySection.Welz / kUnitLongueur(1) ^ 3.0, "0.00")
                    Case 8 : grid_Properties.Item(1, j).Value = Format(MySection.Wply / kUnitLongueur(1) ^ 3.0, "0.00")
                    Case 9 : grid_Properties.Item(1, j).Value = Format(MySection.Wplz / kUnitLongueur(1) ^ 3.0, "0.00")
                    Case 10 : grid_Properties.Item(1, j).Value = Format(MySection.It / kUnitLongueur(1) ^ 4.0, "0.00")
                    Case 11 : grid_Properties.Item(1, j).Value = Format(MySection.Iw / kUnitLongueur(1) ^ 6.0, "0.00")
                End Select
            Next

            pic_Section.Visible = True
            pic_Section.Invalidate()
        Else
            pic_Section.Visible = False
        End If

        ' Exactly one of the drawing and the "not available" label is visible at a time.
        lbl_NotAvailable.Visible = Not pic_Section.Visible
        ' Same sizing rule as the other grids, bounded by the top of pic_Section.
        grid_Properties.Height = Math.Min(grid_Properties.RowCount, _
                                          Math.Floor((pic_Section.Location.Y - grid_Properties.Location.Y - grid_Properties.ColumnHeadersHeight - 11) / Constants.ROWHEIGH)) _
                                          * Constants.ROWHEIGH + _
                                          grid_Properties.ColumnHeadersHeight + 2

    End Sub
    '
    'retour à l'état initial catalogue PRS
    'sauvegarde de MyCataloguePRS dans CataloguePRS
    '
    Private Sub NoModify()
        Dim MySeriePRS As SeriePRS
        Dim myKVP As KeyValuePair(Of String, SeriePRS)
        Dim myKVP_Section As KeyValuePair(Of String, cls_Section)

        CataloguePRS.Clear()

        For Each myKVP In MyCataloguePRS
            MySeriePRS.Description = myKVP.Value.Description
            MySeriePRS.PRS = New Dictionary(Of String, cls_Section)
            For Each myKVP_Section In myKVP.Value.PRS
                MySeriePRS.PRS.Add(myKVP_Section.Key, New cls_Section(myKVP_Section.Value))
            Next

            CataloguePRS.Add(myKVP.Key, MySeriePRS)
        Next
    End Sub
    '
    'Si toutes les données sont opérationnelles, le catalogue est sauvegardé 
    '
    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Dim SerieVide As String
        Dim NoEgale, PRSVide As Boolean

        PRSVide = False
        SerieVide = String.Empty

        ' Only the first empty series found is removed on each click, and its row is dropped from
        ' the grid.
        For Each myKVP As KeyValuePair(Of String, SeriePRS) In CataloguePRS
            If myKVP.Value.PRS.Count = 0 Then
                SerieVide = myKVP.Key
                PRSVide = True
                Exit For
            End If
        Next
        If PRSVide Then
            MsgBox(str_NoProfile + " " + SerieVide + "." + str_Delete, MsgBoxStyle.Critical, Text)
            CataloguePRS.Remove(SerieVide)
            RemoveRowByKey(grid_Series, 1, SerieVide)
        End If

        'test si l'utilisateur a fait une/des modifications
        NoEgale = CataloguePRS.Count <> MyCataloguePRS.Count

        If Not NoEgale Then
            For Each myKVP As KeyValuePair(Of String, SeriePRS) In CataloguePRS
                If MyCataloguePRS.ContainsKey(myKVP.Key) Then
                    If myKVP.Value.Description = MyCataloguePRS(myKVP.Key).Description Then
                        ' With equal counts and each current profile key found in the snapshot,
                        ' both sides hold the same set of keys.
                        If myKVP.Value.PRS.Count = MyCataloguePRS(myKVP.Key).PRS.Count Then
                            For Each myKVP_S As KeyValuePair(Of String, cls_Section) In myKVP.Value.PRS
                                If MyCataloguePRS(myKVP.Key).PRS.ContainsKey(myKVP_S.Key) Then
                                    If Not MyCataloguePRS(myKVP.Key).PRS.ContainsKey(myKVP_S.Key) Then
                                        NoEgale = True
                                        Exit For
                                    ElseIf myKVP_S.Value.IsTheSameSectionGeometry(MyCataloguePRS(myKVP.Key).PRS(myKVP_S.Key)) Then
                                        Continue For
                                    Else
                                        NoEgale = True
                                        Exit For
                                    End If
                                Else
                                    NoEgale = True
                                    Exit For
                                End If
                            Next
                            If Not NoEgale Then
                                Continue For
                            Else
                                Exit For
                            End If
                        Else
                            NoEgale = True
                            Exit For
                        End If
                    Else
                        NoEgale = True
                        Exit For
                    End If
                Else
                    NoEgale = True
                    Exit For
                End If
            Next
            'NoEgale est True s'il y a eu une différence entre MyCataloguePRS et CataloguePRS
        End If

        If NoEgale Then
            Frm_MsgBoxYesNoCancel.lbl_MsgBox_Question.Text = str_MSGSAVE
            Frm_MsgBoxYesNoCancel.Text = Text
            Frm_MsgBoxYesNoCancel.Icon = Icon

            ' Yes writes the catalogue and closes; No restores the snapshot and closes; any other
            ' answer leaves the dialog open with the edits in place.
            Select Case Frm_MsgBoxYesNoCancel.ShowDialog()
                Case Windows.Forms.DialogResult.Yes
                    Write_PRSCatalogue()
                    Me.Close()
                Case Windows.Forms.DialogResult.No
                    NoModify()
                    Me.Close()
            End Select
            Frm_MsgBoxYesNoCancel.Dispose()
        Else
            Me.Close()
        End If
    End Sub
    '
    'retour à l'état initial catalogue PRS
    '
    Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Restores CataloguePRS from the snapshot, so every change made in the dialog is
        ' discarded.
        NoModify()
        Me.Close()
    End Sub
    '
    'Dessin de la section sur le PictureBox
    '
    Private Sub img_Profile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Section.Paint
        ' Draws MySection over the whole picture box; FillProperties hides the box whenever
        ' MySection is Nothing.
        DrawSection(MySection, e.Graphics, 0, 0, pic_Section.Width, pic_Section.Height)

    End Sub

End Class
