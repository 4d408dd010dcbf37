''' <summary>
''' Lets the user edit which load cases of the current portal frame may be combined, shown as a
''' square grid of check boxes with one row and one column per active load case. On load, a working
''' Cls_Portique is built from MyBatiment.Portiques(iPortiqueEnCours) and labels are read from the
''' language file. The fixed columns and rows are filled before the check box columns are added, and
''' the grid and form are sized once at the end. Each click toggles an entry of the working
''' CompatibleCases matrix together with its mirrored entry. OK writes back the active pairs that
''' differ and rebuilds the building's portal when anything changed, and closing the form drops the
''' working copy.
''' </summary>
Public Class Frm_Compatibility

    ''' <summary>
    ''' Working portal edited by the grid: created in TransfertData on load, read back in
    ''' btn_OK_Click and set to Nothing in FormClosed.
    ''' </summary>
    Private MyPortique As Cls_Portique

    Private Const str_LC As String = "col_LC_"
    ''' <summary>
    ''' Most rows shown before the grid stops growing; Update_Size_grid_LoadCases uses the same
    ''' limit through the literal 25.
    ''' </summary>
    Private Const NBMAXLINES As Short = 25
    Private Const NBMAXCOLUMNS As Short = 8
    Private Const CWITH As Short = 60


#Region "Underlined objects to the language file"
    '
    ' Langue fichier
    '***************
    '
    Private str_PermanentLoads As String = "Permanent loads"
    Private str_Wind As String = "Wind on"
    ''' <summary>
    ''' Indexed by the number before the comma in a wind case description. Entries 0 and 1 are the
    ''' two gables, the second named after the last portal; entries 2 and 3 are the two long sides,
    ''' the second numbered nbTravees + 1. Built from MyBatiment when the form is created, then
    ''' relabelled in GestionLangue.
    ''' </summary>
    Private str_Orientation() As String = {"Gable A", "Gable " & NomPortique(MyBatiment.nbPortiques - 1), _
                                           "Longpan 1", "Longpan " & CStr(MyBatiment.nbTravees + 1)}
    ''' <summary>
    ''' Index 0 serves snow cases numbered 1, and indexes 1 and 2 serve cases 2 and 3; GestionLangue
    ''' gives both drift entries the same text.
    ''' </summary>
    Private str_Neige() As String = {"Snow without drift", "Snow with drift", "Snow with drift"}
    Private str_Accidental As String = "Accidental"
    Private str_Case As String = "Case"
    Private str_Seisme As String = "Earthquake"
    '
    '
#End Region

#Region "Private procedures and functions"
    Private Sub TransfertData()

        ' The grid edits this object rather than the building's portal, so changes reach the
        ' building only through btn_OK_Click, which compares the two.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

    End Sub


    Private Sub GestionLangue()

        Dim Dico As New System.Collections.Generic.Dictionary(Of String, String)
        ' Only the #FRMLOADCASES block of the language file is loaded into Dico.
        Dim MyFileLines As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMLOADCASES")

        MyFileLines.CreationBloc(Dico)
        ' A missing key throws at its lookup and a single error message is shown. Labels read
        ' before it keep their translation, and the rest keep the English defaults from the field
        ' declarations.
        Try
            Me.Text = SupprimerSymbolAnd(Dico("COMPATIBILITY"))
            btn_OK.Text = Dico("BTNOK")
            btn_Cancel.Text = Dico("BTNCANCEL")

            grp_LoadCases.Text = Dico("TITLE")
            col_No.HeaderText = Dico("NO")
            col_Notation.HeaderText = Dico("NOTATION")
            col_LoadCase.HeaderText = Dico("LOADCASE")
            str_PermanentLoads = Dico("PERMANENTLOADS")
            str_Wind = Dico("WIND")
            str_Orientation(0) = Dico("GABLE") & " A"
            str_Orientation(1) = Dico("GABLE") & " " & _
                NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = Dico("LONGPAN") & " 1"
            str_Orientation(3) = Dico("LONGPAN") & " " & _
                CStr(MyBatiment.nbTravees + 1)
            str_Neige(0) = Dico("WITHOUTDRIFT")
            str_Neige(1) = Dico("WITHDRIFT")
            str_Neige(2) = Dico("WITHDRIFT")
            str_Accidental = Dico("ACCIDENTAL")
            str_Case = Dico("CASE")
            str_Seisme = Dico("EARTHQUAKE")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            Dico.Clear()
        End Try

    End Sub

