''' <summary>
''' Lists the current portal's load cases in a grid so the user can choose which ones take part in
''' combinations, and edit which cases are compatible with each other. On Load, TransfertData first
''' generates the portal's wind, snow, exceptional snow and earthquake cases if they are not there
''' yet. It then builds MyPortique, whose CasCharges list the form edits. GestionLangue then
''' replaces the English labels, and Remplir_grid_LoadCases fills the grid and sizes the window.
''' Clicks and the Select/Deselect buttons change the lActive flags in MyPortique. Only btn_OK
''' writes the differences back to MyBatiment and invalidates the combinations that were already
''' generated.
''' </summary>
Public Class Frm_LoadCases

    ''' <summary>
    ''' Working portal for the form. It is rebuilt on every Load, dropped on FormClosed, and read by
    ''' every grid and button handler.
    ''' </summary>
    Private MyPortique As Cls_Portique
    ''' <summary>
    ''' Most rows shown before the grid stops growing and scrolls. With 30 cases, the height is the
    ''' header height plus 26 × ROWHEIGH plus 2.
    ''' </summary>
    Const NBMAXLINES As Int16 = 26

    ' Text in interface
    Private str_PermanentLoads As String = "Permanent loads"
    ''' <summary>
    ''' The English values below stay in use if GestionLangue fails before it reaches them.
    ''' </summary>
    Private str_Wind As String = "Wind on"
    ''' <summary>
    ''' The order of these four labels matters. The number before the comma in a wind case
    ''' Description picks one of them, 0 to 3. The second gable is named after the last portal, and
    ''' the second long side is numbered nbTravees + 1. These labels are built when the form object
    ''' is created, so MyBatiment must already exist then.
    ''' </summary>
    Private str_Orientation() As String = {"Gable A", "Gable " & NomPortique(MyBatiment.nbPortiques - 1), "Longpan 1", "Longpan " & (MyBatiment.nbTravees + 1)}
    ''' <summary>
    ''' Index 0 is snow without drift and index 1 is snow with drift. Both the Neige rows and the
    ''' NeigeAccidentelle rows pick from this array.
    ''' </summary>
    Private str_Neige() As String = {"Snow without drift", "Snow with drift"}
    Private str_Accidental As String = "Accidental"
    Private str_Case As String = "Case"
    Private str_Seisme As String = "Earthquake"

#Region "Procédures globales"
    ' **************************************************************************************************************
    ' Name :                                TransfertData()
    ' Creation date :                       15/02/06
    ' Purpose :                             -
    ' **************************************************************************************************************
    Private Sub TransfertData()
        With MyBatiment
            ' The flag makes generation run once per portal. Reopening the form keeps the cases
            ' and the lActive and compatibility choices made earlier.
            If Not .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres Then
                .Portiques(iPortiqueEnCours).Initialise_CasCharges()
                .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = True
                .Initialise_CasChargesVent(iPortiqueEnCours)
                .Initialise_CasChargesNeige(iPortiqueEnCours)
                .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                .Initialise_CasChargesSeisme(iPortiqueEnCours)
            End If
        End With
        ' Built after generation, so the generated cases are present when the form fills its grid.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)
    End Sub

    ' **************************************************************************************************************
    ' Name :                                GestionLangue()
    ' Creation date :                       15/02/06
    ' Purpose : Load the language file. Update the user interface
    ' **************************************************************************************************************
    Private Sub GestionLangue()
        Dim strKey As New Dictionary(Of String, String)

        ' Reads the "#FRMLOADCASES" block of the language file into strKey.
        Dim MyFile as New cls_LinesOfFile(FilePORTAL.Langue,"#FRMLOADCASES")
        MyFile.CreationBloc(strKey)

        ' A missing key throws and skips all the assignments after it. Those labels keep their
        ' earlier text, and a single error box names the language file.
        Try
            ' Controls
            Me.Text = strKey("TITLE")
            Me.btn_OK.Text = strKey("BTNOK")
            Me.btn_Cancel.Text = strKey("BTNCANCEL")
            Me.btn_Compatibility.Text = strKey("COMPATIBILITY")
            Me.btn_SelectAll.Text = strKey("SELECTALL")
            Me.btn_DeselectAll.Text = strKey("DESELECTALL")
            Me.grp_LoadCases.Text = strKey("TITLE")
            Me.col_No.HeaderText = strKey("NO")
            Me.col_Notation.HeaderText = strKey("NOTATION")
            Me.col_LoadCase.HeaderText = strKey("LOADCASE")
            Me.col_Combined.HeaderText = strKey("COMBINED")

            Me.col_Combined.HeaderText = strKey("COMBINED")
            str_PermanentLoads = strKey("PERMANENTLOADS")
            str_Wind = strKey("WIND")
            ' The strings are rebuilt with the same order and suffixes as the field initializers,
            ' so the indexes in Remplir_grid_LoadCases still match.
            str_Orientation(0) = strKey("GABLE") & " A"
            str_Orientation(1) = strKey("GABLE") & " " & NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = strKey("LONGPAN") & " 1"
            str_Orientation(3) = strKey("LONGPAN") & " " & (MyBatiment.nbTravees + 1)
            str_Neige(0) = strKey("WITHOUTDRIFT")
            str_Neige(1) = strKey("WITHDRIFT")
            str_Accidental = strKey("ACCIDENTAL")
            str_Case = strKey("CASE")
            str_Seisme = strKey("EARTHQUAKE")

        Catch ex As System.Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            strKey.Clear()
        End Try
    End Sub
#End Region

#Region "Procédures relatives à Me"
    ' **************************************************************************************************************
    ' Name :                                Frm_LoadCases_Load()
    ' Creation date :                       15/02/06
    ' Purpose : Start management
    ' **************************************************************************************************************
    Private Sub Frm_LoadCases_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        hlp_ElementaryLoadCases.HelpNamespace = FilePORTAL.Help
        ' The order matters. MyPortique and the localized strings must both exist before the grid
        ' is filled. The form is centred after filling because filling changes Me.Height.
        TransfertData()
        GestionLangue()
        Remplir_grid_LoadCases()
        Me.Top = (SystemInformation.WorkingArea.Height - Me.Height) / 2
        Me.Left = (SystemInformation.WorkingArea.Width - Me.Width) / 2
    End Sub

#End Region

#Region "Procédures de grid_LoadCases"
    ' **************************************************************************************************************
    ' Name :                                Remplir_grid_LoadCases()
    ' Creation date :                       15/02/06
    ' Purpose : Dimming the DataGrid, fill the columns.
    ' **************************************************************************************************************
    Private Sub Remplir_grid_LoadCases()
        ' Efface tout
        grid_LoadCases.Rows.Clear()

        Dim i As Integer
        Dim st As String
        ' Adds one row per case, so row i shows CasCharges(i). The click handlers and buttons use
        ' a row index directly as a case index.
        For j As Integer = 0 To MyPortique.CasCharges.Count - 1
            ' Iterate lines
            grid_LoadCases.Rows.Add()
            i = grid_LoadCases.RowCount - 1
            grid_LoadCases.Rows.Item(i).Height = Constants.ROWHEIGH
            ' First Column : Number
            grid_LoadCases.Item(col_No.Index, i).Value = (i + 1)
            ' Second Column : Notation
            grid_LoadCases.Item(col_Notation.Index, i).Value = MyPortique.CasCharges(j).Notation
            ' Troisième Colonne : Type de cas
            If j = 0 Then
                grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_PermanentLoads
                ' Column Combined not checkable
                grid_LoadCases.Item(col_Combined.Index, i).ReadOnly = True
                ' Changement de la couleur
                grid_LoadCases.Item(col_Combined.Index, i).Style.BackColor = SystemColors.Control
            Else
                Select Case MyPortique.CasCharges(j).Type
                    Case Enu_TypeCasCharges.User
                        grid_LoadCases.Item(col_LoadCase.Index, i).Value = MyPortique.CasCharges(j).Description
                    Case Enu_TypeCasCharges.Neige
                        ' The second character of Notation gives the snow variant. For example, a
                        ' notation whose second character is "2" gives "with drift". It is tagged
                        ' "(Case ii)" only when the building reports two snow cases with drift,
                        ' while variant 3 is always tagged "(Case iii)".
                        Select Case CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1))
                            Case 1 : grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Neige(0)
                            Case 2
                                If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                    grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Neige(1) & " (" & str_Case & " ii)"
                                Else
                                    grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Neige(1)
                                End If
                            Case 3 : grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Neige(1) & " (" & str_Case & " iii)"
                        End Select
                    Case Enu_TypeCasCharges.Vent
                        st = MyPortique.CasCharges(j).Description
                        ' The Description is split at its first comma. For example, "2,xyz" shows
                        ' as "Wind on Longpan 1,xyz": the number before the comma picks the
                        ' orientation, and the text from the comma onward is kept. A Description
                        ' with no comma throws here.
                        grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Wind & " " & str_Orientation(CInt(st.Substring(0, st.IndexOf(",")))) & st.Substring(st.IndexOf(","))
                    Case Enu_TypeCasCharges.NeigeAccidentelle
                        ' In VB, CInt(True) is -1. A notation digit of 1 therefore gives
                        ' str_Neige(0) (without drift), and any other digit gives str_Neige(1). "
                        ' (Accidental)" is then appended.
                        grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Neige(1 + CInt((CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1)) = 1))) & " (" & str_Accidental & ")"
                    Case Enu_TypeCasCharges.Seisme
                        grid_LoadCases.Item(col_LoadCase.Index, i).Value = str_Seisme
                End Select
            End If

            ' Quatrième Colonne
            grid_LoadCases.Item(col_Combined.Index, i).Value = MyPortique.CasCharges(j).lActive
        Next j

        If grid_LoadCases.RowCount <= NBMAXLINES Then
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + (grid_LoadCases.RowCount * Constants.ROWHEIGH) + 2
        Else
            grid_LoadCases.Height = grid_LoadCases.ColumnHeadersHeight + (NBMAXLINES * Constants.ROWHEIGH) + 2
        End If
        ' The group box and then the form are resized from the grid height, which keeps the
        ' buttons below the grid.
        grp_LoadCases.Height = grid_LoadCases.Top + grid_LoadCases.Height + 14
        Me.Height = grp_LoadCases.Top + grp_LoadCases.Height + Me.btn_OK.Height + 60
    End Sub

    ' **************************************************************************************************************
    ' Name :                                grid_LoadCases_CellContentClick()
    ' Creation date :                       15/02/06
    ' Purpose : Change Combined and compatibility value when needed
    ' **************************************************************************************************************
    Private Sub grid_LoadCases_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_LoadCases.CellContentDoubleClick, grid_LoadCases.CellContentClick
        ' Row 0 is skipped, so the permanent loads case stays as it is even if its read-only cell
        ' is clicked. Each click flips the flag, because the grid is not bound to the list.
        If e.ColumnIndex = col_Combined.Index AndAlso e.RowIndex > 0 Then
            MyPortique.CasCharges(e.RowIndex).lActive = Not MyPortique.CasCharges(e.RowIndex).lActive
        End If
    End Sub

    ' **************************************************************************************************************
    ' Name :                                grid_LoadCases_SelectionChanged()
    ' Creation date :                       15/02/06
    ' Purpose : update the color of the first column.
    ' **************************************************************************************************************
    Private Sub grid_LoadCases_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_LoadCases.SelectionChanged
        For y As Integer = 0 To grid_LoadCases.RowCount - 1
            ' Only the first selected cell counts. Its row's number cell turns red when the
            ' selection is outside column 0. If the selection is in column 0, that row keeps its
            ' color, and every other row goes back to the default.
            If grid_LoadCases.SelectedCells.Count > 0 AndAlso y = grid_LoadCases.SelectedCells(0).RowIndex Then
                If grid_LoadCases.SelectedCells(0).ColumnIndex > 0 Then
                    grid_LoadCases.Item(0, y).Style.BackColor = Color.Red
                End If
            Else
                ' Sinon rétablissement de la couleur par défaut
                grid_LoadCases.Item(0, y).Style.BackColor = SystemColors.Control
            End If
        Next
    End Sub


#End Region

#Region "Procédures de btn"

    Private Sub Frm_LoadCases_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Dropping the working portal means reopening the form starts again from MyBatiment's
        ' saved cases, so unconfirmed edits are lost.
        MyPortique = Nothing
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        'Si on actualise les valeurs de combinaison alors lCombinaisonsGenerees = False
        Dim lchanged As Boolean = False
        ' Active case
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            ' Lists are matched by index, which assumes both hold the same cases in the same
            ' order. Changing a case's lActive also sets lDisplayResults to the same value.
            If MyPortique.CasCharges(i).lActive <> MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lActive Then
                MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lActive = MyPortique.CasCharges(i).lActive
                MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults = MyPortique.CasCharges(i).lActive ' Set Display = Active
                lchanged = True
            End If
        Next i
        ' Compatibility active case
        For iLigne As Integer = 0 To MyPortique.CasCharges.Count - 1
            ' Compatibility is copied only for pairs where both cases are active. Entries that
            ' involve an inactive case keep their saved value.
            If MyPortique.CasCharges(iLigne).lActive Then
                For iColonne As Integer = 0 To MyPortique.CasCharges.Count - 1
                    If MyPortique.CasCharges(iColonne).lActive AndAlso MyPortique.CasCharges(iLigne).CompatibleCases(iColonne) <> MyBatiment.Portiques(iPortiqueEnCours).CasCharges(iLigne).CompatibleCases(iColonne) Then
                        lchanged = True
                        ' Alors on transfert
                        MyBatiment.Portiques(iPortiqueEnCours).CasCharges(iLigne).CompatibleCases(iColonne) = MyPortique.CasCharges(iLigne).CompatibleCases(iColonne)
                    End If
                Next iColonne
            End If
        Next iLigne
        ' Any change clears lCombinaisonsGenerees, so the combinations will be generated again. It
        ' also unchecks and disables the results and criteria options in the main window.
        If lchanged Then
            MyBatiment(iPortiqueEnCours) = True
            MyBatiment.Portiques(iPortiqueEnCours).lCombinaisonsGenerees = False
            Frm_PortalPlus.UpdateChecked_Results(False)
            Frm_PortalPlus.UpdateEnabled_Results(False)
            Frm_PortalPlus.UpdateEnabled_Criteria(False)
            Frm_PortalPlus.UpdateChecked_Criteria(False)
        End If
        ' Set here rather than on the button: Mono closes the dialog (FormClosed drops MyPortique)
        ' as soon as DialogResult is set, which a button does before its Click handler runs.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_Compatibility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Compatibility.Click
        ' Déplacement ASTUCIEUX de ma classe Cls_Portique pour ne pas payer la regeneration des portiques
        Dim MyList As New List(Of Cls_CasDeCharges)
        For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
            MyList.Add(New Cls_CasDeCharges(MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i)))
        Next
        ' For the time the dialog is shown, the portal holds copies of the working cases,
        ' including unconfirmed active flags, in place of its saved ones.
        MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Clear()
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Add(New Cls_CasDeCharges(MyPortique.CasCharges(i)))
        Next

        ' Puis affichage de la fenêtre
        If Frm_Compatibility.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Transfert des modifications
            MyPortique.CasCharges.Clear()
            For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                MyPortique.CasCharges.Add(New Cls_CasDeCharges(MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i)))
            Next
        End If
        Frm_Compatibility.Dispose()

        ' The saved cases are restored whatever the dialog returned. Compatibility changes reach
        ' MyBatiment only through btn_OK.
        MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Clear()
        For i As Integer = 0 To MyList.Count - 1
            MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Add(New Cls_CasDeCharges(MyList(i)))
        Next
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Nothing is copied back, so the edits in MyPortique are thrown away when FormClosed runs.
        Me.Close()
    End Sub

    Private Sub btn_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAll.Click
        ' Checked case
        For i As Integer = 1 To MyPortique.CasCharges.Count - 1
            grid_LoadCases.Item(col_Combined.Index, i).Value = True
            MyPortique.CasCharges(i).lActive = True
        Next
    End Sub

    Private Sub btn_DeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeselectAll.Click
        ' Uncheck case
        For i As Integer = 1 To MyPortique.CasCharges.Count - 1
            grid_LoadCases.Item(col_Combined.Index, i).Value = False
            MyPortique.CasCharges(i).lActive = False
        Next
    End Sub



#End Region

End Class
