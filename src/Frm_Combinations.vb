''' <summary>
''' Lets the user view and edit the ultimate (grid_ULS) and serviceability (grid_SLS) load
''' combinations of the current frame. Each grid row is a load case, and each column after the four
''' fixed ones is one combination holding its coefficients. On load, TransfertData makes sure load
''' cases and automatic combinations exist and builds the working MyPortique; the grids are then
''' filled from it while lBuild holds off resizing. Cell edits, header clicks and the buttons change
''' MyPortique directly, keeping the j-th column after the load-case column tied to combination j.
''' OK validates the user combinations and, if anything differs, replaces the building's frame with
''' one built from MyPortique.
''' </summary>
Public Class Frm_Combinations

    ''' <summary>
    ''' Working frame that every grid, header click and button edits; the building's frame is only
    ''' replaced from it when btn_OK finds a difference.
    ''' </summary>
    Dim MyPortique As Cls_Portique
    ''' <summary>
    ''' Largest number of rows shown at full height; a grid with more rows is capped at this many
    ''' and gets room for a vertical scroll bar.
    ''' </summary>
    Const NBMAXLINES As Int16 = 26
    ''' <summary>
    ''' Number of combination columns whose width is reserved once a grid has more than 10 columns,
    ''' so wider grids scroll horizontally instead of widening the form.
    ''' </summary>
    Const NBMAXCOLUMNS As Int16 = 6
    ''' <summary>
    ''' Width in pixels given to each combination column and used in every size formula below.
    ''' </summary>
    Const CWITH As Int16 = 60

    ''' <summary>
    ''' English defaults, replaced by GestionLangue from the language file; if reading stops on a
    ''' missing key, the strings not yet reached keep these values.
    ''' </summary>
    Dim str_PermanentLoads As String = "Permanent loads"
    Dim str_ULS As String = "ULS"
    Dim str_SLS As String = "SLS"
    Dim str_Active As String = "Active"
    Dim str_Inactive As String = "Inactive"
    ''' <summary>
    ''' Name prefixes of the combination columns; Remplir_ULS and Remplir_SLS append the list index,
    ''' e.g. col_ULS_3.
    ''' </summary>
    Dim ULSColumnName As String = "col_ULS_"
    Dim SLSColumnName As String = "col_SLS_"
    ''' <summary>
    ''' One flag per grid row, toggled by the row's Screw check box; a combination column stays
    ''' visible only if it has a nonzero coefficient for every flagged row. Both arrays are
    ''' re-dimensioned each time the combination columns are rebuilt.
    ''' </summary>
    Dim lstLoadCaseULSChecked() As Boolean
    Dim lstLoadCaseSLSChecked() As Boolean
    Dim str_Activate As String = "Click here to activate the combination"
    Dim str_Deactivate As String = "Click here to deactivate the combination"

    Dim msg_Remove As String = "Do you want to remove this combination ?"
    Dim msg_RemoveAll As String = "Do you want to remove all the combinations ?"
    Dim msg_Replace As String = "Do you want to replace all the combinations by the automatic combinations defined by EN 1990 ?"
    Dim msg_NotCorrect As String = "The combination is not correct."
    Dim msg_Check As String = "Check combinations"

    Dim str_Wind As String = "Wind on"
    ''' <summary>
    ''' Evaluated when the form instance is created, so MyBatiment must already hold its frames and
    ''' spans; entry 1 names the last frame and entry 3 uses the span count plus one. Wind load-case
    ''' descriptions pick an entry by their leading number.
    ''' </summary>
    Dim str_Orientation() As String = New String() {"Gable A", "Gable " & NomPortique(MyBatiment.nbPortiques - 1), "Longpan 1", "Longpan " & (MyBatiment.nbTravees + 1)}
    ''' <summary>
    ''' Entry 0 labels snow without drift and entry 1 snow with drift; the snow and accidental snow
    ''' labels choose between them from the notation digit.
    ''' </summary>
    Dim str_Neige() As String = New String() {"Snow without drift", "Snow with drift"}
    Dim str_Accidental As String = "Accidental"
    Dim str_TotalnbCombs As String = "Total number of combinations"
    Dim str_nbActiveCombs As String = "Number of active combinations"

    Dim str_Case As String = "Case"
    Dim str_Seisme As String = "Earthquake"

    ''' <summary>
    ''' Cell last selected or edited, shared by both grids; CellEndEdit and btn_Remove_Click read
    ''' these, so the grid whose selection changed last decides which column they act on.
    ''' </summary>
    Dim iSelectedCol As Integer
    Dim iSelectedRow As Integer

    Dim str_ERRVALEUR As String = "Enter a value"
    Dim str_ERRVALNUM As String = "Enter a numerical value"
    Dim str_ERRVALHLIM As String = "Value out of limits "
    Dim str_ERRVALINT As String = "Enter an integer value"

    ''' <summary>
    ''' Range accepted for a typed coefficient, passed both to ValideSaisieTextBox and to the error
    ''' display.
    ''' </summary>
    Const COMBMIN As Double = 0.0
    Const COMBMAX As Double = 2.0

    ''' <summary>
    ''' While True, Update_Size_grid_ULS and Update_Size_grid_SLS return at once, so the many
    ''' ColumnAdded and RowsAdded events raised while filling the grids don't resize the form each
    ''' time.
    ''' </summary>
    Dim lBuild As Boolean = True

    ''' <summary>
    ''' Makes sure the current frame has its load cases and automatic combinations before the grids
    ''' are built, then creates MyPortique from that frame.
    ''' </summary>
    Private Sub TransfertData()

        With MyBatiment

            '------------------------------------------------
            '------- Initialisation et Génération des Cas de Charges du portique de travail
            '------------------------------------------------
            If Not (.Portiques(iPortiqueEnCours).lCasVentNeigeGeneres) Then
                ' Runs only while the frame's generated flag is off, so reopening the form keeps
                ' the existing load cases; the flag is set before the wind, snow, exceptional snow
                ' and seismic initialisers run in this order.
                .Portiques(iPortiqueEnCours).Initialise_CasCharges()
                .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = True
                .Initialise_CasChargesVent(iPortiqueEnCours)
                .Initialise_CasChargesNeige(iPortiqueEnCours)
                .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                .Initialise_CasChargesSeisme(iPortiqueEnCours)
            End If

            '------------------------------------------------
            '------- Vérification et Génération des Combinaisons du Portique de Travail existant
            '------------------------------------------------
            If Not (.Portiques(iPortiqueEnCours).lCombinaisonsGenerees) Then
                ' Automatic combinations are generated once per frame from the building's
                ' parameters and seismic data; on later openings the stored list, including user
                ' combinations, is reused.
                .Portiques(iPortiqueEnCours).lCombinaisonsGenerees = True
                .Portiques(iPortiqueEnCours).GenererAutoCombinaisons(.Parameters, .Seisme)
            End If

        End With

        ' Built only after the generation steps above, so it sees the generated load cases and
        ' combinations; the rest of the form reads and changes MyPortique rather than the
        ' building's frame.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

    End Sub

    '*******************************************************************************************
    '* La procédure GestionLangue() affecte aux chaînes de caractères de la fenêtre la 
    '* traduction dans la langue active 
    '*******************************************************************************************
    Private Sub GestionLangue()

        ' One dictionary serves both language blocks; each Finally clears it so the error block
        ' starts empty.
        Dim ltLanguage As New Dictionary(Of String, String)
        Dim ltbloc As cls_LinesOfFile

        '------------------- Traduction des chaînes de caractères
        ltbloc = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMCOMBINATIONS")
        ' Fills the dictionary with the key and text pairs of the #FRMCOMBINATIONS block of the
        ' active language file.
        ltbloc.CreationBloc(ltLanguage)

        ' Indexing a Dictionary with a missing key throws, so one absent key ends this block:
        ' assignments before it keep their translations, later ones keep their English defaults,
        ' and one error box is shown.
        Try

            Me.Text = ltLanguage("TITLE")

            btn_OK.Text = ltLanguage("OK")
            btn_Cancel.Text = ltLanguage("CANCEL")

            btn_Add.Text = ltLanguage("ADD")
            btn_Remove.Text = ltLanguage("REMOVE")

            btn_ActiveAll.Text = ltLanguage("ACTIVATEALL")
            btn_DeactiveAll.Text = ltLanguage("DEACTIVATEALL")

            str_TotalnbCombs = ltLanguage("NBCOMBS")
            str_nbActiveCombs = ltLanguage("NBACTIVECOMBS")

            TabPage1.Text = ltLanguage("ULTIMATE")
            col_ULS_Screw.HeaderText = ltLanguage("SCREW")
            col_ULS_No.HeaderText = ltLanguage("NO")
            col_ULS_Notation.HeaderText = ltLanguage("NOTATION")
            col_ULS_LoadCase.HeaderText = ltLanguage("LOADCASE")

            TabPage2.Text = ltLanguage("SERVICEABILITY")
            col_SLS_Screw.HeaderText = ltLanguage("SCREW")
            col_SLS_No.HeaderText = ltLanguage("NO")
            col_SLS_Notation.HeaderText = ltLanguage("NOTATION")
            col_SLS_LoadCase.HeaderText = ltLanguage("LOADCASE")

            str_PermanentLoads = ltLanguage("PERMANENTLOADS")

            str_ULS = ltLanguage("ULS")
            str_SLS = ltLanguage("SLS")
            str_Active = ltLanguage("ACTIVE")
            str_Inactive = ltLanguage("INACTIVE")
            str_Activate = ltLanguage("TIPACTIVATE")
            str_Deactivate = ltLanguage("TIPDEACTIVATE")

            ' At load this runs before the grids are filled, so they may have no rows yet; the
            ' guard avoids indexing a missing first row, which carries the permanent-loads label
            ' when load case 0 is active.
            If grid_ULS.RowCount > 0 Then
                grid_ULS(col_ULS_LoadCase.Index, 0).Value = str_PermanentLoads
            End If
            If grid_SLS.RowCount > 0 Then
                grid_SLS(col_SLS_LoadCase.Index, 0).Value = str_PermanentLoads
            End If

            msg_Remove = ltLanguage("MSGREMOVE")
            msg_RemoveAll = ltLanguage("MSGREMOVEALL")
            msg_Replace = ltLanguage("MSGREPLACE")
            msg_NotCorrect = ltLanguage("MSGNOTCORRECT")

            msg_Check = ltLanguage("MSGCHECK")

            str_Wind = ltLanguage("WIND")
            ' The translated word replaces the first part while the frame and span suffixes are
            ' computed again from MyBatiment.
            str_Orientation(0) = ltLanguage("GABLE") & " A"
            str_Orientation(1) = ltLanguage("GABLE") & " " & NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = ltLanguage("LONGPAN") & " 1"
            str_Orientation(3) = ltLanguage("LONGPAN") & " " & (MyBatiment.nbTravees + 1)
            str_Neige(0) = ltLanguage("WITHOUTDRIFT")
            str_Neige(1) = ltLanguage("WITHDRIFT")
            str_Accidental = ltLanguage("ACCIDENTAL")

            str_Case = ltLanguage("CASE")
            str_Seisme = ltLanguage("EARTHQUAKE")

        Catch ex As Exception

            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")

        Finally
            ltLanguage.Clear()
        End Try
        '------------------- Traduction des chaînes de caractères du BLOC ERROR
        ltbloc = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        ltbloc.CreationBloc(ltLanguage)

        Try

            str_ERRVALEUR = ltLanguage("ERRVALEUR")
            str_ERRVALNUM = ltLanguage("ERRVALNUM")
            str_ERRVALHLIM = ltLanguage("ERRVALHLIM")
            str_ERRVALINT = ltLanguage("ERRVALINT")

        Catch ex As Exception

        Finally
            ltLanguage.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: TransfertData creates MyPortique, GestionLangue sets the strings used in row
    ''' labels and headers, and each grid's rows are added before its combination columns, because
    ''' Remplir_SLS and Remplir_ULS write into existing rows by index.
    ''' </summary>
    Private Sub Frm_Combinations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Suppresses every resize triggered by row and column events while the grids are filled.
        lBuild = True

        ' Header height is frozen while columns are added and switched to AutoSize once all
        ' headers exist.
        Me.grid_ULS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grid_SLS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        Me.hlp_Combinations.HelpNamespace = FilePORTAL.Help
        TransfertData()
        GestionLangue()

        Remplir_grid_SLS_Fixed()
        Remplir_grid_SLS()

        Remplir_grid_ULS_Fixed()
        Remplir_grid_ULS()
        Update_nbCombinations()

        Me.grid_ULS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_SLS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' Resizing is allowed again from here; one explicit call sizes the form for the ULS tab,
        ' index 0, which is the one not treated as SLS.
        lBuild = False

        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount)
        ' Centres the form in the working area once its final size is known.
        Me.Top = (System.Windows.Forms.SystemInformation.WorkingArea.Height - Me.Height) / 2
        Me.Left = (System.Windows.Forms.SystemInformation.WorkingArea.Width - Me.Width) / 2

    End Sub

    ''' <summary>
    ''' Tab index 1 is treated as SLS and any other index as ULS; the total is the list count and
    ''' the active count is the frame's nbCombinaisons property for that limit state.
    ''' </summary>
    Private Sub Update_nbCombinations()
        If tab_LimitStates.SelectedIndex = 1 Then
            lbl_TotalnbCombinations.Text = str_TotalnbCombs & " = " & MyPortique.CombinaisonsELS.Count
            lbl_nbActiveCombs.Text = str_nbActiveCombs & " = " & MyPortique.nbCombinaisonsELS
        Else
            lbl_TotalnbCombinations.Text = str_TotalnbCombs & " = " & MyPortique.CombinaisonsELU.Count
            lbl_nbActiveCombs.Text = str_nbActiveCombs & " = " & MyPortique.nbCombinaisonsELU
        End If
    End Sub

    ''' <summary>
    ''' Switching tabs reapplies the new tab's row filter, which also resizes the form to that grid,
    ''' then enables Remove only when the new tab's selected cell lies in a combination column.
    ''' </summary>
    Private Sub tab_LimitStates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab_LimitStates.SelectedIndexChanged
        Update_VisibleColumns()

        If tab_LimitStates.SelectedIndex = 1 Then
            btn_Remove.Enabled = (grid_SLS.SelectedCells.Count > 0 AndAlso grid_SLS.SelectedCells(0).ColumnIndex > col_SLS_LoadCase.Index)
        Else
            btn_Remove.Enabled = (grid_ULS.SelectedCells.Count > 0 AndAlso grid_ULS.SelectedCells(0).ColumnIndex > col_ULS_LoadCase.Index)
        End If
        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Applies the Screw filter of the current tab. A combination column is hidden when any flagged
    ''' row has a coefficient whose absolute value is at most Constants.ZERO in that combination.
    ''' iCount re-derives each load case's grid row by counting only cases that produce rows, so it
    ''' must use the same skip rule as the matching Remplir_grid_*_Fixed. Example: rows for cases 0,
    ''' 2 and 5 with row 1 flagged hide every combination whose coefficient for case 2 is 0.
    ''' </summary>
    Private Sub Update_VisibleColumns()

        Dim iCount As Integer
        Dim icpt As Integer
        Dim i As Integer, j As Integer

        icpt = 0
        '-----------------------------------------------------
        '-- Mise à Jour ètat afffichage colonnes SLS
        '-----------------------------------------------------
        If tab_LimitStates.SelectedIndex = 1 Then
            ' Combination j lives in column col_SLS_LoadCase.Index + 1 + j.
            For j = 0 To MyPortique.CombinaisonsELS.Count - 1

                iCount = -1
                '------- Test affichage de la colonne ?
                Dim Visible As Boolean = True
                For i = 0 To MyPortique.CasCharges.Count - 1
                    ' Accidental snow and seismic cases have no SLS row, so they are skipped to
                    ' keep iCount equal to the grid row.
                    If (MyPortique.CasCharges(i).lActive AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.Seisme) Then
                        iCount = iCount + 1
                        If (lstLoadCaseSLSChecked(iCount)) AndAlso (Math.Abs(MyPortique.CombinaisonsELS(j).Coefficients(i)) <= Constants.ZERO) Then
                            Visible = False
                            Exit For
                        End If
                    End If
                Next i
                grid_SLS.Columns.Item(j + col_SLS_LoadCase.Index + 1).Visible = Visible
                If Visible Then
                    icpt = icpt + 1
                End If
            Next j

            ' Sizes the grid for the four fixed columns plus the visible combination columns; e.g.
            ' 3 visible combinations give 7 columns.
            Update_Size_grid_SLS(4 + icpt, grid_SLS.RowCount)

            '-----------------------------------------------------
            '-- Mise à Jour ètat afffichage colonnes ULS
            '-----------------------------------------------------
        Else
            For j = 0 To MyPortique.CombinaisonsELU.Count - 1

                iCount = -1
                '------- Test affichage de la colonne ?
                Dim Visible As Boolean = True
                For i = 0 To MyPortique.CasCharges.Count - 1
                    ' In ULS every active case has a row, including accidental snow and seismic,
                    ' so only lActive is tested.
                    If (MyPortique.CasCharges(i).lActive) Then
                        iCount = iCount + 1
                        If (lstLoadCaseULSChecked(iCount)) AndAlso (Math.Abs(MyPortique.CombinaisonsELU(j).Coefficients(i)) <= Constants.ZERO) Then
                            Visible = False
                            Exit For
                        End If
                    End If
                Next i
                grid_ULS.Columns.Item(j + col_ULS_LoadCase.Index + 1).Visible = Visible
                If Visible Then
                    icpt = icpt + 1
                End If
            Next j

            Update_Size_grid_ULS(4 + icpt, grid_ULS.RowCount)
        End If

    End Sub

    '*******************************************************************************************
    '* Fonctions Interface DataGridView ULS
    '*******************************************************************************************
    Private Sub Remplir_ULS(ByVal I As Integer, ByVal iCol As Integer)
        Dim k As Integer
        Dim iCount As Integer

        ' Active combinations are drawn in red with a tooltip offering to deactivate; inactive
        ' ones use the normal text colour with a tooltip offering to activate.
        If MyPortique.CombinaisonsELU(I).lActive Then
            grid_ULS.Columns.Add(ULSColumnName & I, str_ULS & Format(MyPortique.CombinaisonsELU(I).iName, "000") & " (" & str_Active & ")")
        Else
            grid_ULS.Columns.Add(ULSColumnName & I, str_ULS & Format(MyPortique.CombinaisonsELU(I).iName, "000") & " (" & str_Inactive & ")")
        End If

        '----------------Mise à jour des propriétés de la colonne afin d'accepter la saisie
        With Me.grid_ULS.Columns(iCol)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Width = CWITH
            ' Automatic combinations are read-only with a grey background; only user combinations
            ' accept typing.
            .ReadOnly = (MyPortique.CombinaisonsELU(I).lAutoCombination)
            If (.ReadOnly) Then
                .DefaultCellStyle.BackColor = SystemColors.Control
            Else
                .DefaultCellStyle.BackColor = SystemColors.Window
            End If
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Resizable = DataGridViewTriState.NotSet
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If MyPortique.CombinaisonsELU(I).lActive Then
                .DefaultCellStyle.ForeColor = Color.Red
            Else
                .DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
            .FillWeight = 1
            If MyPortique.CombinaisonsELU(I).lActive Then
                .ToolTipText = str_Deactivate
            Else
                .ToolTipText = str_Activate
            End If
        End With

        ' Rows are counted over active load cases only, matching Remplir_grid_ULS_Fixed, so
        ' coefficients of inactive cases are not displayed.
        iCount = -1
        For k = 0 To MyPortique.CasCharges.Count - 1

            If (MyPortique.CasCharges(k).lActive) Then

                iCount = iCount + 1

                ' A zero coefficient leaves the cell empty, which CellEndEdit later reads back as
                ' 0.
                If Math.Abs(MyPortique.CombinaisonsELU(I).Coefficients(k)) > 0.0 Then

                    ' Seismic cells get a (*) marker and a tooltip naming the direction
                    ' combination stored in TypeCombSEISME; a value outside the listed cases gets
                    ' no tooltip.
                    If (MyPortique.CasCharges(k).Type = Enu_TypeCasCharges.Seisme) Then
                        grid_ULS(iCol, iCount).Value = Format(CoefCombination(MyPortique.CombinaisonsELU(I), MyPortique.CasCharges, k, False), "0.00") & " (*)"
                        Select Case MyPortique.CombinaisonsELU(I).TypeCombSEISME
                            Case enu_TypeCombSEISME.plusEx
                                grid_ULS(iCol, iCount).ToolTipText = "+Ex"
                            Case enu_TypeCombSEISME.moinsEx
                                grid_ULS(iCol, iCount).ToolTipText = "-Ex"
                            Case enu_TypeCombSEISME.plusEx_plus03Ez
                                grid_ULS(iCol, iCount).ToolTipText = "+Ex +0,30Ez"
                            Case enu_TypeCombSEISME.plusEx_moins03Ez
                                grid_ULS(iCol, iCount).ToolTipText = "+Ex -0,30Ez"
                            Case enu_TypeCombSEISME.moinsEx_plus03Ez
                                grid_ULS(iCol, iCount).ToolTipText = "-Ex +0,30Ez"
                            Case enu_TypeCombSEISME.moinsEx_moins03Ez
                                grid_ULS(iCol, iCount).ToolTipText = "-Ex -0,30Ez"
                        End Select

                    Else
                        ' The displayed value comes from CoefCombination rather than from the raw
                        ' coefficient, formatted with two decimals, e.g. 1.5 becomes 1.50.
                        grid_ULS(iCol, iCount).Value = Format(CoefCombination(MyPortique.CombinaisonsELU(I), MyPortique.CasCharges, k, False), "0.00")
                    End If

                End If
            End If
        Next k

    End Sub

    ''' <summary>
    ''' Rebuilds the ULS rows: one per active load case in load-case order, with the Screw box
    ''' cleared, a 1-based row number, the case notation and a label. Load case 0 is labelled as
    ''' permanent loads whatever its type; other labels depend on the type, and types not listed get
    ''' none.
    ''' </summary>
    Private Sub Remplir_grid_ULS_Fixed()
        Dim i As Integer
        Dim Description As String
        Dim irow As Integer

        Me.grid_ULS.Rows.Clear()

        irow = -1
        For i = 0 To MyPortique.CasCharges.Count - 1

            If (MyPortique.CasCharges(i).lActive) Then

                irow = irow + 1

                Me.grid_ULS.Rows.Add()
                Me.grid_ULS.Rows(irow).Height = Constants.ROWHEIGH
                Me.grid_ULS(col_ULS_Screw.Index, irow).Value = False
                Me.grid_ULS(col_ULS_No.Index, irow).Value = irow + 1
                Me.grid_ULS(col_ULS_Notation.Index, irow).Value = MyPortique.CasCharges(i).Notation
                If i = 0 Then
                    Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_PermanentLoads
                Else

                    Select Case MyPortique.CasCharges(i).Type

                        Case Enu_TypeCasCharges.User
                            Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = MyPortique.CasCharges(i).Description
                        Case Enu_TypeCasCharges.Neige
                            '-----------------------------------------------------
                            '---- Cas de charge Neige -> traduction obligatoire
                            '-----------------------------------------------------
                            Select Case CInt(MyPortique.CasCharges(i).Notation.Substring(1, 1))
                                ' The second character of the notation must be a digit: 1 gives
                                ' snow without drift, 2 with drift (tagged case ii when the
                                ' building reports two drift cases), and 3 with drift, case iii.
                                Case 1
                                    Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Neige(0)
                                Case 2
                                    If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                        Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Neige(1) & " (" & str_Case & " ii)"
                                    Else
                                        Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Neige(1)
                                    End If
                                Case 3
                                    Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Neige(1) & " (" & str_Case & " iii)"
                            End Select
                            '-----------------------------------------------------
                            '----- Cas de charge Vent
                            '-----------------------------------------------------
                        Case Enu_TypeCasCharges.Vent
                            ' Wind descriptions start with an orientation index from 0 to 3
                            ' followed by a comma; the index picks the translated orientation and
                            ' the text from the comma on is appended. Example: a leading 2 gives
                            ' the wind word, Longpan 1, then the rest of the description.
                            Description = MyPortique.CasCharges(i).Description
                            Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Wind & " " & str_Orientation(CInt(Description.Substring(0, Description.IndexOf(",")))) & Description.Substring(Description.IndexOf(","))
                            '-----------------------------------------------------
                            '----- Cas de charge Neige accidentelle
                            '-----------------------------------------------------
                        Case Enu_TypeCasCharges.NeigeAccidentelle
                            ' CInt(True) is -1 in Visual Basic, so a notation digit of 1 gives
                            ' index 0 (without drift) and any other digit gives index 1 (with
                            ' drift); the accidental tag is then appended.
                            Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Neige(1 + CInt(CInt(MyPortique.CasCharges(i).Notation.Substring(1, 1)) = 1)) & " (" & str_Accidental & ")"
                            '-----------------------------------------------------
                            '------ Cas de charge Sisme
                            '-----------------------------------------------------
                        Case Enu_TypeCasCharges.Seisme
                            Me.grid_ULS(col_ULS_LoadCase.Index, irow).Value = str_Seisme
                        Case Else

                    End Select

                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Removes every combination column, from the right end back to just after the load-case
    ''' column, so the indices still to be removed stay valid; it then adds one column per ULS
    ''' combination in list order, keeping column and list positions aligned.
    ''' </summary>
    Private Sub Remplir_grid_ULS()
        Dim i As Integer, j As Integer

        '------- Effacement des colonnes existantes
        For i = grid_ULS.ColumnCount - 1 To col_ULS_LoadCase.Index + 1 Step -1
            grid_ULS.Columns.RemoveAt(i)
        Next i

        For j = 0 To MyPortique.CombinaisonsELU.Count - 1
            Remplir_ULS(j, col_ULS_LoadCase.Index + j + 1)
        Next

        ' Filter flags are sized from the current row count and cleared, so Remplir_grid_ULS_Fixed
        ' must have run first.
        ReDim lstLoadCaseULSChecked(grid_ULS.RowCount - 1)
        For i = 0 To grid_ULS.RowCount - 1
            lstLoadCaseULSChecked(i) = False
        Next i

        ' No combination column is selected after a rebuild, so Remove starts disabled.
        btn_Remove.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears each ULS filter flag and its check box; the next Update_VisibleColumns then shows
    ''' every combination column again.
    ''' </summary>
    Private Sub Initialise_Screw_ULS()
        Dim j As Integer

        For j = 0 To grid_ULS.RowCount - 1
            lstLoadCaseULSChecked(j) = False
            grid_ULS(col_ULS_Screw.Index, j).Value = False
        Next j

    End Sub

    ''' <summary>
    ''' Each added column resizes the form, except while lBuild is set.
    ''' </summary>
    Private Sub grid_ULS_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_ULS.ColumnAdded

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount)

    End Sub

    Private Sub grid_ULS_ColumnRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_ULS.ColumnRemoved

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount)

    End Sub

    ''' <summary>
    ''' Sizes grid_ULS, the tab control and the form from a column count that includes the four
    ''' fixed columns. Up to NBMAXLINES rows show in full; beyond that the height is capped and the
    ''' width gains a vertical scroll bar. More than 10 columns caps the width at NBMAXCOLUMNS
    ''' combination columns and adds a horizontal scroll bar height. Does nothing while lBuild is
    ''' set.
    ''' </summary>
    Private Sub Update_Size_grid_ULS(ByVal nbColumns As Integer, ByVal nbRows As Integer)
        Dim SHS As Integer
        Dim SVS As Integer
        Dim NLines As Integer

        If lBuild Then
            Exit Sub
        End If

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination

        SHS = System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight
        SVS = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth

        ' Callers pass the grid's row count, so the capped branch runs only with more than 26
        ' rows; e.g. 30 rows give NLines 26, while 12 rows use the second branch with all 12.
        NLines = Math.Min(grid_ULS.RowCount, NBMAXLINES)
        If nbRows > NLines Then

            If nbColumns > 10 Then
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + (NLines * Constants.ROWHEIGH) + SHS + 2
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + (CWITH * NBMAXCOLUMNS) + SVS + 3
            Else
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + (NLines * Constants.ROWHEIGH) + 2
                ' Example with 8 columns: the four fixed widths + 4 × 60 + the vertical scroll bar
                ' width + 3.
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + ((nbColumns - 4) * CWITH) + SVS + 3
            End If

        Else

            If nbColumns > 10 Then
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + (nbRows * Constants.ROWHEIGH) + SHS + 2
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + (CWITH * NBMAXCOLUMNS) + 3
            Else
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + (nbRows * Constants.ROWHEIGH) + 2
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + ((nbColumns - 4) * CWITH) + 3
            End If

        End If
        ' The tab never gets narrower than the fixed columns plus 120 pixels, even when few or no
        ' combination columns exist.
        tab_LimitStates.Width = grid_ULS.Left + Math.Max(grid_ULS.Width, col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + 120 + 3) + 15

        Me.Width = tab_LimitStates.Left + tab_LimitStates.Width + 16

        tab_LimitStates.Height = grid_ULS.Top + grid_ULS.Height + 32

        ' Form height leaves three button heights plus a margin below the tab control.
        Me.Height = tab_LimitStates.Top + tab_LimitStates.Height + (3 * btn_Add.Height) + 44

    End Sub

    Private Sub grid_ULS_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_ULS.RowsAdded

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount)

    End Sub

    Private Sub grid_ULS_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_ULS.RowsRemoved

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount)

    End Sub

    ''' <summary>
    ''' Handles both clicks and double clicks on the Screw check box; each toggles the row's flag in
    ''' lstLoadCaseULSChecked and refreshes column visibility, so the filter follows the flag array
    ''' rather than the cell value.
    ''' </summary>
    Private Sub grid_ULS_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ULS.CellContentClick, grid_ULS.CellContentDoubleClick

        If e.ColumnIndex = col_ULS_Screw.Index AndAlso e.RowIndex >= 0 Then
            lstLoadCaseULSChecked(e.RowIndex) = Not (lstLoadCaseULSChecked(e.RowIndex))
            Update_VisibleColumns()
        End If

    End Sub

    ''' <summary>
    ''' Clicking a combination header toggles its active state, and lDisplayResults follows lActive.
    ''' Subtracting 4, the count of fixed columns, maps the column to the list, e.g. column 4 to
    ''' combination 0; header text, colour and tooltip are then rebuilt and the counts refreshed.
    ''' </summary>
    Private Sub grid_ULS_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grid_ULS.ColumnHeaderMouseClick

        Dim iCombinaison As Integer

        If e.ColumnIndex > col_ULS_LoadCase.Index Then

            iCombinaison = e.ColumnIndex - 4 ' nombre de colonnes fixes

            '------ !caractéristique de la combinaison           
            MyPortique.CombinaisonsELU(iCombinaison).lActive = Not MyPortique.CombinaisonsELU(iCombinaison).lActive
            MyPortique.CombinaisonsELU(iCombinaison).lDisplayResults = MyPortique.CombinaisonsELU(iCombinaison).lActive

            If MyPortique.CombinaisonsELU(iCombinaison).lActive Then
                grid_ULS.Columns.Item(e.ColumnIndex).HeaderText = str_ULS & Format(iCombinaison + 1, "000") & " (" & str_Active & ")"
                grid_ULS.Columns.Item(e.ColumnIndex).DefaultCellStyle.ForeColor = Color.Red
            Else
                grid_ULS.Columns.Item(e.ColumnIndex).HeaderText = str_ULS & Format(iCombinaison + 1, "000") & " (" & str_Inactive & ")"
                grid_ULS.Columns.Item(e.ColumnIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If

            If MyPortique.CombinaisonsELU(iCombinaison).lActive Then
                grid_ULS.Columns.Item(e.ColumnIndex).ToolTipText = str_Deactivate
            Else
                grid_ULS.Columns.Item(e.ColumnIndex).ToolTipText = str_Activate
            End If
            Update_nbCombinations()
        End If

    End Sub

    ''' <summary>
    ''' Moves the red marker in column 0 to the selected row and stores the selected cell in the
    ''' shared fields. Remove is enabled only for a user combination: the offset from
    ''' col_ULS_LoadCase must lie between 1 and the combination count. Example: load-case column 3
    ''' and column 5 selected give offset 2, i.e. combination 1.
    ''' </summary>
    Private Sub grid_ULS_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_ULS.SelectionChanged
        Dim i As Integer
        'Avant de déplacer la case sélectionnée, il faut remettre le fond d'origine
        For i = 0 To grid_ULS.RowCount - 1
            grid_ULS(0, i).Style.BackColor = SystemColors.Control
        Next i

        ' A selection in column 0 itself counts as none, so it clears the marker and disables
        ' Remove.
        If grid_ULS.SelectedCells.Count > 0 AndAlso grid_ULS.SelectedCells(0).ColumnIndex > 0 Then
            grid_ULS(0, grid_ULS.SelectedCells(0).RowIndex).Style.BackColor = Color.Red
            iSelectedRow = grid_ULS.SelectedCells(0).RowIndex
            iSelectedCol = grid_ULS.SelectedCells(0).ColumnIndex
            btn_Remove.Enabled = ((iSelectedCol - col_ULS_LoadCase.Index > 0 AndAlso iSelectedCol - col_ULS_LoadCase.Index < MyPortique.CombinaisonsELU.Count + 1) AndAlso Not (MyPortique.CombinaisonsELU(iSelectedCol - col_ULS_LoadCase.Index - 1).lAutoCombination))
        Else
            btn_Remove.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the edited cell before editing starts, clears any earlier error text and colour, and
    ''' marks the row; the Screw column is skipped so toggling a check box doesn't move the stored
    ''' cell.
    ''' </summary>
    Private Sub grid_ULS_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_ULS.CellBeginEdit

        If e.ColumnIndex = col_ULS_Screw.Index Then
            Exit Sub
        End If

        iSelectedRow = e.RowIndex
        iSelectedCol = e.ColumnIndex


        Me.grid_ULS(iSelectedCol, iSelectedRow).ErrorText = String.Empty
        Me.grid_ULS(iSelectedCol, iSelectedRow).Style.ForeColor = ColorOK
        Me.grid_ULS(0, iSelectedRow).Style.BackColor = Color.Red

    End Sub

    ''' <summary>
    ''' Writes a typed value back into the combination. The row becomes a load-case index through
    ''' iCaseFromRowIndexULS and the column becomes a combination index by subtracting
    ''' col_ULS_LoadCase.Index + 1. Example: with case 1 inactive, row 1 maps to case 2, and column
    ''' 6 with the load-case column at 3 maps to combination 2.
    ''' </summary>
    Private Sub grid_ULS_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ULS.CellEndEdit

        Dim ilig As Integer
        Dim iCas As Integer
        Dim Reader_Erreur As Boolean
        Dim newValue As Double

        If e.ColumnIndex = col_ULS_Screw.Index Then
            Exit Sub
        End If

        ilig = iCaseFromRowIndexULS(iSelectedRow)
        iCas = iSelectedCol - col_ULS_LoadCase.Index - 1 '-1 pour les deux dernières colonnes fixes

        ' Emptying a cell sets the coefficient to 0 without any range check.
        If grid_ULS(iSelectedCol, iSelectedRow).Value <> String.Empty Then
            With grid_ULS(iSelectedCol, iSelectedRow)

                ' A True result from ValideSaisieTextBox takes the error path: the cell gets the
                ' error message and colour and the coefficient is left unchanged; otherwise
                ' newValue, within 0 to 2, is stored.
                If ValideSaisieTextBox(.Value, True, True, COMBMIN, True, True, COMBMAX, 1, False, newValue) Then
                    GestionErreurDataGridViewCell(grid_ULS(iSelectedCol, iSelectedRow), COMBMIN, True, True, COMBMAX, True, True, 1, False, Reader_Erreur, "coef", _
                    str_ERRVALEUR, _
                    str_ERRVALNUM, _
                    str_ERRVALHLIM, _
                    str_ERRVALINT, _
                    String.Empty)
                    grid_ULS(iSelectedCol, iSelectedRow).Style.ForeColor = ColorError
                Else
                    MyPortique.CombinaisonsELU(iCas).Coefficients(ilig) = newValue
                    ' The cell is rewritten in two-decimal form, e.g. 1.5 is shown as 1.50.
                    grid_ULS(iSelectedCol, iSelectedRow).Value = Format(newValue, "0.00")

                    ' An invalid combination only triggers a warning; the value is kept and btn_OK
                    ' checks the combination again.
                    If Not (IsCombinationValid(MyPortique.CombinaisonsELU(iCas))) Then
                        MsgBox(msg_NotCorrect, vbOKOnly + vbCritical, Me.Text)
                    End If

                End If
            End With

        Else
            MyPortique.CombinaisonsELU(iCas).Coefficients(ilig) = 0.0
        End If

    End Sub

    '*******************************************************************************************
    '* Fonctions Interface DataGridView SLS
    '*******************************************************************************************
    Private Sub Remplir_SLS(ByVal I As Integer, ByVal iCol As Integer)
        ' Mirrors Remplir_ULS for SLS with two differences: accidental snow and seismic cases are
        ' skipped when counting rows, and only coefficients greater than 0 are written, so a
        ' negative one shows as an empty cell.
        Dim k As Integer
        Dim iCount As Integer

        If MyPortique.CombinaisonsELS(I).lActive Then
            grid_SLS.Columns.Add(SLSColumnName & I, str_SLS & Format(MyPortique.CombinaisonsELS(I).iName, "000") & " (" & str_Active & ")")
        Else
            grid_SLS.Columns.Add(SLSColumnName & I, str_SLS & Format(MyPortique.CombinaisonsELS(I).iName, "000") & " (" & str_Inactive & ")")
        End If

        '----------------Mise à jour des propriétés de la colonne afin d'accepter la saisie
        With Me.grid_SLS.Columns(iCol)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Width = CWITH
            .ReadOnly = (MyPortique.CombinaisonsELS(I).lAutoCombination)
            If (.ReadOnly) Then
                .DefaultCellStyle.BackColor = SystemColors.Control
            Else
                .DefaultCellStyle.BackColor = SystemColors.Window
            End If
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Resizable = DataGridViewTriState.NotSet
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If MyPortique.CombinaisonsELS(I).lActive Then
                .DefaultCellStyle.ForeColor = Color.Red
            Else
                .DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
            .FillWeight = 1
            If MyPortique.CombinaisonsELS(I).lActive Then
                .ToolTipText = str_Deactivate
            Else
                .ToolTipText = str_Activate
            End If
        End With

        iCount = -1
        For k = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(k).lActive AndAlso MyPortique.CasCharges(k).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(k).Type <> Enu_TypeCasCharges.Seisme Then
                iCount = iCount + 1
                If MyPortique.CombinaisonsELS(I).Coefficients(k) > 0.0 Then
                    grid_SLS(iCol, iCount).Value = Format(CoefCombination(MyPortique.CombinaisonsELS(I), MyPortique.CasCharges, k, False), "0.00")
                End If
            End If
        Next k

    End Sub

    ''' <summary>
    ''' Builds the SLS rows like Remplir_grid_ULS_Fixed but leaves out accidental snow and seismic
    ''' cases, so the same load case can have a different row number in each grid.
    ''' </summary>
    Private Sub Remplir_grid_SLS_Fixed()
        Dim i As Integer
        Dim Description As String
        Dim irow As Integer

        Me.grid_SLS.Rows.Clear()

        irow = -1
        For i = 0 To MyPortique.CasCharges.Count - 1

            If MyPortique.CasCharges(i).lActive AndAlso
                MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso
                MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then

                irow = irow + 1

                Me.grid_SLS.Rows.Add()
                Me.grid_SLS.Rows.Item(irow).Height = Constants.ROWHEIGH
                Me.grid_SLS(col_SLS_Screw.Index, irow).Value = False
                Me.grid_SLS(col_SLS_No.Index, irow).Value = irow + 1
                Me.grid_SLS(col_SLS_Notation.Index, irow).Value = MyPortique.CasCharges(i).Notation
                If i = 0 Then
                    Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_PermanentLoads
                Else
                    Select Case MyPortique.CasCharges(i).Type
                        Case Enu_TypeCasCharges.User
                            Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = MyPortique.CasCharges(i).Description
                        Case Enu_TypeCasCharges.Neige
                            '-----------------------------------------------------
                            '---- Cas de charge Neige -> traduction obligatoire
                            '-----------------------------------------------------
                            Select Case CInt(MyPortique.CasCharges(i).Notation.Substring(1, 1))
                                Case 1
                                    Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Neige(0)
                                Case 2
                                    If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                        Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Neige(1) & " (" & str_Case & " ii)"
                                    Else
                                        Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Neige(1)
                                    End If
                                Case 3
                                    Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Neige(1) & " (" & str_Case & " iii)"
                            End Select
                            '-----------------------------------------------------
                            '----- Cas de charge Vent
                            '-----------------------------------------------------
                        Case Enu_TypeCasCharges.Vent
                            Description = MyPortique.CasCharges(i).Description
                            Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Wind & " " & str_Orientation(CInt(Description.Substring(0, Description.IndexOf(",")))) & Description.Substring(Description.IndexOf(","))
                            '-----------------------------------------------------
                            '----- Cas de charge Neige accidentelle
                            '-----------------------------------------------------
                        Case Enu_TypeCasCharges.NeigeAccidentelle
                            Me.grid_SLS(col_SLS_LoadCase.Index, irow).Value = str_Neige(1 + CInt(CInt(MyPortique.CasCharges(i).Notation.Substring(1, 1)) = 1)) & " (" & str_Accidental & ")"
                        Case Else

                    End Select

                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Same rebuild as Remplir_grid_ULS, applied to the SLS list and grid_SLS.
    ''' </summary>
    Private Sub Remplir_grid_SLS()
        Dim i As Integer, j As Integer

        '------- Effacement des colonnes existantes
        For i = grid_SLS.ColumnCount - 1 To col_SLS_LoadCase.Index + 1 Step -1
            grid_SLS.Columns.RemoveAt(i)
        Next

        For j = 0 To MyPortique.CombinaisonsELS.Count - 1
            Remplir_SLS(j, col_SLS_LoadCase.Index + j + 1)
        Next

        ' Sized from the SLS row count, which can be smaller than the ULS one because of the
        ' skipped case types.
        ReDim lstLoadCaseSLSChecked(grid_SLS.RowCount - 1)
        For i = 0 To grid_SLS.RowCount - 1
            lstLoadCaseSLSChecked(i) = False
        Next

        btn_Remove.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears each SLS filter flag and its check box so all SLS combination columns can show again.
    ''' </summary>
    Private Sub Initialise_Screw_SLS()
        Dim j As Integer

        For j = 0 To grid_SLS.RowCount - 1
            lstLoadCaseSLSChecked(j) = False
            grid_SLS(col_SLS_Screw.Index, j).Value = False
        Next j

    End Sub

    Private Sub grid_SLS_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_SLS.ColumnAdded

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount)

    End Sub

    Private Sub grid_SLS_ColumnRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_SLS.ColumnRemoved

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount)

    End Sub
    ''' <summary>
    ''' Same sizing rules and worked numbers as Update_Size_grid_ULS, applied to grid_SLS.
    ''' </summary>
    Private Sub Update_Size_grid_SLS(ByVal nbColumns As Integer, ByVal nbRows As Integer)
        Dim SHS As Integer
        Dim SVS As Integer
        Dim NLines As Integer

        If lBuild Then
            Exit Sub
        End If

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination

        SHS = System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight
        SVS = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth

        NLines = Math.Min(grid_SLS.RowCount, NBMAXLINES)
        If nbRows > NLines Then

            If nbColumns > 10 Then
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + (NLines * Constants.ROWHEIGH) + SHS + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + (CWITH * NBMAXCOLUMNS) + SVS + 3
            Else
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + (NLines * Constants.ROWHEIGH) + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + ((nbColumns - 4) * CWITH) + SVS + 3
            End If

        Else

            If nbColumns > 10 Then
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + (nbRows * Constants.ROWHEIGH) + SHS + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + (CWITH * NBMAXCOLUMNS) + 3
            Else
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + (nbRows * Constants.ROWHEIGH) + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + ((nbColumns - 4) * CWITH) + 3
            End If

        End If
        tab_LimitStates.Width = grid_SLS.Left + Math.Max(grid_SLS.Width, col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + 120 + 3) + 15

        Me.Width = tab_LimitStates.Left + tab_LimitStates.Width + 16

        tab_LimitStates.Height = grid_SLS.Top + grid_SLS.Height + 32

        Me.Height = tab_LimitStates.Top + tab_LimitStates.Height + (3 * btn_Add.Height) + 44

    End Sub

    Private Sub grid_SLS_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_SLS.RowsAdded

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount)

    End Sub

    Private Sub grid_SLS_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_SLS.RowsRemoved

        '------Mise à jour de la taille du grid_combination, de la tab_LimitStates et de la frm_Combination
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount)

    End Sub

    ''' <summary>
    ''' Toggles the SLS filter flag of the clicked row and refreshes column visibility, as the ULS
    ''' handler does.
    ''' </summary>
    Private Sub grid_SLS_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_SLS.CellContentClick, grid_SLS.CellContentDoubleClick
        If e.ColumnIndex = col_SLS_Screw.Index AndAlso e.RowIndex >= 0 Then
            lstLoadCaseSLSChecked(e.RowIndex) = Not (lstLoadCaseSLSChecked(e.RowIndex))
            Update_VisibleColumns()
        End If

    End Sub

    ''' <summary>
    ''' Toggles the active state of the clicked SLS combination and sets lDisplayResults to match;
    ''' the subtraction of 4 assumes the four fixed columns.
    ''' </summary>
    Private Sub grid_SLS_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grid_SLS.ColumnHeaderMouseClick
        Dim iCombinaison As Integer

        If e.ColumnIndex > col_SLS_LoadCase.Index Then

            iCombinaison = e.ColumnIndex - 4 ' nombre de colonnes fixes

            '------ !caractéristique de la combinaison           
            MyPortique.CombinaisonsELS(iCombinaison).lActive = Not MyPortique.CombinaisonsELS(iCombinaison).lActive
            MyPortique.CombinaisonsELS(iCombinaison).lDisplayResults = MyPortique.CombinaisonsELS(iCombinaison).lActive

            If MyPortique.CombinaisonsELS(iCombinaison).lActive Then
                grid_SLS.Columns.Item(e.ColumnIndex).HeaderText = str_SLS & Format(iCombinaison + 1, "000") & " (" & str_Active & ")"
                grid_SLS.Columns.Item(e.ColumnIndex).DefaultCellStyle.ForeColor = Color.Red
            Else
                grid_SLS.Columns.Item(e.ColumnIndex).HeaderText = str_SLS & Format(iCombinaison + 1, "000") & " (" & str_Inactive & ")"
                grid_SLS.Columns.Item(e.ColumnIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If

            If MyPortique.CombinaisonsELS(iCombinaison).lActive Then
                grid_SLS.Columns.Item(e.ColumnIndex).ToolTipText = str_Deactivate
            Else
                grid_SLS.Columns.Item(e.ColumnIndex).ToolTipText = str_Activate
            End If
            Update_nbCombinations()
        End If

    End Sub

    ''' <summary>
    ''' SLS counterpart of grid_ULS_SelectionChanged; it writes the same shared iSelectedRow and
    ''' iSelectedCol.
    ''' </summary>
    Private Sub grid_SLS_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_SLS.SelectionChanged
        Dim i As Integer
        'Avant de déplacer la case sélectionnée, il faut remettre le fond d'origine
        For i = 0 To grid_SLS.RowCount - 1
            grid_SLS(0, i).Style.BackColor = SystemColors.Control
        Next i

        If grid_SLS.SelectedCells.Count > 0 AndAlso grid_SLS.SelectedCells(0).ColumnIndex > 0 Then
            grid_SLS(0, grid_SLS.SelectedCells(0).RowIndex).Style.BackColor = Color.Red
            iSelectedRow = grid_SLS.SelectedCells(0).RowIndex
            iSelectedCol = grid_SLS.SelectedCells(0).ColumnIndex
            ' Enabled only when the column offset is between 1 and the SLS combination count and
            ' that combination is not automatic.
            btn_Remove.Enabled = ((iSelectedCol - col_SLS_LoadCase.Index > 0 AndAlso iSelectedCol - col_SLS_LoadCase.Index < MyPortique.CombinaisonsELS.Count + 1) AndAlso Not (MyPortique.CombinaisonsELS(iSelectedCol - col_SLS_LoadCase.Index - 1).lAutoCombination))
        Else
            btn_Remove.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the edited SLS cell, clears its error state and marks the row; Screw clicks are
    ''' ignored.
    ''' </summary>
    Private Sub grid_SLS_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_SLS.CellBeginEdit

        If e.ColumnIndex = col_SLS_Screw.Index Then
            Exit Sub
        End If

        iSelectedRow = e.RowIndex
        iSelectedCol = e.ColumnIndex

        Me.grid_SLS(iSelectedCol, iSelectedRow).ErrorText = String.Empty
        Me.grid_SLS(iSelectedCol, iSelectedRow).Style.ForeColor = ColorOK
        Me.grid_SLS(0, iSelectedRow).Style.BackColor = Color.Red

    End Sub

    Private Sub grid_SLS_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_SLS.CellEndEdit

        Dim ilig As Integer
        Dim iCas As Integer
        Dim Reader_Erreur As Boolean
        Dim newValue As Double

        If e.ColumnIndex = col_SLS_Screw.Index Then
            Exit Sub
        End If

        ' Uses the SLS row mapping, which skips accidental snow and seismic cases, so the
        ' load-case index matches Remplir_grid_SLS_Fixed.
        ilig = iCaseFromRowIndexSLS(iSelectedRow)
        iCas = iSelectedCol - col_SLS_LoadCase.Index - 1 '-1 pour les deux dernières colonnes fixes

        ' Apart from the row mapping, validation, storage and warning follow the ULS rules: empty
        ' sets 0, out-of-range values are rejected, 0 to 2 is accepted.
        If grid_SLS(iSelectedCol, iSelectedRow).Value <> String.Empty Then
            With grid_SLS(iSelectedCol, iSelectedRow)

                If ValideSaisieTextBox(.Value, True, True, COMBMIN, True, True, COMBMAX, 1, False, newValue) Then
                    GestionErreurDataGridViewCell(grid_SLS(iSelectedCol, iSelectedRow), COMBMIN, True, True, COMBMAX, True, True, 1, False, Reader_Erreur, "coef", _
                    str_ERRVALEUR, _
                    str_ERRVALNUM, _
                    str_ERRVALHLIM, _
                    str_ERRVALINT, _
                    String.Empty)
                    grid_SLS(iSelectedCol, iSelectedRow).Style.ForeColor = ColorError
                Else
                    MyPortique.CombinaisonsELS(iCas).Coefficients(ilig) = newValue
                    grid_SLS(iSelectedCol, iSelectedRow).Value = Format(newValue, "0.00")

                    If Not (IsCombinationValid(MyPortique.CombinaisonsELS(iCas))) Then
                        MsgBox(msg_NotCorrect, vbOKOnly + vbCritical, Me.Text)
                    End If

                End If
            End With
        Else
            MyPortique.CombinaisonsELS(iCas).Coefficients(ilig) = 0.0
        End If

    End Sub

    ''' <summary>
    ''' Appends a user combination to the current tab's list and adds its column. Coefs covers every
    ''' load case, active or not, with 1.0 for case 0 and 0 elsewhere. The new iName is the last
    ''' combination's iName plus one, or 1 for an empty list; e.g. a last iName of 12 gives 13.
    ''' </summary>
    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click
        Dim iname As Integer
        Dim Coefs() As Double

        ReDim Coefs(MyPortique.CasCharges.Count - 1)
        Coefs(0) = 1.0

        ' A Tag of SLS sends the new combination to the SLS list even while the ULS tab is
        ' showing.
        If tab_LimitStates.SelectedIndex = 1 OrElse Me.Tag = "SLS" Then
            ' Filter flags are cleared first so the new column, whose only nonzero coefficient is
            ' for case 0, is not hidden by an active filter.
            Initialise_Screw_SLS()
            Update_VisibleColumns()

            If MyPortique.CombinaisonsELS.Count = 0 Then
                iname = 1
            Else
                iname = MyPortique.CombinaisonsELS(MyPortique.CombinaisonsELS.Count - 1).iName + 1
            End If
            MyPortique.CombinaisonsELS.Add(New Cls_Combinaison(iname, Coefs, -1, True, False, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
            ' Count + 3 equals col_SLS_LoadCase.Index + 1 + the new list index when the fixed
            ' columns occupy indices 0 to 3.
            Remplir_SLS(MyPortique.CombinaisonsELS.Count - 1, MyPortique.CombinaisonsELS.Count + 3) ' nombre de colonnes fixes
            ' Scrolls to the new column and selects its top cell, which runs SelectionChanged and
            ' stores that cell for Remove.
            grid_SLS.FirstDisplayedScrollingColumnIndex = grid_SLS.ColumnCount - 1
            grid_SLS(grid_SLS.ColumnCount - 1, 0).Selected = True
        Else
            Initialise_Screw_ULS()
            Update_VisibleColumns()
            If MyPortique.CombinaisonsELU.Count = 0 Then
                iname = 1
            Else
                iname = MyPortique.CombinaisonsELU(MyPortique.CombinaisonsELU.Count - 1).iName + 1
            End If
            MyPortique.CombinaisonsELU.Add(New Cls_Combinaison(iname, Coefs, -1, True, False, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
            ' Same column rule as the SLS branch: Count + 3 is the index the new ULS column
            ' receives.
            Remplir_ULS(MyPortique.CombinaisonsELU.Count - 1, MyPortique.CombinaisonsELU.Count + 3) ' nombre de colonnes fixes
            grid_ULS.FirstDisplayedScrollingColumnIndex = grid_ULS.ColumnCount - 1
            grid_ULS(grid_ULS.ColumnCount - 1, 0).Selected = True
        End If
        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes both the combination at the stored column offset and
    ''' that column, so the remaining columns stay tied to their list positions. iSelectedCol must
    ''' still point at a combination column of the list chosen here.
    ''' </summary>
    Private Sub btn_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Remove.Click

        Frm_MsgBoxYesNo.Icon = Me.Icon
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = msg_Remove

        If Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes Then

            ' The same tab and Tag test as btn_Add_Click decides which list and grid are changed.
            If tab_LimitStates.SelectedIndex = 1 OrElse Me.Tag = "SLS" Then
                MyPortique.CombinaisonsELS.RemoveAt(iSelectedCol - col_SLS_LoadCase.Index - 1) '-1 pour les deux dernières colonnes fixes
                grid_SLS.Columns.RemoveAt(iSelectedCol)
            Else
                MyPortique.CombinaisonsELU.RemoveAt(iSelectedCol - col_ULS_LoadCase.Index - 1) '-1 pour les deux dernières colonnes fixes
                grid_ULS.Columns.RemoveAt(iSelectedCol)
            End If

        End If
        ' Frm_MsgBoxYesNo is disposed after each use, whatever the answer.
        Frm_MsgBoxYesNo.Dispose()
        ' Refreshes visibility, size and counters whether or not anything was removed.
        Update_VisibleColumns()
        Update_nbCombinations()

    End Sub

    ''' <summary>
    ''' Activates every combination of the current tab, also turning on lDisplayResults, and
    ''' rewrites each header, colour and tooltip; columns and list are walked together from the
    ''' first combination column.
    ''' </summary>
    Private Sub btn_ActiveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ActiveAll.Click
        Dim iCombinaison As Integer
        Dim i As Integer

        '------ Serviceability Limit States 
        If tab_LimitStates.SelectedIndex = 1 Then

            For i = col_SLS_LoadCase.Index + 1 To grid_SLS.ColumnCount - 1
                iCombinaison = i - col_SLS_LoadCase.Index - 1 ' nombre de colonnes fixes

                '------ !caractéristique de la combinaison           
                If Not MyPortique.CombinaisonsELS(iCombinaison).lActive Then
                    MyPortique.CombinaisonsELS(iCombinaison).lActive = True
                    MyPortique.CombinaisonsELS(iCombinaison).lDisplayResults = True
                End If
                ' Header number here is the list position plus one.
                grid_SLS.Columns.Item(i).HeaderText = str_SLS & Format(iCombinaison + 1, "000") & " (" & str_Active & ")"
                grid_SLS.Columns.Item(i).DefaultCellStyle.ForeColor = Color.Red

                grid_SLS.Columns.Item(i).ToolTipText = str_Deactivate
            Next i

        Else

            For i = col_ULS_LoadCase.Index + 1 To grid_ULS.ColumnCount - 1
                iCombinaison = i - col_ULS_LoadCase.Index - 1 ' nombre de colonnes fixes

                '------ !caractéristique de la combinaison           
                If Not MyPortique.CombinaisonsELU(iCombinaison).lActive Then
                    MyPortique.CombinaisonsELU(iCombinaison).lActive = True
                    MyPortique.CombinaisonsELU(iCombinaison).lDisplayResults = True
                End If
                grid_ULS.Columns.Item(i).HeaderText = str_ULS & Format(iCombinaison + 1, "000") & " (" & str_Active & ")"
                grid_ULS.Columns.Item(i).DefaultCellStyle.ForeColor = Color.Red

                grid_ULS.Columns.Item(i).ToolTipText = str_Deactivate
            Next i
        End If
        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Deactivates every combination of the current tab and rewrites the headers; unlike the header
    ''' click, lDisplayResults is left as it was.
    ''' </summary>
    Private Sub btn_DeactiveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeactiveAll.Click
        Dim iCombinaison As Integer
        Dim i As Integer

        '------ Serviceability Limit States 
        If tab_LimitStates.SelectedIndex = 1 Then

            For i = col_SLS_LoadCase.Index + 1 To grid_SLS.ColumnCount - 1
                iCombinaison = i - col_SLS_LoadCase.Index - 1 ' nombre de colonnes fixes

                '------ !caractéristique de la combinaison           
                If MyPortique.CombinaisonsELS(iCombinaison).lActive Then
                    MyPortique.CombinaisonsELS(iCombinaison).lActive = False
                End If
                grid_SLS.Columns.Item(i).HeaderText = str_SLS & Format(iCombinaison + 1, "000") & " (" & str_Inactive & ")"
                grid_SLS.Columns.Item(i).DefaultCellStyle.ForeColor = SystemColors.ControlText

                grid_SLS.Columns.Item(i).ToolTipText = str_Activate
            Next i

        Else

            For i = col_ULS_LoadCase.Index + 1 To grid_ULS.ColumnCount - 1
                iCombinaison = i - col_ULS_LoadCase.Index - 1 ' nombre de colonnes fixes

                '------ !caractéristique de la combinaison           
                If MyPortique.CombinaisonsELU(iCombinaison).lActive Then
                    MyPortique.CombinaisonsELU(iCombinaison).lActive = False
                End If
                grid_ULS.Columns.Item(i).HeaderText = str_ULS & Format(iCombinaison + 1, "000") & " (" & str_Inactive & ")"
                grid_ULS.Columns.Item(i).DefaultCellStyle.ForeColor = SystemColors.ControlText

                grid_ULS.Columns.Item(i).ToolTipText = str_Activate
            Next i
        End If
        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Validates and commits. Only user combinations go through IsCombinationValid; if any fail,
    ''' their names are listed and the form stays open. Otherwise the building's frame is replaced
    ''' only when the combination counts differ or some combination differs by IsTheSameCombination
    ''' at the same index; then the form closes.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        Dim lCorrect As Boolean = True
        Dim List_Incorrect_ULS As New List(Of Integer)
        Dim List_Incorrect_SLS As New List(Of Integer)
        Dim iCombs_ELU As Integer
        Dim iCombs_ELS As Integer
        Dim lChange As Boolean
        Dim j As Integer
        Dim msg As String
        Dim n1 As Integer
        Dim n2 As Integer
        Dim jComb As Integer

        ' Automatic combinations are skipped, so only user combinations can block OK.
        For iCombs_ELU = 0 To MyPortique.CombinaisonsELU.Count - 1
            If Not (MyPortique.CombinaisonsELU(iCombs_ELU).lAutoCombination) Then
                If Not (IsCombinationValid(MyPortique.CombinaisonsELU(iCombs_ELU))) Then
                    List_Incorrect_ULS.Add(iCombs_ELU)
                    lCorrect = False
                End If
            End If
        Next
        For iCombs_ELS = 0 To MyPortique.CombinaisonsELS.Count - 1
            If Not (MyPortique.CombinaisonsELS(iCombs_ELS).lAutoCombination) Then
                If Not (IsCombinationValid(MyPortique.CombinaisonsELS(iCombs_ELS))) Then
                    List_Incorrect_SLS.Add(iCombs_ELS)
                    lCorrect = False
                End If
            End If
        Next

        If lCorrect Then

            lChange = False

            ' Comparing counts first lets the index loops below assume both lists have the same
            ' length.
            If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count <> MyPortique.CombinaisonsELU.Count OrElse MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count <> MyPortique.CombinaisonsELS.Count Then
                lChange = True
            Else

                For j = 0 To MyPortique.CombinaisonsELU.Count - 1
                    If Not MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(j).IsTheSameCombination(MyPortique.CombinaisonsELU(j)) Then
                        lChange = True
                        Exit For
                    End If
                Next j

                If Not (lChange) Then
                    For j = 0 To MyPortique.CombinaisonsELS.Count - 1
                        If Not MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(j).IsTheSameCombination(MyPortique.CombinaisonsELS(j)) Then
                            lChange = True
                            Exit For
                        End If
                    Next j
                End If

            End If

            If lChange Then

                ' The new frame is built from MyPortique; the report options below then depend on
                ' how many of its combinations are displayed.
                MyBatiment.Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)
                With MyBatiment.Portiques(iPortiqueEnCours)

                    '----- ELU
                    jComb = .nbCombinaisonsELUAffichees

                    ' Each ULS report option that is already on is set from jComb, so it stays on
                    ' only while at least one ULS combination is displayed; options that are off
                    ' stay off.
                    If .NoteCalculPerso.lReactions_ULS Then
                        .NoteCalculPerso.lReactions_ULS = jComb
                    End If
                    If .NoteCalculPerso.lDisplacements_ULS Then
                        .NoteCalculPerso.lDisplacements_ULS = jComb
                    End If
                    If .NoteCalculPerso.lInternalForces_ULS Then
                        .NoteCalculPerso.lInternalForces_ULS = jComb
                    End If
                    '----- ELS
                    jComb = .nbCombinaisonsELSAffichees
                    ' Same rule for the SLS options with the count of displayed SLS combinations.
                    If .NoteCalculPerso.lReactions_SLS Then
                        .NoteCalculPerso.lReactions_SLS = jComb
                    End If
                    If .NoteCalculPerso.lDisplacements_SLS Then
                        .NoteCalculPerso.lDisplacements_SLS = jComb
                    End If
                    If .NoteCalculPerso.lInternalForces_SLS Then
                        .NoteCalculPerso.lInternalForces_SLS = jComb
                    End If

                    '----- Combinaisons pour !analyse desvrésultats
                    .NoteCalculPerso.lReactions = (.NoteCalculPerso.lReactions_LoadCases OrElse _
                                                  .NoteCalculPerso.lReactions_ULS OrElse _
                                                  .NoteCalculPerso.lReactions_SLS)

                    ' Each group flag is recomputed from its load-case, ULS and SLS parts, and
                    ' lAnalysisResults from the three groups.
                    .NoteCalculPerso.lDisplacements = (.NoteCalculPerso.lDisplacements_LoadCases OrElse _
                                                      .NoteCalculPerso.lDisplacements_ULS OrElse _
                                                      .NoteCalculPerso.lDisplacements_SLS)

                    .NoteCalculPerso.lInternalForces = (.NoteCalculPerso.lInternalForces_LoadCases OrElse _
                                                       .NoteCalculPerso.lInternalForces_ULS OrElse _
                                                       .NoteCalculPerso.lInternalForces_SLS)

                    .NoteCalculPerso.lAnalysisResults = (.NoteCalculPerso.lReactions OrElse _
                                                        .NoteCalculPerso.lDisplacements OrElse _
                                                        .NoteCalculPerso.lInternalForces)
                End With
                MyBatiment(iPortiqueEnCours) = True

                '-----------------------------------------------------------------------------------
                '--- Déselection carte résultats et Vérification (liste) 
                '----- Réactivation à la comilation (réinitialisation )
                '-----------------------------------------------------------------------------------
                Frm_PortalPlus.UpdateChecked_Results(False)
                ' Both the results and the criteria entries of the main form are unchecked and
                ' disabled whenever the combinations change.
                Frm_PortalPlus.UpdateEnabled_Results(False)
                Frm_PortalPlus.UpdateChecked_Criteria(False)
                Frm_PortalPlus.UpdateEnabled_Criteria(False)

            End If


            ' Closes whether or not anything changed; FormClosed then releases MyPortique.
            Me.Close()
        Else
            ' Builds the list of failing combinations by iName, e.g. Check combinations : then a
            ' new line with ULS003, ULS007 and another new line with SLS002 when both lists have
            ' failures.
            msg = msg_Check & " : "
            For n1 = 0 To List_Incorrect_ULS.Count - 1
                If n1 = 0 Then
                    msg &= vbNewLine
                Else
                    msg &= ", "
                End If
                msg &= str_ULS & Format(MyPortique.CombinaisonsELU(List_Incorrect_ULS(n1)).iName, "000")
            Next

            For n2 = 0 To List_Incorrect_SLS.Count - 1
                If n2 = 0 Then
                    msg &= vbNewLine
                Else
                    msg &= ", "
                End If
                msg &= str_SLS & Format(MyPortique.CombinaisonsELS(List_Incorrect_SLS(n2)).iName, "000")
            Next n2
            MsgBox(msg, vbOKOnly + vbCritical, Me.Text)

        End If

    End Sub

    ''' <summary>
    ''' Closes without replacing the building's frame with one built from MyPortique.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Converts a ULS grid row to a load-case index by counting active cases; returns -1 when the
    ''' row lies past the last active case. Example: cases 0 and 2 active and 1 inactive make row 1
    ''' return 2.
    ''' </summary>
    Private Function iCaseFromRowIndexULS(ByVal iRow As Integer) As Integer
        Dim i As Integer
        Dim irow1 As Integer

        irow1 = -1
        For i = 0 To MyPortique.CasCharges.Count - 1
            If (MyPortique.CasCharges(i).lActive) Then
                irow1 = irow1 + 1
                If irow1 = iRow Then
                    Return i
                End If
            End If
        Next i
        Return -1

    End Function

    ''' <summary>
    ''' Same mapping as the ULS one, but also skipping accidental snow and seismic cases, as
    ''' Remplir_grid_SLS_Fixed does.
    ''' </summary>
    Private Function iCaseFromRowIndexSLS(ByVal iRow As Integer) As Integer
        Dim i As Integer
        Dim irow1 As Integer

        irow1 = -1
        For i = 0 To MyPortique.CasCharges.Count - 1
            If (MyPortique.CasCharges(i).lActive) AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then
                irow1 = irow1 + 1
                If irow1 = iRow Then
                    Return i
                End If
            End If
        Next i
        Return -1

    End Function

    ''' <summary>
    ''' Counts, per type, the load cases whose coefficient exceeds Constants.ZERO, and rejects the
    ''' combination when snow, wind or accidental snow appears more than once; other types are not
    ''' counted. Example: wind cases at 1.5 and 0.9 give nVent 2 and False, while one snow case at
    ''' 1.5 with one wind case at 0.9 passes. Coefficients at or below Constants.ZERO are not
    ''' counted.
    ''' </summary>
    Private Function IsCombinationValid(ByVal MyCombination As Cls_Combinaison) As Boolean
        '-------------
        'le succès en ELU ne peut être initié que par une action variable à la fois,
        'ainsi que l'action accidentelle neige accidentelle
        '-------------
        Dim nAcc As Int32 = 0 'Compteur du nombre d'actions Neige
        Dim nNeigeAcc As Int32 = 0 'Compteur du nombre d'actions accidentelles Neige Accidentelle
        Dim nVent As Int32 = 0 'Compteur du nombre d'actions Vent
        Dim i As Integer

        For i = 0 To MyPortique.CasCharges.Count - 1
            If MyCombination.Coefficients(i) > Constants.ZERO Then
                If MyPortique.CasCharges(i).Type = Enu_TypeCasCharges.Neige Then nAcc += 1
            End If

            If MyCombination.Coefficients(i) > Constants.ZERO Then
                If MyPortique.CasCharges(i).Type = Enu_TypeCasCharges.Vent Then nVent += 1
            End If
            If MyCombination.Coefficients(i) > Constants.ZERO Then
                If MyPortique.CasCharges(i).Type = Enu_TypeCasCharges.NeigeAccidentelle Then nNeigeAcc += 1
            End If

        Next

        If nAcc > 1 OrElse nVent > 1 OrElse nNeigeAcc > 1 Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Drops the reference to the working frame once the form has closed.
    ''' </summary>
    Private Sub Frm_Combinations_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyPortique = Nothing
    End Sub

End Class