#End Region

#Region "Form"


    ''' <summary>
    ''' True while the grid is being filled, so the RowsAdded and ColumnAdded handlers skip resizing
    ''' for each single row and column; the load handler sizes the grid once afterwards.
    ''' </summary>
    Private lBuild As Boolean = False

    Private Sub Frm_Compatibility_Load(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles MyBase.Load

        lBuild = True

        hlp_Compatibility.HelpNamespace = FilePORTAL.Help

        TransfertData()

        GestionLangue()

        ' Rows must exist before the check box columns, because Remplir_LoadCase writes into
        ' existing cells by row index.
        Remplir_grid_LoadCases_Fixe()
        Remplir_grid_LoadCases()

        lBuild = False

        Update_Size_grid_LoadCases(grid_LoadCases.ColumnCount, grid_LoadCases.RowCount)

        ' The fill and resize changed the form size, so the form is centred again on the working area.
        Me.Top = CInt((SystemInformation.WorkingArea.Height - Me.Height) / 2)
        Me.Left = CInt((SystemInformation.WorkingArea.Width - Me.Width) / 2)

    End Sub

    ''' <summary>
    ''' Adds the check box column for load case I, indexed in CasCharges, and fills it from top to
    ''' bottom: the cell on the row of active case J shows CasCharges(I).CompatibleCases(J).
    ''' </summary>
    Private Sub Remplir_LoadCase(ByVal I As Integer)

        Dim K As Integer
        Dim J As Integer
        Dim C As DataGridViewCell

        grid_LoadCases.Columns.Add(New DataGridViewCheckBoxColumn())

        With grid_LoadCases.Columns(grid_LoadCases.ColumnCount - 1)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .HeaderText = MyPortique.CasCharges.Item(I).Notation
            .Width = 60
            .ReadOnly = False
            .DefaultCellStyle.BackColor = SystemColors.Window
            If .ReadOnly Then
                .DefaultCellStyle.BackColor = SystemColors.Control
            Else
                .DefaultCellStyle.BackColor = SystemColors.Window
            End If
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Resizable = DataGridViewTriState.NotSet
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .FillWeight = 1
        End With

        ' K counts active cases only, so it is the row index of case J, matching the order in
        ' which Remplir_grid_LoadCases_Fixe added rows.
        K = -1
        For J = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(J).lActive Then
                K += 1

                C = grid_LoadCases.Item(grid_LoadCases.ColumnCount - 1, K)

                With C
                    .ReadOnly = Not ( _
                        (MyPortique.CasCharges(I).Type = Enu_TypeCasCharges.User OrElse _
                            MyPortique.CasCharges(I).Type <> MyPortique.CasCharges(J).Type AndAlso _
                            (MyPortique.CasCharges(I).Type <> Enu_TypeCasCharges.Neige OrElse _
                            MyPortique.CasCharges(J).Type <> Enu_TypeCasCharges.NeigeAccidentelle) AndAlso _
                            (MyPortique.CasCharges(I).Type <> Enu_TypeCasCharges.NeigeAccidentelle OrElse _
                            MyPortique.CasCharges(J).Type <> Enu_TypeCasCharges.Neige)) AndAlso _
                                I <> J)

                    If .ReadOnly Then
                        .Style.BackColor = SystemColors.Control
                    Else
                        .Style.BackColor = SystemColors.Window
                    End If

                    .Value = MyPortique.CasCharges(I).CompatibleCases(J)

                End With

            End If
        Next J
    End Sub

    ''' <summary>
    ''' Adds one row per active load case, numbered from 1, with its notation and a description
    ''' chosen by type. The first case in CasCharges, if active, is always labelled as permanent
    ''' loads whatever its type.
    ''' </summary>
    Private Sub Remplir_grid_LoadCases_Fixe()
        Dim row As Integer
        Dim S As String
        Dim I As Integer

        grid_LoadCases.Rows.Clear()
        For I = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(I).lActive Then

                grid_LoadCases.Rows.Add()
                row = grid_LoadCases.RowCount - 1
                grid_LoadCases.Rows(row).Height = Constants.ROWHEIGH
                grid_LoadCases.Item(col_No.Index, row).Value = (row + 1)
                grid_LoadCases.Item(col_Notation.Index, row).Value = MyPortique.CasCharges(I).Notation

                If I = 0 Then
                    grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_PermanentLoads
                Else

                    Select Case MyPortique.CasCharges(I).Type
                        Case Enu_TypeCasCharges.User
                            grid_LoadCases.Item(col_LoadCase.Index, row).Value = MyPortique.CasCharges(I).Description
                        Case Enu_TypeCasCharges.Neige
                            ' The second character of the notation is the snow case number. Case 2
                            ' gets the "(Case ii)" suffix only when
                            ' NombreCasNeigeAvecAccumulation(True) returns 2, and case 3 always
                            ' gets "(Case iii)".
                            Select Case CInt(MyPortique.CasCharges(I).Notation.Substring(1, 1))
                                Case 1
                                    grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_Neige(0)
                                Case 2
                                    If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                        grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_Neige(1) & _
                                            " (" & str_Case & " ii)"
                                    Else
                                        grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_Neige(1)
                                    End If
                                Case 3
                                    grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_Neige(1) & _
                                        " (" & str_Case & " iii)"
                            End Select
                        Case Enu_TypeCasCharges.Vent
                            ' The description holds an orientation index, a comma and further
                            ' text. The index selects from str_Orientation, and the text from the
                            ' comma on is kept. Example with the default labels: "2,x" gives "Wind
                            ' on Longpan 1,x".
                            S = MyPortique.CasCharges(I).Description
                            grid_LoadCases.Item(col_LoadCase.Index, row).Value = _
                                str_Wind & " " & _
                                str_Orientation(CInt(S.Substring(0, S.IndexOf(",")))) & _
                                S.Substring(S.IndexOf(","))
                        Case Enu_TypeCasCharges.NeigeAccidentelle
                            ' The case digit minus one indexes str_Neige, so 1 gives the
                            ' without-drift text and 2 or 3 the with-drift text, followed by the
                            ' accidental label.
                            grid_LoadCases.Item(col_LoadCase.Index, row).Value = _
                                str_Neige(CInt(MyPortique.CasCharges(I).Notation.Substring(1, 1)) - 1) & _
                                " (" & str_Accidental & ")"
                        Case Enu_TypeCasCharges.Seisme
                            grid_LoadCases.Item(col_LoadCase.Index, row).Value = str_Seisme

                    End Select

                End If

            End If
        Next I

        ' Shows every row up to NBMAXLINES, otherwise the height of 25 rows; 2 pixels are added
        ' either way. The group box and form heights then follow the grid.
        If grid_LoadCases.RowCount <= NBMAXLINES Then
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + grid_LoadCases.RowCount * Constants.ROWHEIGH + 2
        Else
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + NBMAXLINES * Constants.ROWHEIGH + 2
        End If
        grp_LoadCases.Height = grid_LoadCases.Top + grid_LoadCases.Height + 14
        Me.Height = grp_LoadCases.Top + grp_LoadCases.Height + btn_OK.Height + 40

    End Sub


    ''' <summary>
    ''' Rebuilds the check box columns. Removing from the right keeps the remaining indexes valid.
    ''' Adding columns in CasCharges order over active cases makes column col_LoadCase.Index + 1 + k
    ''' and row k refer to the same case, which the click handler relies on.
    ''' </summary>
    Private Sub Remplir_grid_LoadCases()

        Dim I As Integer
        Dim J As Integer

        ' Suppression des colonnes de charges
        '************************************
        For J = grid_LoadCases.ColumnCount - 1 To col_LoadCase.Index + 1 Step -1
            grid_LoadCases.Columns.RemoveAt(J)
        Next J

        For J = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(J).lActive Then
                Remplir_LoadCase(J)
            End If
        Next J
    End Sub

    ' gestion de la taille de la grille et de la fenetre du portique
    '****************************************************************

    Private Sub Update_Size_grid_LoadCases(ByVal nbColumns As Integer, _
                                           ByVal nbRows As Integer)

        ' During the build each added row or column fires a handler that calls here; returning
        ' early avoids those intermediate resizes.
        If lBuild Then Exit Sub

        Dim heigthBarH As Integer = SystemInformation.HorizontalScrollBarHeight
        Dim wigthBarV As Integer = SystemInformation.VerticalScrollBarWidth
        ' A is the visible row count, capped at 25. nbRows exceeds it only with more than 25 rows;
        ' the grid then keeps 25 rows and leaves room for a vertical scroll bar.
        Dim A As Integer = Math.Min(grid_LoadCases.RowCount, 25)

        If (nbRows > A) Then
            ' Over 11 columns the width stops at 12 columns of 40 pixels, with room for a
            ' horizontal scroll bar. Otherwise each column after the three fixed ones takes 60
            ' pixels. Example: 8 columns and 10 rows give the fixed widths + 5 * 60 + 3 wide and
            ' the header + 10 * ROWHEIGH + 2 high.
            If (nbColumns > 11) Then
                grid_LoadCases.Height = CInt((grid_LoadCases.ColumnHeadersHeight + A * Constants.ROWHEIGH) + heigthBarH + 2)
                grid_LoadCases.Width = CInt(col_No.Width + col_Notation.Width + col_LoadCase.Width + 12 * 40 + wigthBarV + 3)
            Else
                grid_LoadCases.Height = CInt((grid_LoadCases.ColumnHeadersHeight) + (A * Constants.ROWHEIGH) + 2)
                grid_LoadCases.Width = CInt(col_No.Width + col_Notation.Width + col_LoadCase.Width + ((nbColumns - 3) * 60) + wigthBarV + 3)
            End If
        Else
            If (nbColumns > 11) Then
                grid_LoadCases.Height = CInt((grid_LoadCases.ColumnHeadersHeight) + (nbRows * Constants.ROWHEIGH) + heigthBarH + 2)
                grid_LoadCases.Width = CInt(col_No.Width + col_Notation.Width + col_LoadCase.Width + 12 * 40 + 3)
            Else
                grid_LoadCases.Height = CInt((grid_LoadCases.ColumnHeadersHeight) + (nbRows * Constants.ROWHEIGH) + 2)
                grid_LoadCases.Width = CInt(col_No.Width + col_Notation.Width + col_LoadCase.Width + ((nbColumns - 3) * 60) + 3)
            End If
        End If

        ' The group box and form are sized from the grid, each with 32 pixels of margin and with
        ' room below for the buttons.
        grp_LoadCases.Width = CInt(grid_LoadCases.Width + 32)
        Me.Width = CInt(grp_LoadCases.Width + 32)
        grp_LoadCases.Height = CInt(grid_LoadCases.Height + 32)
        Me.Height = CInt(grp_LoadCases.Top + grp_LoadCases.Height + btn_OK.Height + 60)

    End Sub

    ''' <summary>
    ''' This handler and the three below keep the grid sized to its contents; they do nothing while
    ''' lBuild is True.
    ''' </summary>
    Private Sub grid_LoadCases_RowsAdded(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) _
                                         Handles grid_LoadCases.RowsAdded

        Update_Size_grid_LoadCases(grid_LoadCases.ColumnCount, grid_LoadCases.RowCount)

    End Sub

    Private Sub grid_LoadCases_RowsRemoved(ByVal sender As Object, _
                                           ByVal e As DataGridViewRowsRemovedEventArgs) _
                                           Handles grid_LoadCases.RowsRemoved

        Update_Size_grid_LoadCases(grid_LoadCases.ColumnCount, grid_LoadCases.RowCount)

    End Sub

    Private Sub grid_LoadCases_ColumnAdded(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                                           Handles grid_LoadCases.ColumnAdded

        Update_Size_grid_LoadCases(grid_LoadCases.ColumnCount, grid_LoadCases.RowCount)

    End Sub

    Private Sub grid_LoadCases_ColumnRemoved(ByVal sender As Object, _
                                             ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                                             Handles grid_LoadCases.ColumnRemoved

        Update_Size_grid_LoadCases(grid_LoadCases.ColumnCount, grid_LoadCases.RowCount)

    End Sub

    ''' <summary>
    ''' Marks in red the number cell of the row holding the first selected cell, when that cell is
    ''' not in column 0, and resets every other number cell to the Control colour.
    ''' </summary>
    Private Sub grid_LoadCases_SelectionChanged(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) Handles grid_LoadCases.SelectionChanged
        Dim J As Integer

        For J = 0 To grid_LoadCases.RowCount - 1
            If grid_LoadCases.SelectedCells.Count > 0 AndAlso J = grid_LoadCases.SelectedCells(0).RowIndex Then
                If grid_LoadCases.SelectedCells(0).ColumnIndex > 0 Then
                    grid_LoadCases.Item(0, J).Style.BackColor = Color.Red
                End If
            Else
                grid_LoadCases.Item(0, J).Style.BackColor = SystemColors.Control
            End If
        Next J

    End Sub


    Private Sub grid_LoadCases_CellContentClick(ByVal sender As System.Object,
                                                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_LoadCases.CellContentDoubleClick, grid_LoadCases.CellContentClick
        ' Only check box cells on a data row that are not read-only react; clicks on the fixed
        ' columns, on headers or on locked cells are ignored.
        If e.ColumnIndex > col_LoadCase.Index AndAlso e.RowIndex >= 0 AndAlso Not grid_LoadCases.Item(e.ColumnIndex, e.RowIndex).ReadOnly Then
            Dim I As Integer
            Dim J As Integer
            Dim IC As Integer
            Dim JC As Integer

            IC = -1
            I = -1
            JC = -1
            For J = 0 To MyPortique.CasCharges.Count - 1
                If MyPortique.CasCharges(J).lActive Then
                    IC += 1
                    If IC = e.RowIndex Then
                        I = J
                    End If
                    If IC = e.ColumnIndex - col_LoadCase.Index - 1 Then
                        JC = J
                    End If
                    If I > -1 AndAlso JC > -1 Then Exit For
                End If
            Next J
            ' Both CompatibleCases entries for the pair are toggled and both cells refreshed, so
            ' the matrix and the grid stay symmetric; in the example the mirrored cell is row 2,
            ' column col_LoadCase.Index + 2.
            MyPortique.CasCharges(I).CompatibleCases(JC) = Not MyPortique.CasCharges(I).CompatibleCases(JC)
            grid_LoadCases.Item(e.ColumnIndex, e.RowIndex).Value = MyPortique.CasCharges(I).CompatibleCases(JC)
            MyPortique.CasCharges(JC).CompatibleCases(I) = Not MyPortique.CasCharges(JC).CompatibleCases(I)
            grid_LoadCases.Item(e.RowIndex + col_LoadCase.Index + 1, e.ColumnIndex - col_LoadCase.Index - 1).Value = MyPortique.CasCharges(JC).CompatibleCases(I)
        End If
    End Sub

#End Region


    Private Sub btn_OK_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btn_OK.Click

        Dim lHasModif As Boolean = False
        Dim I As Integer
        Dim J As Integer

        ' Only pairs of active cases are compared, so entries involving inactive cases are never
        ' copied back.
        For I = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(I).lActive Then
                For J = 0 To MyPortique.CasCharges.Count - 1
                    If MyPortique.CasCharges(J).lActive Then
                        If MyPortique.CasCharges(I).CompatibleCases(J) <> _
                            MyBatiment.Portiques(iPortiqueEnCours).CasCharges(I).CompatibleCases(J) Then
                            lHasModif = True
                            MyBatiment.Portiques(iPortiqueEnCours).CasCharges(I).CompatibleCases(J) = MyPortique.CasCharges(I).CompatibleCases(J)
                        End If
                    End If
                Next J
            End If
        Next I

        ' When at least one entry changed, the building's portal is replaced by a new Cls_Portique
        ' built from the working one, and MyBatiment is set to True at this portal's index.
        If lHasModif Then
            MyBatiment.Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)
            MyBatiment(iPortiqueEnCours) = True
        End If
        ' Set here rather than on the button: Mono closes the dialog (FormClosed drops MyPortique)
        ' as soon as DialogResult is set, which a button does before its Click handler runs.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Frm_Compatibility_FormClosed(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Edits not written back by btn_OK_Click are lost here, and nothing on the form may read
        ' MyPortique after this point.
        MyPortique = Nothing
    End Sub
End Class
