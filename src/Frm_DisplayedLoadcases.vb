''' <summary>
''' Lets the user choose which load cases of the current frame show their results. On load, the
''' frame's load cases are generated once if needed, the frame is copied into MyPortique, labels are
''' translated, and the grid is filled from that copy. Check-box clicks and the Select all and
''' Deselect all buttons change only the copy. OK writes back the display flags that differ and
''' marks the building and frame as modified, while Cancel just closes. The globals MyBatiment and
''' iPortiqueEnCours must point to a valid frame before the form is created.
''' </summary>
Public Class Frm_DisplayedLoadCases

#Region "Internal declarations"
    ' Ce Portique va servir de travail sur les cas de charges avant validation
    ' Les modifications ne sont recopiées dans le portique d'origine que sur OK
    Dim MyPortique As Cls_Portique

    ''' <summary>
    ''' Maximum number of rows the grid is sized for; with more rows, the grid height stops growing.
    ''' </summary>
    Const NBMAXLINES As Int16 = 25
    Dim str_PermanentLoads As String = "Permanent loads"
    Dim str_Wind As String = "Wind on"
    ''' <summary>
    ''' Built when the form is constructed from MyBatiment, which must already be set. A wind
    ''' description's leading number indexes this array: with nbPortiques = 5 the second entry is
    ''' "Gable " &amp; NomPortique(4), and with nbTravees = 4 the last is "Longpan 5".
    ''' </summary>
    Dim str_Orientation() As String = { _
        "Gable A", _
        "Gable " & NomPortique(MyBatiment.nbPortiques - 1), _
        "Longpan 1", _
        "Longpan " & (MyBatiment.nbTravees + 1)}
    ''' <summary>
    ''' Index 0 labels snow without drift and index 1 snow with drift; both snow and accidental snow
    ''' cases use it.
    ''' </summary>
    Dim str_Neige() As String = { _
        "Snow without drift", _
        "Snow with drift"}
    Dim str_Accidental As String = "Accidental"
    Dim str_Case As String = "Case"
    Dim str_Seisme As String = "Earthquake"

#End Region

