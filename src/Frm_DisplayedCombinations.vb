' Shows the ULS or SLS load combinations of the current frame in a grid, with one row per load
' case and one column per combination, and lets the user choose which combinations display
' results. On load, load cases and automatic combinations are generated once on the frame in
' MyBatiment, and MyPortique is built from it. Each grid then gets its rows before its columns. A
' hidden last row stores each column's combination index, which header clicks, the buttons and
' column filtering read back. OK copies the lDisplayResults flags from MyPortique to the frame
' only when one of them differs.
Option Explicit On

Imports PortalPlus.Mod_Declarations.Constants

''' <summary>
''' Cette classe contient toutes les variables permettant la declaration et la sélection des combinaisons
''' ULS et SLS
''' </summary>
''' <remarks></remarks>
Public Class Frm_DisplayedCombinations

    ''' <summary>
    ''' Contient toutes les combinaisons pour une configuration donnée
    ''' </summary>
    ''' <remarks></remarks>
    Private MyPortique As Cls_Portique

    ''' <summary>
    ''' Nombre maximum de lignes affichées dans un tableau
    ''' </summary>
    ''' <remarks></remarks>
    Const NBMAXLINES As Short = 25

    ''' <summary>
    ''' Nombre maximum de colonnes affichées dans un tableau
    ''' </summary>
    ''' <remarks></remarks>
    Const NBMAXCOLUMNS As Short = 6

    ''' <summary>
    ''' Élargissement de colonne en cas de scrollbar horizontal
    ''' </summary>
    ''' <remarks></remarks>
    Const CWITH As Short = 60

    ''' <summary>
    ''' Libellé qui doit figurer au dessus de la première ligne du tableau
    ''' </summary>
    ''' <remarks></remarks>
    Dim str_PermanentLoads As String = "Permanent loads"

    ''' <summary>
    ''' Libellés pour l'affichage dans une entête de colonne
    ''' </summary>
    ''' <remarks></remarks>
    Dim str_ULS As String = "ULS"
    Dim str_SLS As String = "SLS"
    ''' <summary>
    ''' Suffixes shown in parentheses after the combination number in a header, chosen by the
    ''' combination's lDisplayResults flag, so an active combination reads like "ULS007 (Active)".
    ''' </summary>
    Dim str_Active As String = "Active"
    Dim str_Inactive As String = "Inactive"
    ''' <summary>
    ''' Prefix joined to the combination's list index to name each added column, so index 12 gives
    ''' "col_ULS_12". The index itself is read back from the hidden row, not from this name.
    ''' </summary>
    Dim ULSColumnName As String = "col_ULS_"
    Dim SLSColumnName As String = "col_SLS_"


    ''' <summary>
    ''' One flag per grid row, toggled by clicks in the Screw column; row k matches the k-th load
    ''' case kept by the row filter of the fill methods. It is resized to the row count, hidden row
    ''' included, every time the combination columns are rebuilt.
    ''' </summary>
    Dim lstLoadCaseULSChecked() As Boolean
    ''' <summary>
    ''' Same role for the SLS grid. Its rows skip accidental snow and earthquake load cases, so its
    ''' row k can stand for a different load case than row k of the ULS grid.
    ''' </summary>
    Dim lstLoadCaseSLSChecked() As Boolean


    ''' <summary>
    ''' Column tooltips: a column whose combination has lDisplayResults set shows the deactivate
    ''' text, otherwise the activate text. GestionLangue replaces both.
    ''' </summary>
    Dim str_Activate As String = "Click here to activate the combination"
    Dim str_Deactivate As String = "Click here to deactivate the combination"

    ''' <summary>
    ''' English defaults, overwritten from the language file by GestionLangue.
    ''' </summary>
    Dim msg_Remove As String = "Do you want to remove this combination ?"
    Dim msg_RemoveAll As String = "Do you want to remove all the combinations ?"
    Dim msg_Replace As String = "Do you want to replace all the combinations by the automatic combinations defined by EN 1990 ?"
    Dim msg_NotCorrect As String = "The combination is not correct."
    Dim msg_Check As String = "Check combinations"

    ''' <summary>
    ''' Prefix of wind load case labels, followed by an orientation taken from str_Orientation.
    ''' </summary>
    Dim str_Wind As String = "Wind on"
    ''' <summary>
    ''' Indexed by the number before the first comma of a wind load case description, converted
    ''' implicitly to an integer. Field initializers run when the form is created, so MyBatiment
    ''' must already hold nbPortiques and nbTravees at that point. GestionLangue rebuilds the four
    ''' entries in the same order. With nbTravees = 3, entry 3 reads "Longpan 4".
    ''' </summary>
    Dim str_Orientation() As String _
        = New String() {"Gable A", "Gable " & NomPortique(MyBatiment.nbPortiques - 1), "Longpan 1", "Longpan " & (MyBatiment.nbTravees + 1)}


    ''' <summary>
    ''' Index 0 labels snow without drift and index 1 snow with drift. The drift case ii and iii
    ''' labels add a suffix to index 1.
    ''' </summary>
    Dim str_Neige() As String _
                = New String() {"Snow without drift", "Snow with drift"}

    Dim str_Accidental As String = "Accidental"

    ''' <summary>
    ''' Label texts that Update_nbCombinations prints before " = n".
    ''' </summary>
    Dim str_TotalnbCombs As String = "Total number of combinations"

    Dim str_nbActiveCombs As String = "Number of active combinations"

    ''' <summary>
    ''' Used in snow labels such as "Snow with drift (Case iii)".
    ''' </summary>
    Dim str_Case As String = "Case"
    Dim str_Seisme As String = "Earthquake"

    ''' <summary>
    ''' Error texts filled from the #ERRORMESSAGES block. A failure while reading that block leaves
    ''' the remaining English values in place.
    ''' </summary>
    Dim str_ERRVALEUR As String = "Enter a value"
    Dim str_ERRVALNUM As String = "Enter a numerical value"
    Dim str_ERRVALHLIM As String = "Value out of limits "
    Dim str_ERRVALINT As String = "Enter an integer value"
    Const COMBMIN As Double = 0
    Const COMBMAX As Double = 2

    ''' <summary>
    ''' True while the form is being built. During that time Update_Size_grid_ULS and
    ''' Update_Size_grid_SLS return at once, so the ColumnAdded and RowsAdded events raised for
    ''' every column and row while filling do not resize the form each time. Load sets it False
    ''' before one final sizing call.
    ''' </summary>
    Dim lBuild As Boolean = True
    ''' <summary>
    ''' Transfert des données
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TransfertData()

        ' Both blocks run only once per frame, guarded by flags stored on the frame, so later
        ' openings reuse its load cases and combinations. lCasVentNeigeGeneres is set after the
        ' generic initialisation and before the wind, snow, exceptional snow and earthquake cases
        ' are added. On a first opening the load cases are therefore built before
        ' GenererAutoCombinaisons runs.
        With MyBatiment
            If Not .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres Then
                .Portiques(iPortiqueEnCours).Initialise_CasCharges()
                .Portiques(iPortiqueEnCours).lCasVentNeigeGeneres = True

                .Initialise_CasChargesVent(iPortiqueEnCours)
                .Initialise_CasChargesNeige(iPortiqueEnCours)
                .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                .Initialise_CasChargesSeisme(iPortiqueEnCours)
            End If

            If Not .Portiques(iPortiqueEnCours).lCombinaisonsGenerees Then
                .Portiques(iPortiqueEnCours).lCombinaisonsGenerees = True
                .Portiques(iPortiqueEnCours).GenererAutoCombinaisons(.Parameters, .Seisme)
            End If
        End With

        ' MyPortique is the object that every grid, counter and toggle in this form reads and
        ' writes. btn_OK later compares its lDisplayResults flags with those of
        ' MyBatiment.Portiques(iPortiqueEnCours).
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

    End Sub
    ''' <summary>
    ''' Définit la langue pour le formulaire et tous ces composants
    ''' </summary>
    ''' <remarks>Utilise un objet de lecture des fichiers traduits</remarks>
    Private Sub GestionLangue()

        '' Définition de la langue
        Me.Text = "Selection of load combinations"

        ' Both language blocks are read into this one dictionary in turn. Each Finally clears it,
        ' so the second block starts from an empty dictionary.
        Dim StrRessource As New Dictionary(Of String, String)

        ' On instancie pour relever le Bloc des chaînes de caractères de l'interface
        Dim BlocString As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMCOMBINATIONS")
        'Appel de la méthode qui crée le dictionnaire
        BlocString.CreationBloc(StrRessource)
        ' Et on utilise le résultat
        Try
            ' The Dictionary indexer throws KeyNotFoundException on a missing key, so the first
            ' missing entry jumps to the Catch. Strings assigned before it keep their translation,
            ' the rest keep their English defaults, and a single error box is shown.
            Me.Text = StrRessource("SELECT")
            btn_OK.Text = StrRessource("OK")
            btn_Cancel.Text = StrRessource("CANCEL")

            btn_ActiveAll.Text = StrRessource("ACTIVATEALL")
            btn_DeactiveAll.Text = StrRessource("DEACTIVATEALL")

            str_TotalnbCombs = StrRessource("NBCOMBS")
            str_nbActiveCombs = StrRessource("NBACTIVECOMBS")

            TabPage1.Text = StrRessource("ULTIMATE")

            col_ULS_Screw.HeaderText = StrRessource("SCREW")
            col_ULS_No.HeaderText = StrRessource("NO")
            col_ULS_Notation.HeaderText = StrRessource("NOTATION")
            col_ULS_LoadCase.HeaderText = StrRessource("LOADCASE")

            TabPage2.Text = StrRessource("SERVICEABILITY")
            col_SLS_Screw.HeaderText = StrRessource("SCREW")
            col_SLS_No.HeaderText = StrRessource("NO")
            col_SLS_Notation.HeaderText = StrRessource("NOTATION")
            col_SLS_LoadCase.HeaderText = StrRessource("LOADCASE")

            str_PermanentLoads = StrRessource("PERMANENTLOADS")
            str_ULS = StrRessource("ULS")
            str_SLS = StrRessource("SLS")
            str_Active = StrRessource("ACTIVE")
            str_Inactive = StrRessource("INACTIVE")

            str_Activate = StrRessource("TIPACTIVATE")
            str_Deactivate = StrRessource("TIPDEACTIVATE")

            ' The fill methods put str_PermanentLoads in row 0 when load case 0 is active; this
            ' relabels it when the grids already hold rows. The RowCount guard avoids indexing an
            ' empty grid.
            If grid_ULS.RowCount > 0 Then
                grid_ULS.Item(col_ULS_LoadCase.Index, 0).Value = str_PermanentLoads
            End If

            If grid_SLS.RowCount > 0 Then
                grid_SLS.Item(col_SLS_LoadCase.Index, 0).Value = str_PermanentLoads
            End If

            msg_Remove = StrRessource("MSGREMOVE")
            msg_RemoveAll = StrRessource("MSGREMOVEALL")
            msg_Replace = StrRessource("MSGREPLACE")
            msg_NotCorrect = StrRessource("MSGNOTCORRECT")
            msg_Check = StrRessource("MSGCHECK")

            str_Wind = StrRessource("WIND")
            ' Rebuilt with translated words at the same indices, so the numbers in wind
            ' descriptions still pick the right orientation.
            str_Orientation(0) = StrRessource("GABLE") & " A"
            str_Orientation(1) = StrRessource("GABLE") & " " & NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = StrRessource("LONGPAN") & " 1"
            str_Orientation(3) = StrRessource("LONGPAN") & " " & (MyBatiment.nbTravees + 1)
            str_Neige(0) = StrRessource("WITHOUTDRIFT")
            str_Neige(1) = StrRessource("WITHDRIFT")
            str_Accidental = StrRessource("ACCIDENTAL")

            str_Case = StrRessource("CASE")
            str_Seisme = StrRessource("EARTHQUAKE")
        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            StrRessource.Clear()
        End Try

        ' A missing key in the error block is caught without any message, and the remaining error
        ' texts stay in English.
        BlocString = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        BlocString.CreationBloc(StrRessource)
        Try
            str_ERRVALEUR = StrRessource("ERRVALEUR")
            str_ERRVALNUM = StrRessource("ERRVALNUM")
            str_ERRVALHLIM = StrRessource("ERRVALHLIM")
            str_ERRVALINT = StrRessource("ERRVALINT")
        Catch ex As Exception
        Finally
            StrRessource.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Chargement du formulaire avec la présélection des combinaisons faites par défaut
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Frm_Combinations_Load(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles Me.Load

        ' Column header auto-sizing is switched off while columns are added and restored
        ' afterwards, together with lBuild, so the layout is computed once on the complete grid.
        lBuild = True

        ''Grid
        grid_ULS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        grid_SLS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        ''File HELP
        hlp_Combinations.HelpNamespace = FilePORTAL.Help

        ''Traitement des données 
        TransfertData()
        ''Gestion de la langue
        GestionLangue()

        ''Affichage des données
        Remplir_grid_SLS_Fixed()
        ' Each grid gets its fixed rows, hidden index row included, before its columns, because
        ' Remplir_SLS and Remplir_ULS write into those rows and into the last row. Both grids are
        ' filled even though one tab is removed below.
        Remplir_grid_SLS()
        Remplir_grid_ULS_Fixed()
        Remplir_grid_ULS()
        ' The counts come from MyPortique and depend only on Me.Tag, so this can run before the
        ' tab is removed.
        Update_nbCombinations()

        ' Tag picks the limit state: "SLS" keeps the serviceability page, anything else keeps the
        ' ultimate page. The remaining page ends up at index 0. Mono leaves it hidden when the
        ' selected page is the one removed, so it is shown.
        If Me.Tag = "SLS" Then
            tab_LimitStates.TabPages.RemoveAt(0)
            tab_LimitStates.SelectedTab.Show()
        Else
            tab_LimitStates.TabPages.RemoveAt(1)
        End If

        lBuild = False
        grid_ULS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid_SLS.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' RowCount - 1 leaves out the hidden index row. All columns are counted, since no Screw
        ' filter has been applied yet.
        If Me.Tag = "SLS" Then
            Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount - 1)
        Else
            Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount - 1)
        End If

        ' Centres the form in the screen's working area once its final size is known.
        Me.Top = (SystemInformation.WorkingArea.Height - Me.Height) / 2
        Me.Left = (SystemInformation.WorkingArea.Width - Me.Width) / 2

    End Sub
    ''' <summary>
    ''' Affiche un label comportant le nombre de combinaisons total et actives
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Update_nbCombinations()
        ' Shows the total and displayed counts for the limit state chosen by Me.Tag, as "label =
        ' n". It is called after each change to lDisplayResults, so the second number follows the
        ' toggles.
        If Me.Tag = "SLS" Then
            lbl_TotalnbCombinations.Text = str_TotalnbCombs & " = " & MyPortique.nbCombinaisonsELS
            lbl_nbActiveCombs.Text = str_nbActiveCombs & " = " & MyPortique.nbCombinaisonsELSAffichees
        Else
            lbl_TotalnbCombinations.Text = (str_TotalnbCombs & " = " & MyPortique.nbCombinaisonsELU)
            lbl_nbActiveCombs.Text = str_nbActiveCombs & " = " & MyPortique.nbCombinaisonsELUAffichees
        End If

    End Sub
    ''' <summary>
    ''' lorsqu'on change d'onglet, on affiche les bonnes données (ELU / ELS)
    ''' et on met à jour le nombre de combinaisons
    ''' </summary>
    Private Sub tab_LimitStates_SelectedIndexChanged(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles tab_LimitStates.SelectedIndexChanged
        ' Reapplies the Screw filter to the grid of the limit state chosen by Me.Tag, which also
        ' resizes the form, then refreshes the counters.
        Update_VisibleColumns()
        Update_nbCombinations()

    End Sub
    ''' <summary>
    ''' Masque les colonnes de combinaisons pour chaque cas Screw vérifiants
    ''' screw dans la colonne case ==> combinaison à supprimer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Update_VisibleColumns()
        ' A combination column stays visible only if its combination is lActive and, for every
        ' ticked Screw row, the matching coefficient is above ZERO in absolute value. iPosLoad
        ' counts load cases with the same filter the fill methods used for rows, so it is the row
        ' number of load case i. Example: load cases 0 to 2 with lActive True, False, True give
        ' rows 0 and 1 for cases 0 and 2. Ticking row 1 then hides every column whose
        ' Coefficients(2) is zero.
        Dim iPosCasActif As Integer
        Dim i, j, iPosLoad As Integer
        Dim lVisible As Boolean
        Dim nbColLoadCaseToShow As Integer = 0
        If Me.Tag = "SLS" Then
            For j = col_SLS_LoadCase.Index + 1 To grid_SLS.ColumnCount - 1
                iPosCasActif = grid_SLS.Item(j, grid_SLS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If MyPortique.CombinaisonsELS(iPosCasActif).lActive Then
                    lVisible = True
                    iPosLoad = -1

                    For i = 0 To MyPortique.CasCharges.Count - 1
                        ' Same filter as Remplir_grid_SLS_Fixed, so accidental snow and earthquake
                        ' cases have no row and do not advance iPosLoad.
                        If MyPortique.CasCharges(i).lActive AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then
                            iPosLoad += 1
                            If lstLoadCaseSLSChecked(iPosLoad) AndAlso Math.Abs(MyPortique.CombinaisonsELS(iPosCasActif).Coefficients(i)) <= ZERO Then
                                lVisible = False
                                Exit For
                            End If
                        End If
                    Next
                Else
                    lVisible = False
                End If

                grid_SLS.Columns(j).Visible = lVisible
                If lVisible Then
                    nbColLoadCaseToShow += 1
                End If
            Next
            ' Four fixed columns plus the visible combination columns; hidden columns do not add
            ' to the width.
            Update_Size_grid_SLS(4 + nbColLoadCaseToShow, grid_SLS.RowCount - 1)

        Else
            For j = col_ULS_LoadCase.Index + 1 To grid_ULS.ColumnCount - 1
                iPosCasActif = grid_ULS.Item(j, grid_ULS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If MyPortique.CombinaisonsELU(iPosCasActif).lActive Then
                    lVisible = True
                    iPosLoad = -1

                    For i = 0 To MyPortique.CasCharges.Count - 1
                        ' The ULS grid has a row for every active load case, so no load case type
                        ' is excluded here.
                        If MyPortique.CasCharges(i).lActive Then
                            iPosLoad += 1
                            If lstLoadCaseULSChecked(iPosLoad) AndAlso Math.Abs(MyPortique.CombinaisonsELU(iPosCasActif).Coefficients(i)) <= ZERO Then
                                lVisible = False
                                Exit For
                            End If
                        End If
                    Next
                Else
                    lVisible = False
                End If

                grid_ULS.Columns(j).Visible = lVisible
                If lVisible Then
                    nbColLoadCaseToShow += 1
                End If
            Next
            Update_Size_grid_ULS(4 + nbColLoadCaseToShow, grid_ULS.RowCount - 1)
        End If

    End Sub
    ''' <summary>
    ''' Fonction pour remplir le grid pour les combinaisons ELU
    ''' </summary>
    ''' <param name="I">Index de la combinaison à ajouter</param>
    ''' <remarks></remarks>
    Private Sub Remplir_ULS(ByVal I As Integer)
        Dim i_Row As Integer
        Dim j As Integer
        If MyPortique.CombinaisonsELU(I).lDisplayResults Then
            grid_ULS.Columns.Add(ULSColumnName & I, str_ULS & Format(MyPortique.CombinaisonsELU(I).iName, "000") & " (" & str_Active & ")")
        Else
            grid_ULS.Columns.Add(ULSColumnName & I, str_ULS & Format(MyPortique.CombinaisonsELU(I).iName, "000") & " (" & str_Inactive & ")")
        End If

        With grid_ULS.Columns.Item(grid_ULS.ColumnCount - 1)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Width = CWITH
            .ReadOnly = True
            .DefaultCellStyle.BackColor = SystemColors.Control
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Resizable = DataGridViewTriState.NotSet
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If MyPortique.CombinaisonsELU(I).lDisplayResults Then
                .DefaultCellStyle.ForeColor = Color.Red
            Else
                .DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
            .FillWeight = 1
            If MyPortique.CombinaisonsELU(I).lDisplayResults Then
                .ToolTipText = str_Deactivate
            Else
                .ToolTipText = str_Activate
            End If

        End With
        ' i_Row advances only for active load cases, in the same order as Remplir_grid_ULS_Fixed,
        ' so the row numbers match. Cells whose coefficient is zero stay empty.
        i_Row = -1
        For j = 0 To MyPortique.CasCharges.Count - 1 ''' remplissage de ULS
            If MyPortique.CasCharges(j).lActive Then
                i_Row += 1
                If Math.Abs(MyPortique.CombinaisonsELU(I).Coefficients(j)) > 0 Then
                    ' Earthquake cells get a " (*)" marker and a tooltip naming the direction
                    ' combination; for example, plusEx_moins03Ez gives "+Ex -0,30Ez".
                    If MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Seisme Then
                        grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).Value = Format(CoefCombination(MyPortique.CombinaisonsELU(I), MyPortique.CasCharges, j, False), "0.00") & " (*)"
                        Select Case MyPortique.CombinaisonsELU(I).TypeCombSEISME
                            Case enu_TypeCombSEISME.plusEx : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "+Ex"
                            Case enu_TypeCombSEISME.moinsEx : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "-Ex"
                            Case enu_TypeCombSEISME.plusEx_plus03Ez : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "+Ex " & "+" & "0,30Ez"
                            Case enu_TypeCombSEISME.plusEx_moins03Ez : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "+Ex " & "-" & "0,30Ez"
                            Case enu_TypeCombSEISME.moinsEx_plus03Ez : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "-Ex " & "+" & "0,30Ez"
                            Case enu_TypeCombSEISME.moinsEx_moins03Ez : grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).ToolTipText = "-Ex " & "-" & "0,30Ez"
                        End Select
                    Else
                        grid_ULS.Item(grid_ULS.ColumnCount - 1, i_Row).Value = Format(CoefCombination(MyPortique.CombinaisonsELU(I), MyPortique.CasCharges, j, False), "0.00")
                    End If
                End If
            End If

        Next

        grid_ULS.Item(grid_ULS.ColumnCount - 1, grid_ULS.RowCount - 1).Value = I
    End Sub
    ''' <summary>
    ''' Remplissage du grid avec les cas de charges ULS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Remplir_grid_ULS_Fixed()

        ' Builds one row per active load case, holding an unticked Screw box, a 1-based number,
        ' the notation and a label chosen by load case type. Load case 0 gets the permanent loads
        ' label whenever it is active. Clearing the rows also discards any combination cells, so
        ' Remplir_grid_ULS must follow.
        grid_ULS.Rows.Clear()
        Dim str_Temp As String
        Dim j As Integer
        Dim i_Row As Integer = -1
        For j = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(j).lActive Then
                i_Row += 1
                grid_ULS.Rows.Add()
                grid_ULS.Rows.Item(i_Row).Height = ROWHEIGH
                grid_ULS.Item(col_ULS_Screw.Index, i_Row).Value = False
                grid_ULS.Item(col_ULS_No.Index, i_Row).Value = i_Row + 1
                grid_ULS.Item(col_ULS_Notation.Index, i_Row).Value = MyPortique.CasCharges(j).Notation
                If j = 0 Then
                    grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_PermanentLoads
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.User Then
                    grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = MyPortique.CasCharges(j).Description
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Neige Then
                    ' The second character of the notation selects the snow case: 1 means without
                    ' drift, and 2 or 3 mean with drift. If that character is not a digit, CInt
                    ' throws.
                    Select Case CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1))
                        Case 1
                            grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Neige(0)
                        Case 2
                            ' When NombreCasNeigeAvecAccumulation(True) returns 2, case 2 is
                            ' marked "ii" to stand beside case "iii". Otherwise it takes the plain
                            ' with-drift label.
                            If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Neige(1) & " (" & str_Case & " ii)"
                            Else
                                grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Neige(1)
                            End If
                        Case 3
                            grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Neige(1) & " (" & str_Case & " iii)"
                    End Select

                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Vent Then
                    str_Temp = MyPortique.CasCharges(j).Description
                    ' Splits the description at its first comma: the part before it picks the
                    ' orientation, and the part from the comma on is appended unchanged, so
                    ' "2,rest" becomes "Wind on Longpan 1,rest". A description without a comma
                    ' makes IndexOf return -1, and Substring then throws.
                    grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Wind & " " & str_Orientation(str_Temp.Substring(0, str_Temp.IndexOf(","))) & str_Temp.Substring(str_Temp.IndexOf(","))
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.NeigeAccidentelle Then
                    ' CInt of a Boolean gives -1 for True and 0 for False. A second character of 1
                    ' therefore gives index 0 (without drift), any other digit gives index 1 (with
                    ' drift), and the accidental tag follows.
                    grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Neige(1 + CInt((CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1)) = 1))) & " (" & str_Accidental & ")"
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Seisme Then
                    grid_ULS.Item(col_ULS_LoadCase.Index, i_Row).Value = str_Seisme
                End If

            End If
        Next

        grid_ULS.Rows.Add() ''' Ajoute la ligne cachée, permettant de stocker l'ID du cas de charges
        i_Row = grid_ULS.RowCount - 1
        grid_ULS.Rows.Item(i_Row).Height = ROWHEIGH
        ' Hidden so the stored combination indices are never shown. It stays the last row because
        ' no row is added after it, and other methods rely on this when they read RowCount - 1.
        grid_ULS.Rows.Item(i_Row).Visible = False

    End Sub
    ''' <summary>
    ''' Remplis le grid ULS à partir de la ligne qui contient la position du cas de charges
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Remplir_grid_ULS()
        ' Columns are removed from the right so each RemoveAt index stays valid, stopping after
        ' the LoadCase column so the four fixed columns remain. One column is then added per
        ' lActive combination, in list order. Each add or remove raises the resize handlers, which
        ' lBuild holds off during Load.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ''Supprime toutes les colonnes
        For i = grid_ULS.ColumnCount - 1 To col_ULS_LoadCase.Index + 1 Step -1
            grid_ULS.Columns.RemoveAt(i)
        Next

        For j = 0 To MyPortique.CombinaisonsELU.Count - 1
            If MyPortique.CombinaisonsELU.Item(j).lActive Then ''' ajoute les combinaisons actives
                Remplir_ULS(j)
            End If
        Next

        ' The Screw flags are reset to match the new row count, hidden row included. ReDim already
        ' yields False values, and the loop sets them explicitly as well.
        Redim lstLoadCaseULSChecked(0 To grid_ULS.RowCount - 1)
        For k = 0 To grid_ULS.RowCount - 1
            lstLoadCaseULSChecked(k) = False

        Next

    End Sub
    ''' <summary>
    ''' réinitialise la colonne Screw
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialise_Screw_ULS()
        ' Clears both the flag array and the visible check boxes so they stay in step. The array
        ' must already have been sized by Remplir_grid_ULS.
        Dim i As Integer
        For i = 0 To grid_ULS.RowCount - 1
            lstLoadCaseULSChecked(i) = False
            grid_ULS.Item(col_ULS_Screw.Index, i).Value = False
        Next
    End Sub
    ''' <summary>
    ''' Keeps the form sized to the grid as columns change; RowCount - 1 leaves out the hidden index
    ''' row.
    ''' </summary>
    Private Sub grid_ULS_ColumnAdded(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_ULS.ColumnAdded
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount - 1)
    End Sub

    Private Sub grid_ULS_ColumnRemoved(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_ULS.ColumnRemoved
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount - 1)
    End Sub

    ''' <summary>
    ''' nbColumns includes the four fixed columns. Above 10, the width is capped at six 60-pixel
    ''' combination columns and the height gains room for a horizontal scrollbar. i is the number of
    ''' rows shown, at most NBMAXLINES; past that, a vertical scrollbar's width is added. Example:
    ''' 30 load case rows and 8 columns give a height of header + 25 × ROWHEIGH + 2 and a width of
    ''' fixed columns + 4 × 60 + scrollbar width + 3.
    ''' </summary>
    Private Sub Update_Size_grid_ULS(ByVal nbColumns As Integer, ByVal nbRows As Integer)
        If lBuild Then Exit Sub

        Dim myHeight As Integer
        Dim myWidth As Integer
        myHeight = SystemInformation.HorizontalScrollBarHeight
        myWidth = SystemInformation.VerticalScrollBarWidth

        Dim i As Integer = Math.Min(grid_ULS.RowCount - 1, NBMAXLINES)
        If nbRows > i Then
            If nbColumns > NBMAXCOLUMNS + 4 Then
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + i * ROWHEIGH + myHeight + 2
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + 6 * CWITH + myWidth + 3
            Else
                grid_ULS.Height = grid_ULS.ColumnHeadersHeight + i * ROWHEIGH + 2
                grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + (nbColumns - 4) * CWITH + myWidth + 3
            End If
        ElseIf nbColumns > NBMAXCOLUMNS + 4 Then
            grid_ULS.Height = grid_ULS.ColumnHeadersHeight + nbRows * ROWHEIGH + myHeight + 2
            grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + 6 * CWITH + 3
        Else
            grid_ULS.Height = grid_ULS.ColumnHeadersHeight + nbRows * ROWHEIGH + 2
            grid_ULS.Width = col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + (nbColumns - 4) * CWITH + 3
        End If

        ' On garde ici une largeur minimale pour le conteneur d'onglets
        tab_LimitStates.Width = grid_ULS.Left + Math.Max(grid_ULS.Width, col_ULS_Screw.Width + col_ULS_No.Width + col_ULS_Notation.Width + col_ULS_LoadCase.Width + 120 + 3) + 15
        ' The form width and height follow the tab control, leaving space below it for the
        ' buttons.
        Me.Width = tab_LimitStates.Left + tab_LimitStates.Width + 16

        tab_LimitStates.Height = grid_ULS.Top + grid_ULS.Height + 32
        Me.Height = tab_LimitStates.Top + tab_LimitStates.Height + 3 * btn_OK.Height + 44
    End Sub

    ''' <summary>
    ''' Same resize as for column changes, triggered by row additions and removals.
    ''' </summary>
    Private Sub grid_ULS_RowsAdded(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_ULS.RowsAdded
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount - 1)
    End Sub

    Private Sub grid_ULS_RowsRemoved(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_ULS.RowsRemoved
        Update_Size_grid_ULS(grid_ULS.ColumnCount, grid_ULS.RowCount - 1)
    End Sub

    ''' <summary>
    ''' Only Screw cells of real rows (RowIndex 0 or more; header clicks give -1) toggle the row's
    ''' flag, after which column visibility is recomputed. The flag flips on each click and
    ''' double-click event received.
    ''' </summary>
    Private Sub grid_ULS_CellContentClick(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ULS.CellContentDoubleClick, grid_ULS.CellContentClick
        If e.ColumnIndex = col_ULS_Screw.Index AndAlso e.RowIndex >= 0 Then
            lstLoadCaseULSChecked(e.RowIndex) = Not lstLoadCaseULSChecked(e.RowIndex)
            Update_VisibleColumns()
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the fixed column headers are ignored. The combination's index comes from the
    ''' hidden row; its lDisplayResults flag is flipped, and the header, colour and tooltip are
    ''' redrawn. The number in the rebuilt header is the list index plus one, so index 6 gives
    ''' "ULS007".
    ''' </summary>
    Private Sub grid_ULS_ColumnHeaderMouseClick(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)  Handles grid_ULS.ColumnHeaderMouseClick
        If e.ColumnIndex <= col_ULS_LoadCase.Index Then Exit Sub
        Dim iPosCasActif As Integer = grid_ULS.Item(e.ColumnIndex, grid_ULS.RowCount - 1).Value
        MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults = Not MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults

        If MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults Then
            grid_ULS.Columns(e.ColumnIndex).HeaderText = str_ULS & Format(iPosCasActif + 1, "000") & " (" & str_Active & ")"
            grid_ULS.Columns(e.ColumnIndex).DefaultCellStyle.ForeColor = Color.Red

        Else
            grid_ULS.Columns(e.ColumnIndex).HeaderText = str_ULS & Format(iPosCasActif + 1, "000") & " (" & str_Inactive & ")"
            grid_ULS.Columns(e.ColumnIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
        End If
        If MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults Then
            grid_ULS.Columns(e.ColumnIndex).ToolTipText = str_Deactivate
        Else
            grid_ULS.Columns(e.ColumnIndex).ToolTipText = str_Activate
        End If

        ' Refreshes the displayed count to reflect the new flag.
        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Fonction pour remplir le grid pour les combinaisons ELS
    ''' </summary>
    ''' <param name="I">Index de la combinaison à ajouter</param>
    ''' <remarks></remarks>
    Private Sub Remplir_SLS(ByVal I As Integer)

        ' Same layout as Remplir_ULS for SLS combinations. Rows skip accidental snow and
        ' earthquake load cases, matching Remplir_grid_SLS_Fixed.
        Dim i_Row As Integer
        Dim j As Integer

        If MyPortique.CombinaisonsELS(I).lDisplayResults Then
            grid_SLS.Columns.Add(SLSColumnName & I, str_SLS & Format(MyPortique.CombinaisonsELS(I).iName, "000") & " (" & str_Active & ")")
        Else
            grid_SLS.Columns.Add(SLSColumnName & I, str_SLS & Format(MyPortique.CombinaisonsELS(I).iName, "000") & " (" & str_Inactive & ")")
        End If

        With grid_SLS.Columns.Item(grid_SLS.ColumnCount - 1)
            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Width = CWITH
            .ReadOnly = True
            .DefaultCellStyle.BackColor = SystemColors.Control
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .Resizable = DataGridViewTriState.NotSet
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If MyPortique.CombinaisonsELS(I).lDisplayResults Then
                .DefaultCellStyle.ForeColor = Color.Red
            Else
                .DefaultCellStyle.ForeColor = SystemColors.ControlText
            End If
            .FillWeight = 1
            If MyPortique.CombinaisonsELS(I).lDisplayResults Then
                .ToolTipText = str_Deactivate
            Else
                .ToolTipText = str_Activate
            End If
        End With

        i_Row = -1
        For j = 0 To MyPortique.CasCharges.Count - 1 ''' remplissage de ELS
            If MyPortique.CasCharges(j).lActive AndAlso MyPortique.CasCharges(j).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(j).Type <> Enu_TypeCasCharges.Seisme Then
                i_Row += 1
                ' Only strictly positive coefficients get a cell here; zero and negative ones
                ' leave it empty.
                If MyPortique.CombinaisonsELS(I).Coefficients(j) > 0 Then
                    grid_SLS.Item(grid_SLS.ColumnCount - 1, i_Row).Value = Format(CoefCombination(MyPortique.CombinaisonsELS(I), MyPortique.CasCharges, j, False), "0.00")
                End If
            End If
        Next

        ' The hidden last row receives the combination's list index.
        grid_SLS.Item(grid_SLS.ColumnCount - 1, grid_SLS.RowCount - 1).Value = I

    End Sub
    ''' <summary>
    ''' Remplissage du grid avec les cas de charges ELS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Remplir_grid_SLS_Fixed()

        ' Same row building as the ULS version, restricted to active load cases other than
        ' accidental snow and earthquake.
        grid_SLS.Rows.Clear()
        Dim str_Temp As String
        Dim j As Integer

        Dim i_Row As Integer = -1
        For j = 0 To MyPortique.CasCharges.Count - 1
            If MyPortique.CasCharges(j).lActive AndAlso MyPortique.CasCharges(j).Type <> Enu_TypeCasCharges.NeigeAccidentelle AndAlso MyPortique.CasCharges(j).Type <> Enu_TypeCasCharges.Seisme Then
                i_Row += 1
                grid_SLS.Rows.Add()
                grid_SLS.Rows.Item(i_Row).Height = ROWHEIGH
                grid_SLS.Item(col_SLS_Screw.Index, i_Row).Value = False
                grid_SLS.Item(col_SLS_No.Index, i_Row).Value = i_Row + 1
                grid_SLS.Item(col_SLS_Notation.Index, i_Row).Value = MyPortique.CasCharges(j).Notation
                If j = 0 Then
                    grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_PermanentLoads
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.User Then
                    grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = MyPortique.CasCharges(j).Description
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Neige Then
                    Select Case CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1))
                        Case 1
                            grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Neige(0)
                        Case 2
                            If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Neige(1) & " (" & str_Case & " ii)"
                            Else
                                grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Neige(1)
                            End If
                        Case 3
                            grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Neige(1) & " (" & str_Case & " iii)"
                    End Select

                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.Vent Then
                    str_Temp = MyPortique.CasCharges(j).Description
                    grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Wind & " " & str_Orientation(str_Temp.Substring(0, str_Temp.IndexOf(","))) & str_Temp.Substring(str_Temp.IndexOf(","))
                ElseIf MyPortique.CasCharges(j).Type = Enu_TypeCasCharges.NeigeAccidentelle Then
                    grid_SLS.Item(col_SLS_LoadCase.Index, i_Row).Value = str_Neige(1 + CInt((CInt(MyPortique.CasCharges(j).Notation.Substring(1, 1)) = 1))) & " (" & str_Accidental & ")"
                End If

            End If
        Next

        ' i_Row becomes the index of the hidden row about to be added, right after the last load
        ' case row.
        i_Row += 1
        ''' Ajoute la ligne cachée, permettant de stocker l'ID du cas de charges
        grid_SLS.Rows.Add()
        grid_SLS.Rows.Item(i_Row).Height = ROWHEIGH
        grid_SLS.Rows.Item(i_Row).Visible = False

    End Sub
    ''' <summary>
    ''' Remplis le grid SLS à partir de la ligne qui contient la position du cas de charges
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Remplir_grid_SLS()
        ' Same rebuild as Remplir_grid_ULS for the SLS grid: columns right of LoadCase are removed
        ' from the right, one is added per lActive combination, then the Screw flags are resized
        ' and cleared.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        '' Supprime chaque colonne
        For i = grid_SLS.ColumnCount - 1 To col_SLS_LoadCase.Index + 1 Step -1
            grid_SLS.Columns.RemoveAt(i)
        Next

        For j = 0 To MyPortique.CombinaisonsELS.Count - 1
            If MyPortique.CombinaisonsELS.Item(j).lActive Then
                Remplir_SLS(j)
            End If
        Next
        ReDim lstLoadCaseSLSChecked(0 To grid_SLS.RowCount - 1)
        For k = 0 To grid_SLS.RowCount - 1
            lstLoadCaseSLSChecked(k) = False

        Next

    End Sub
    ''' <summary>
    ''' reinitialize les cases cochées dans la colonne screw pour le tableau ELS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialise_Screw_SLS()
        ' Resets the Screw flags and check boxes together.
        Dim i As Integer
        For i = 0 To grid_SLS.RowCount - 1
            lstLoadCaseSLSChecked(i) = False
            grid_SLS.Item(col_SLS_Screw.Index, i).Value = False
        Next
    End Sub

    ''' <summary>
    ''' Resize handlers matching those of the ULS grid.
    ''' </summary>
    Private Sub grid_SLS_ColumnAdded(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_SLS.ColumnAdded
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount - 1)
    End Sub

    Private Sub grid_SLS_ColumnRemoved(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles grid_SLS.ColumnRemoved
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount - 1)
    End Sub

    ''' <summary>
    ''' Same sizing rules as Update_Size_grid_ULS, applied to the SLS grid and its fixed columns.
    ''' </summary>
    Private Sub Update_Size_grid_SLS(ByVal nbColumns As Integer, ByVal nbRows As Integer)
        If lBuild Then Exit Sub

        Dim myHeight As Integer
        Dim myWidth As Integer
        myHeight = SystemInformation.HorizontalScrollBarHeight
        myWidth = SystemInformation.VerticalScrollBarWidth

        Dim i As Integer = Math.Min(grid_SLS.RowCount - 1, NBMAXLINES)
        If nbRows > i Then
            If nbColumns > NBMAXCOLUMNS + 4 Then
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + i * ROWHEIGH + myHeight + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + 6 * CWITH + myWidth + 3
            Else
                grid_SLS.Height = grid_SLS.ColumnHeadersHeight + i * ROWHEIGH + 2
                grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + (nbColumns - 4) * CWITH + myWidth + 3
            End If
        ElseIf nbColumns > NBMAXCOLUMNS + 4 Then
            grid_SLS.Height = grid_SLS.ColumnHeadersHeight + nbRows * ROWHEIGH + myHeight + 2
            grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + 6 * CWITH + 3
        Else
            grid_SLS.Height = grid_SLS.ColumnHeadersHeight + nbRows * ROWHEIGH + 2
            grid_SLS.Width = col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + (nbColumns - 4) * CWITH + 3
        End If

        ' On garde ici une largeur minimale pour le conteneur d'onglets
        tab_LimitStates.Width = grid_SLS.Left + Math.Max(grid_SLS.Width, col_SLS_Screw.Width + col_SLS_No.Width + col_SLS_Notation.Width + col_SLS_LoadCase.Width + 120 + 3) + 15
        Me.Width = tab_LimitStates.Left + tab_LimitStates.Width + 16

        tab_LimitStates.Height = grid_SLS.Top + grid_SLS.Height + 32
        Me.Height = tab_LimitStates.Top + tab_LimitStates.Height + 3 * btn_OK.Height + 44
    End Sub
    Private Sub grid_SLS_RowsAdded(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_SLS.RowsAdded
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount - 1)
    End Sub

    Private Sub grid_SLS_RowsRemoved(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_SLS.RowsRemoved
        Update_Size_grid_SLS(grid_SLS.ColumnCount, grid_SLS.RowCount - 1)
    End Sub

    ''' <summary>
    ''' Mirrors the ULS handler: toggles the row's Screw flag and refilters the SLS columns.
    ''' </summary>
    Private Sub grid_SLS_CellContentClick(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_SLS.CellContentDoubleClick, grid_SLS.CellContentClick
        If e.ColumnIndex = col_SLS_Screw.Index AndAlso e.RowIndex >= 0 Then
            lstLoadCaseSLSChecked(e.RowIndex) = Not lstLoadCaseSLSChecked(e.RowIndex)
            Update_VisibleColumns()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the ULS header toggle, flipping lDisplayResults of the SLS combination whose index
    ''' the hidden row holds.
    ''' </summary>
    Private Sub grid_SLS_ColumnHeaderMouseClick(ByVal sender As System.Object,ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)  Handles grid_SLS.ColumnHeaderMouseClick
        If e.ColumnIndex <= col_SLS_LoadCase.Index Then Exit Sub
        Dim iPosCasActif As Integer = grid_SLS.Item(e.ColumnIndex, grid_SLS.RowCount - 1).Value
        MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults = Not MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults

        If MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults Then
            grid_SLS.Columns(e.ColumnIndex).HeaderText = str_SLS & Format(iPosCasActif + 1, "000") & " (" & str_Active & ")"
            grid_SLS.Columns(e.ColumnIndex).DefaultCellStyle.ForeColor = Color.Red

        Else
            grid_SLS.Columns(e.ColumnIndex).HeaderText = str_SLS & Format(iPosCasActif + 1, "000") & " (" & str_Inactive & ")"
            grid_SLS.Columns(e.ColumnIndex).DefaultCellStyle.ForeColor = SystemColors.ControlText
        End If
        If MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults Then
            grid_SLS.Columns(e.ColumnIndex).ToolTipText = str_Deactivate
        Else
            grid_SLS.Columns(e.ColumnIndex).ToolTipText = str_Activate
        End If
        Update_nbCombinations()
    End Sub
    ''' <summary>
    ''' active toutes les combinaisons affichées dans le dataGrid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btn_ActiveAll_Click(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles btn_ActiveAll.Click
        ' Sets lDisplayResults on every combination column of the grid chosen by Me.Tag, including
        ' columns hidden by the Screw filter, and redraws each header in the active style.
        Dim iPosCasActif As Integer
        Dim j As Integer

        If Me.Tag = "SLS" Then
            For j = col_SLS_LoadCase.Index + 1 To grid_SLS.ColumnCount - 1
                iPosCasActif = grid_SLS.Item(j, grid_SLS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If Not MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults Then
                    MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults = True
                End If


                grid_SLS.Columns(j).HeaderText = str_SLS & Format(iPosCasActif + 1, "000") & " (" & str_Active & ")"
                grid_SLS.Columns(j).DefaultCellStyle.ForeColor = Color.Red
                grid_SLS.Columns(j).ToolTipText = str_Deactivate
            Next
        Else

            For j = col_ULS_LoadCase.Index + 1 To grid_ULS.ColumnCount - 1
                iPosCasActif = grid_ULS.Item(j, grid_ULS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If Not MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults Then
                    MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults = True
                End If


                grid_ULS.Columns(j).HeaderText = str_ULS & Format(iPosCasActif + 1, "000") & " (" & str_Active & ")"
                grid_ULS.Columns(j).DefaultCellStyle.ForeColor = Color.Red
                grid_ULS.Columns(j).ToolTipText = str_Deactivate
            Next
        End If

        Update_nbCombinations()
    End Sub

    ''' <summary>
    ''' Clears lDisplayResults on every combination column, hidden ones included. The SLS grid is
    ''' used when Me.Tag is "SLS" or the second tab is selected; otherwise the ULS grid is used.
    ''' </summary>
    Private Sub btn_DeactiveAll_Click(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles btn_DeactiveAll.Click
        Dim iPosCasActif As Integer
        Dim j As Integer
        If tab_LimitStates.SelectedIndex = 1 OrElse Me.Tag = "SLS" Then
            For j = col_SLS_LoadCase.Index + 1 To grid_SLS.ColumnCount - 1
                iPosCasActif = grid_SLS.Item(j, grid_SLS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults Then
                    MyPortique.CombinaisonsELS(iPosCasActif).lDisplayResults = False
                End If

                grid_SLS.Columns(j).HeaderText = str_SLS & Format(iPosCasActif + 1, "000") & " (" & str_Inactive & ")"
                grid_SLS.Columns(j).DefaultCellStyle.ForeColor = SystemColors.ControlText
                grid_SLS.Columns(j).ToolTipText = str_Activate
            Next

        Else
            For j = col_ULS_LoadCase.Index + 1 To grid_ULS.ColumnCount - 1
                iPosCasActif = grid_ULS.Item(j, grid_ULS.RowCount - 1).Value ''position dans la liste globale des combinaisions
                If MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults Then
                    MyPortique.CombinaisonsELU(iPosCasActif).lDisplayResults = False
                End If
                grid_ULS.Columns(j).HeaderText = str_ULS & Format(iPosCasActif + 1, "000") & " (" & str_Inactive & ")"
                grid_ULS.Columns(j).DefaultCellStyle.ForeColor = SystemColors.ControlText
                grid_ULS.Columns(j).ToolTipText = str_Activate
            Next
        End If


        Update_nbCombinations()

    End Sub

    ''' <summary>
    ''' Compares each combination's flag in MyPortique with the frame's. If any differs, all flags
    ''' of the limit state chosen by Me.Tag are copied back, and both the building and the frame are
    ''' marked modified. With no difference nothing is written and the form simply closes.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles btn_OK.Click
        ''check if combinations selected are modified
        Dim i As Integer
        Dim lIsModified As Boolean = False
        If Me.Tag = "SLS" Then ''SLS
            For i = 0 To MyPortique.CombinaisonsELS.Count - 1
                If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults <> MyPortique.CombinaisonsELS(i).lDisplayResults Then
                    lIsModified = True
                End If
            Next

        Else ''ULS
            For i = 0 To MyPortique.CombinaisonsELU.Count - 1
                If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults <> MyPortique.CombinaisonsELU(i).lDisplayResults Then
                    lIsModified = True
                End If
            Next
        End If

        If lIsModified Then
            If Me.Tag <> "SLS" Then
                For i = 0 To MyPortique.CombinaisonsELU.Count - 1
                    MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults = MyPortique.CombinaisonsELU(i).lDisplayResults
                Next
            Else
                For i = 0 To MyPortique.CombinaisonsELS.Count - 1
                    MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults = MyPortique.CombinaisonsELS(i).lDisplayResults
                Next
            End If
            MyBatiment.IsModified = True
            MyBatiment.Portiques(iPortiqueEnCours).lModified = True
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without the copy that OK performs.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Drops the reference to MyPortique; each Load builds a new one through TransfertData.
    ''' </summary>
    Private Sub Frm_Combinations_FormClosed(ByVal sender As System.Object,ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyPortique = Nothing
    End Sub


End Class