#Region "Load cases initialization"
    ''' <summary>
    ''' Crée les différentes charges pour le portique en cours s'il n'existe pas encore.
    ''' Les charges sont crées avec du vent dans toutes les directions.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TransfertData()
        ' Must run before the grid is filled, since Remplir_grid_LoadCases reads only MyPortique.
        With MyBatiment
            ' The flag is set before the wind, snow, accidental snow and earthquake initializers
            ' run, so reopening the form for the same frame does not generate the cases again.
            If .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = False Then
                .Portiques(iPortiqueEnCours).Initialise_CasCharges()
                .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = True
                .Initialise_CasChargesVent(iPortiqueEnCours)
                .Initialise_CasChargesNeige(iPortiqueEnCours)
                .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                .Initialise_CasChargesSeisme(iPortiqueEnCours)
            End If
        End With

        ' Copie du portique pour travailler
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)
    End Sub

    Private Sub GestionLangue()
        Dim FormDict As New Dictionary(Of String, String)
        ' Reads the "#FRMLOADCASES" block of the language file into FormDict as key and text
        ' pairs.
        Dim MyConstrucM2D3D As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMLOADCASES")

        MyConstrucM2D3D.CreationBloc(FormDict)
        ' A missing key throws at the first absent item, so labels assigned before it are
        ' translated and the rest keep their English defaults.
        Try
            Text = FormDict.Item("TITLE")
            btn_OK.Text = FormDict.Item("BTNOK")
            btn_Cancel.Text = FormDict.Item("BTNCANCEL")
            btn_SelectAll.Text = FormDict.Item("SELECTALL")
            btn_DeselectAll.Text = FormDict.Item("DESELECTALL")
            grp_LoadCases.Text = FormDict.Item("TITLE")
            col_No.HeaderText = FormDict.Item("NO")
            col_Notation.HeaderText = FormDict.Item("NOTATION")
            col_LoadCase.HeaderText = FormDict.Item("LOADCASE")
            col_Displayed.HeaderText = FormDict.Item("DISPLAYED")

            ' Litérales utilisées pour le vent
            str_PermanentLoads = FormDict.Item("PERMANENTLOADS")
            str_Wind = FormDict.Item("WIND")


            ' Rebuilt with translated words but the same numbering as the field initializers, so
            ' wind orientation indexes still match.
            str_Orientation(0) = FormDict.Item("GABLE") + " A"
            str_Orientation(1) = FormDict.Item("GABLE") + " " + NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = FormDict.Item("LONGPAN") + " 1"
            str_Orientation(3) = FormDict.Item("LONGPAN") + " " + (MyBatiment.nbTravees + 1).ToString

            str_Neige(0) = FormDict.Item("WITHOUTDRIFT")
            str_Neige(1) = FormDict.Item("WITHDRIFT")

            ' Litérales utilisées pour la neige accidentelle
            str_Accidental = FormDict.Item("ACCIDENTAL")

            ' Littérales utilisées pour le séisme
            str_Case = FormDict.Item("CASE")
            str_Seisme = FormDict.Item("EARTHQUAKE")
        Catch MyEx As Exception
            MsgBox("Error in reading Language file (" + FilePORTAL.Langue + ")", MsgBoxStyle.Critical, "Error")
        Finally
            FormDict.Clear()
        End Try
    End Sub

#End Region

#Region "Form events"

    ''' <summary>
    ''' Order matters: TransfertData creates MyPortique, GestionLangue sets the labels, and only
    ''' then can the grid be filled.
    ''' </summary>
    Private Sub Frm_LoadCases_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        hlp_ElementaryLoadCases.HelpNamespace = FilePORTAL.Help
        TransfertData()        ' Copie des cas de charge du portique dans le dataset utilisé pour afficher le formulaire


        GestionLangue()
        Remplir_grid_LoadCases()

        ' The division gives a Double, which is rounded when assigned, so the form is centred on
        ' the working area.
        Me.Top = (SystemInformation.WorkingArea.Height - Me.Height) / 2
        Me.Left = (SystemInformation.WorkingArea.Width - Me.Width) / 2

    End Sub

    Private Sub Remplir_grid_LoadCases()
        Dim str As String, i As Integer
        Dim iRow As Integer

        ' Vide les résultats du DataGrid
        grid_LoadCases.Rows.Clear()

        ' Retrouve les cas de charge élémentaires
        For i = 0 To MyPortique.CasCharges.Count - 1

            ' Only active cases are listed, and earthquake cases only when the frame reports at
            ' least one.
            If MyPortique.CasCharges(i).lActive = True Then
                If MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.Seisme OrElse MyPortique.nbCasSEISME() > 0 Then
                    grid_LoadCases.Rows.Add()
                    iRow = grid_LoadCases.RowCount - 1
                    grid_LoadCases.Rows(iRow).Height = Mod_Declarations.Constants.ROWHEIGH

                    ' col_No is the visible row number, not the case index. If case 3 is inactive,
                    ' case 4 appears as row 4 while col_CaseNumber keeps 4, so handlers can map a
                    ' row back to CasCharges.
                    grid_LoadCases.Item(col_No.Index, iRow).Value = iRow + 1
                    grid_LoadCases.Item(col_Notation.Index, iRow).Value = MyPortique.CasCharges(i).Notation
                    ' Index 0 always gets the permanent loads label, whatever its type.
                    If i = 0 Then
                        grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_PermanentLoads
                    Else
                        With MyPortique.CasCharges(i)

                            Select Case .Type
                                Case Enu_TypeCasCharges.User
                                    grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = .Description

                                Case Enu_TypeCasCharges.Neige
                                    ' The second character of the notation must be a digit; a
                                    ' value outside 1 to 3 leaves the cell empty. For 2, the
                                    ' "(Case ii)" suffix is added only when
                                    ' NombreCasNeigeAvecAccumulation(True) returns 2.
                                    Select Case CInt(.Notation.Substring(1, 1))
                                        Case 1 : grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Neige(0)
                                        Case 2
                                            If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                                grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Neige(1) + " (" + str_Case + " ii)"
                                            Else
                                                grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Neige(1)
                                            End If
                                        Case 3 : grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Neige(1) + " (" + str_Case + " iii)"
                                    End Select

                                Case Enu_TypeCasCharges.Vent
                                    ' The description must start with an orientation index
                                    ' followed by a comma. For "2, ...", the cell reads the wind
                                    ' label, then str_Orientation(2), then ", ..." copied from the
                                    ' comma on. Without a comma, IndexOf returns -1 and Substring
                                    ' throws.
                                    str = .Description
                                    grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Wind + " " + _
                                    str_Orientation(CInt(str.Substring(0, str.IndexOf(",")))) + str.Substring(str.IndexOf(",")) ' Uniquement la direction

                                Case Enu_TypeCasCharges.NeigeAccidentelle
                                    ' Notation digit 1 picks the without-drift label and any other
                                    ' digit the with-drift label, then "(Accidental)" is appended.
                                    grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Neige(IIf(CInt(.Notation.Substring(1, 1)) = 1, 0, 1)) + " (" + str_Accidental + ")"

                                Case Enu_TypeCasCharges.Seisme
                                    grid_LoadCases.Item(col_LoadCase.Index, iRow).Value = str_Seisme
                            End Select
                        End With
                    End If

                    grid_LoadCases.Item(col_Displayed.Index, iRow).Value = MyPortique.CasCharges(i).lDisplayResults
                    grid_LoadCases.Item(col_CaseNumber.Index, iRow).Value = i
                End If
            End If
        Next i

        ' With 10 rows the grid height is ColumnHeadersHeight + 10 × ROWHEIGH + 2; with 30 rows it
        ' is capped at 25 rows. The group box and form heights then follow the grid.
        If (grid_LoadCases.RowCount <= NBMAXLINES) Then
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + (grid_LoadCases.RowCount * Mod_Declarations.Constants.ROWHEIGH) + 2
        Else
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + (NBMAXLINES * Mod_Declarations.Constants.ROWHEIGH) + 2
        End If
        grp_LoadCases.Height = grid_LoadCases.Top + grid_LoadCases.Height + 14
        Me.Height = grp_LoadCases.Top + grp_LoadCases.Height + btn_OK.Height + 60

    End Sub


    ''' <summary>
    ''' Wired to both the click and double-click events so a double-click is not lost. Each call
    ''' flips the copy's flag rather than reading the cell value, and e.RowIndex &gt;= 0 skips the
    ''' header row.
    ''' </summary>
    Private Sub grid_LoadCases_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_LoadCases.CellContentDoubleClick, grid_LoadCases.CellContentClick
        ' Le double clic doit être compris
        Dim gridIdx As Integer
        If e.ColumnIndex = col_Displayed.Index AndAlso e.RowIndex >= 0 Then
            gridIdx = grid_LoadCases.Item(col_CaseNumber.Index, e.RowIndex).Value
            MyPortique.CasCharges(gridIdx).lDisplayResults = Not MyPortique.CasCharges(gridIdx).lDisplayResults
        End If
    End Sub

    ''' <summary>
    ''' Colours column 0 red on the row of the first selected cell, unless that cell is itself in
    ''' column 0. Every other row is reset to the Control colour.
    ''' </summary>
    Private Sub grid_LoadCases_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_LoadCases.SelectionChanged
        Dim i As Integer
        For i = 0 To grid_LoadCases.RowCount - 1
            If grid_LoadCases.SelectedCells.Count > 0 AndAlso i = grid_LoadCases.SelectedCells(0).RowIndex Then
                If grid_LoadCases.SelectedCells(0).ColumnIndex > 0 Then ' On ne marque pas les lignes
                    grid_LoadCases.Item(0, i).Style.BackColor = Color.Red
                End If
            Else
                grid_LoadCases.Item(0, i).Style.BackColor = SystemColors.Control
            End If
        Next
    End Sub

    Private Sub Frm_LoadCases_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the working copy; after Cancel, none of its changes have reached MyBatiment.
        MyPortique = Nothing
    End Sub

#End Region

#Region "Buttons events"
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Dim lChangement As Boolean = False
        Dim i As Integer

        ' Cette procédure recopie les modifications éventuelles de charges dans le dataset d'origine et, par suite, dans le portique en cours
        For i = 0 To MyPortique.CasCharges.Count - 1
            ' Indexes match because the copy was made from this same frame; only flags that differ
            ' are written back.
            If MyPortique.CasCharges(i).lDisplayResults <> MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults Then
                MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults = MyPortique.CasCharges(i).lDisplayResults
                lChangement = True
            End If
        Next

        ' Si OK à été cliqué et qu'il n'y a pas eu de modification, c'est que l'utilisateur veut quitter sans afficher
        If lChangement Then
            MyBatiment.IsModified = True
            MyBatiment.Portiques(iPortiqueEnCours).lModified = True
        End If
        ' Setting DialogResult closes a modal form.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Closes without writing back, so all toggles in the copy are discarded.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Updates both the cell and the copy's flag so the two stay in step; only listed rows (active
    ''' cases) are affected.
    ''' </summary>
    Private Sub btn_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAll.Click
        Dim icc As Integer     ' icc = identifiant du cas de charges
        Dim i As Integer
        For i = 0 To grid_LoadCases.RowCount - 1
            grid_LoadCases.Item(col_Displayed.Index, i).Value = True
            icc = grid_LoadCases.Item(col_CaseNumber.Index, i).Value
            MyPortique.CasCharges(icc).lDisplayResults = True
        Next
    End Sub

    ''' <summary>
    ''' Same as Select all, but clears the cells and flags.
    ''' </summary>
    Private Sub btn_DeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeselectAll.Click
        Dim icc As Integer     ' icc = identifiant du cas de charges
        Dim i As Integer
        For i = 0 To grid_LoadCases.RowCount - 1
            grid_LoadCases.Item(col_Displayed.Index, i).Value = False
            icc = grid_LoadCases.Item(col_CaseNumber.Index, i).Value
            MyPortique.CasCharges(icc).lDisplayResults = False
        Next

    End Sub
#End Region

End Class
