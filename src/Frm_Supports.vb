' Dialog for editing the support types, stiffnesses and levels, and the connection types and
' stiffnesses, of the current portal frame, through the MyPortique object built in Load from the
' stored frame. Two DataGridViews list the items in a fixed row order. The type column is a set of
' ComboBoxes laid over each grid, named cmb_<Support|Connection>_<row> and moved by ShowComboBox
' when the grid scrolls. Selecting a row or opening a combo sets gIndex, iTravee and
' ConnectionActivee, which pic_Span_Paint passes to DrawCoupeTransversale to highlight the item.
' Edits are validated, written into MyPortique, and enable OK through CheckData. OK sets near-zero
' springs to Articule and compares MyPortique with the stored frame; on a difference it rebuilds
' the frame, recomputes lengths, node positions and wind load offsets, and clears results in the
' main form.
Imports System.Windows.Forms

Public Class Frm_Supports

    ''' <summary>
    ''' Working frame that every grid handler reads and writes. It is built in Load from MyBatiment
    ''' and the frame at iPortiqueEnCours, compared with that stored frame in btn_OK_Click, and set
    ''' to Nothing when the form closes.
    ''' </summary>
    Private MyPortique As Cls_Portique

    ''' <summary>
    ''' Default English messages passed to GestionErreurDataGridViewCell. GestionLangue overwrites
    ''' all four from the #ERRORMESSAGES block, and they keep these values if that block fails to
    ''' load.
    ''' </summary>
    Private str_ERRVALEUR As String = "Enter a value" '-- Textes chargés par le fichier de langue
    Private str_ERRVALNUM As String = "Enter a numerical value" '-- Textes chargés par le fichier de langue
    Private str_ERRVALHLIM As String = "Value out of limits " '-- Textes chargés par le fichier de langue
    Private str_ERRVALINT As String = "Enter an integer value" '-- Textes chargés par le fichier de langue

    ''' <summary>
    ''' The position of a text is used directly as the enu_TypeAssemblage value: SelectedIndex is
    ''' set from .Type and written back to .Type, so the order Rigid, Spring, Pinned must match the
    ''' enum. GestionLangue replaces the texts in place, which only reaches combos created after
    ''' that call, since each combo holds its own item list.
    ''' </summary>
    Private str_3TypesAssemblage() As String = New String() {"Rigid", "Spring", "Pinned"}
    ''' <summary>
    ''' Two-choice list without Pinned, used for connection rows whose Jarrets entry has lJarret
    ''' set. Spring stays at index 1, so the index-to-type mapping still holds.
    ''' </summary>
    Private str_2TypesAssemblage() As String = New String() {"Rigid", "Spring"}
    Private lShowDimension As Boolean = True

    ''' <summary>
    ''' Row of the combo opened last, parsed from its name in cmb_DropDown and used by
    ''' cmb_DropDownClosed to find the stiffness cell and the model entry. It is -1 until
    ''' InintialiseWindow sets it to 0.
    ''' </summary>
    Private rIndex As Integer = (-1)
    ''' <summary>
    ''' Names the two grids; None is the state before any row or combo has been selected.
    ''' </summary>
    Private Enum IGrid
        Supports = 0
        Connections = 1
        None = 2
    End Enum
    ''' <summary>
    ''' Grid that the last selection or combo belonged to. cmb_DropDownClosed uses it to choose the
    ''' grid and the model array, and does nothing grid-specific while it is None.
    ''' </summary>
    Private gIndex As IGrid = IGrid.None

    ''' <summary>
    ''' Span index passed to DrawCoupeTransversale: the span of the selected support or connection,
    ''' or -1 for the two acrotere rows.
    ''' </summary>
    Private iTravee As Integer
    ''' <summary>
    ''' Middle part of the combo names cmb_Support_&lt;row&gt; and cmb_Connection_&lt;row&gt;.
    ''' cmb_DropDown compares the parsed part with strConnection, so the two strings must differ and
    ''' must contain no underscore.
    ''' </summary>
    Private strConnection As String = "Connection"
    Private strSupport As String = "Support"
    ''' <summary>
    ''' Item highlighted in the drawing, set by the two SelectedIndex routines; it stays Indetermine
    ''' until a cell is selected.
    ''' </summary>
    Private ConnectionActivee As Enu_AppuisEtAssemblages = Enu_AppuisEtAssemblages.Indetermine
    ''' <summary>
    ''' Row-label prefixes: S1, S2… in grid_Supports and C1, C2… in grid_Connections, numbered as
    ''' row + 1.
    ''' </summary>
    Private Const NotationAppui As String = "S"
    Private Const NotationAssemblage As String = "C"

    ''' <summary>
    ''' Row height in pixels, shared by both grids, the combos and the height formulas. It starts at
    ''' 22 and is replaced by the real combo height as the base rows and the first connection row of
    ''' each span are built.
    ''' </summary>
    Private HLINE As Integer = 22
#Region "Gestion de la fenetre"
    ''' <summary>
    ''' The headers are first set with their unit symbols, so they carry the current units even if
    ''' the language file fails. The #FRMSUPPORTS block then replaces the texts.
    ''' </summary>
    Private Sub GestionLangue()

        Dim tmpColumns As DataGridViewTextBoxColumn
        tmpColumns = col_SupportStiffness
        tmpColumns.HeaderText = "Stiffness [" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad]"
        tmpColumns = col_ConnectionsStiffness
        tmpColumns.HeaderText = "Stiffness [" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad]"
        grp_Supports.Text = "Supports for the portal frame " & NomPortique(iPortiqueEnCours)
        grp_PortalFrame.Text = "Portal frame " & NomPortique(iPortiqueEnCours)
        col_zSupport.HeaderText = "Support level [" & tabUnitLongueur(InfoUnit.indUnitLongueur) & "]"

        ' One dictionary serves both blocks. The Finally clauses empty it, so keys from the first
        ' block cannot answer lookups in the second.
        Dim tableau As New Dictionary(Of String, String)
        Dim moncls_LinesOfFile As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMSUPPORTS")

        moncls_LinesOfFile.CreationBloc(tableau)
        ' Dictionary.Item throws on a missing key. If one key is missing, a message box appears,
        ' the texts set before that key keep their new values and the rest keep their earlier
        ' ones.
        Try
            Me.Text = tableau.Item("TITLE")
            btn_OK.Text = tableau.Item("BTNOK")
            btn_Cancel.Text = tableau.Item("BTNCANCEL")
            btn_Units.Text = tableau.Item("BTNUNITS")
            grp_Supports.Text = tableau.Item("SUPPORTS") & " " & NomPortique(iPortiqueEnCours)
            col_SupportNo.HeaderText = tableau.Item("SUPPORTNO")
            col_SupportType.HeaderText = tableau.Item("SUPPORTTYPE")
            col_zSupport.HeaderText = tableau.Item("LEVEL") & " [" & tabUnitLongueur(InfoUnit.indUnitLongueur) & "]"
            col_SupportStiffness.HeaderText = tableau.Item("STIFFNESS") & " [" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad]"
            grp_Connections.Text = tableau.Item("CONNECTIONS") & " " & NomPortique(iPortiqueEnCours)
            col_ConnectionsNo.HeaderText = tableau.Item("CONNECTIONNO")
            col_ConnectionType.HeaderText = tableau.Item("CONNECTIONTYPE")
            col_ConnectionsStiffness.HeaderText = tableau.Item("STIFFNESS") & " [" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad]"
            grp_PortalFrame.Text = tableau.Item("PORTALFRAME") & " " & NomPortique(iPortiqueEnCours)
            str_3TypesAssemblage(0) = tableau.Item("RIGID")
            str_3TypesAssemblage(1) = tableau.Item("SPRING")
            str_3TypesAssemblage(2) = tableau.Item("PINNED")
            str_2TypesAssemblage(0) = tableau.Item("RIGID")
            str_2TypesAssemblage(1) = tableau.Item("SPRING")
        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            tableau.Clear()
        End Try

        moncls_LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        moncls_LinesOfFile.CreationBloc(tableau)
        Try
            str_ERRVALEUR = tableau.Item("ERRVALEUR")
            str_ERRVALNUM = tableau.Item("ERRVALNUM")
            str_ERRVALHLIM = tableau.Item("ERRVALHLIM")
            str_ERRVALINT = tableau.Item("ERRVALINT")
        Catch ex As Exception
            '-- Erreur sur lecture du fichier de langue
        Finally
            tableau.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Start-up sequence, repeated in btn_Units_Click. The grids must be filled before
    ''' ShowComboBox, which finds combos by name, and before grid_Supports_SelectedIndex, which
    ''' reads the current cell. At the end the default first cell of grid_Connections is deselected,
    ''' so only the supports grid shows a selection.
    ''' </summary>
    Private Sub InintialiseWindow()
        Remplir_gridSupports()
        Remplir_gridConnections()
        ShowComboBox(grid_Connections, 0)
        ShowComboBox(grid_Supports, 0)
        grid_Supports_SelectedIndex()
        rIndex = 0
        grid_Connections.Item(0, 0).Selected = False
    End Sub
#End Region

    ''' <summary>
    ''' GestionLangue must run before InintialiseWindow because it sets the combo texts that the
    ''' fill routines load into each combo. MyPortique must exist before either routine, since the
    ''' fill routines read nbSpans and the assemblage arrays from it.
    ''' </summary>
    Private Sub Frm_SupportsAndConnections_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        hlp_Supports.HelpNamespace = FilePORTAL.Help
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)
        GestionLangue()
        InintialiseWindow()

    End Sub

#Region "Supports"
    ''' <summary>
    ''' Row layout: nbSpans + 1 column bases, labelled S1 to S(n+1), then one row per span whose
    ''' element is PoteauFaitage. Existing combos are removed first, so that lookups by name find
    ''' only the new ones (only the combos: under Mono the grid's scroll bars are in Controls too).
    ''' </summary>
    Private Sub Remplir_gridSupports()
        For Each cmb As ComboBox In grid_Supports.Controls.OfType(Of ComboBox)().ToList()
            grid_Supports.Controls.Remove(cmb)
        Next
        grid_Supports.Rows.Clear()
        Dim RowIndex As Integer = (-1)
        Dim tmptypeassemblage() As String
        Dim i As Integer

        ' Rows 0 to nbSpans are the column bases; row i reads zPiedsPoteaux(i) and
        ' AssPiedsPoteaux(i). With nbSpans = 2 this gives S1, S2 and S3.
        For i = 0 To MyPortique.nbSpans
            grid_Supports.Rows.Add()
            RowIndex += 1
            grid_Supports(col_SupportNo.Index, RowIndex).Value = NotationAppui & CStr(RowIndex + 1)
            AddcmbTypeOfConnection(grid_Supports, RowIndex, str_3TypesAssemblage, True)
            ' The row takes the height of the combo just created, so combo and row line up. The
            ' combo is found by the name AddcmbTypeOfConnection gave it.
            HLINE = grid_Supports.Controls.Item("cmb_" & strSupport & "_" & CStr(RowIndex)).Height
            grid_Supports.Rows(RowIndex).Height = HLINE
            grid_Supports(col_zSupport.Index, RowIndex).Value = GetStringWithUnit(MyPortique.zPiedsPoteaux(i), enu_TypeVariable.Longueur, False)

            ' Only a spring base shows and accepts a stiffness: the cell is white and editable for
            ' Ressort, and grey and read-only otherwise. cmb_DropDownClosed switches between the
            ' same two states when the type changes.
            If MyPortique.AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Ressort Then
                grid_Supports(col_SupportStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Window
                grid_Supports(col_SupportStiffness.Index, RowIndex).Value = GetStringWithUnit(MyPortique.AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False)
            Else
                grid_Supports(col_SupportStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
            End If
            grid_Supports(col_SupportStiffness.Index, RowIndex).ReadOnly = (Not (MyPortique.AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Ressort))
        Next i

        ' Extra rows for PoteauFaitage spans get a single Pinned item and a disabled combo, so
        ' their type cannot change and their stiffness stays read-only. Numbering continues after
        ' the bases: with nbSpans = 2 and span 1 PoteauFaitage, row 3 is labelled S4 and reads
        ' zPiedsPoteauxFaitage(1).
        ReDim tmptypeassemblage(0)
        tmptypeassemblage(0) = str_3TypesAssemblage(2)
        For i = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                grid_Supports.Rows.Add()
                RowIndex += 1
                grid_Supports.Rows(RowIndex).Height = HLINE
                grid_Supports(col_ConnectionsNo.Index, RowIndex).Value = NotationAppui & CStr(RowIndex + 1)
                AddcmbTypeOfConnection(grid_Supports, RowIndex, tmptypeassemblage, False)
                grid_Supports(col_zSupport.Index, RowIndex).Value = GetStringWithUnit(MyPortique.zPiedsPoteauxFaitage(i), enu_TypeVariable.Longueur, False)

                grid_Supports(col_SupportStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Supports(col_SupportStiffness.Index, RowIndex).ReadOnly = True
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Both row events resize the supports grid, so its height follows the row count while rows are
    ''' built or cleared.
    ''' </summary>
    Private Sub grid_Supports_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Supports.RowsAdded
        UpdateSize()
    End Sub

    Private Sub grid_Supports_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Supports.RowsRemoved
        UpdateSize()
    End Sub

    ''' <summary>
    ''' Turns the selected row into the drawing state. Rows below nbSpans are the left base of the
    ''' span with that index, and row nbSpans is the right base of span nbSpans - 1. Higher rows are
    ''' PoteauFaitage bases: their ordinal k = row - nbSpans - 1 is mapped to a span by counting
    ''' PoteauFaitage spans. Example: nbSpans = 3 with PoteauFaitage in spans 0 and 2; row 5 gives k
    ''' = 1, matched at span 2.
    ''' </summary>
    Private Sub grid_Supports_SelectedIndex()
        If grid_Supports.SelectedCells.Count > 0 Then
            ConnectionActivee = Enu_AppuisEtAssemblages.Indetermine
            gIndex = IGrid.Supports

            If (grid_Supports.SelectedCells.Item(0).RowIndex) > MyPortique.nbSpans Then
                ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauFaitage

                Dim count As Integer = 0
                iTravee = grid_Supports.SelectedCells.Item(0).RowIndex - MyPortique.nbSpans - 1
                For i As Integer = 0 To MyPortique.nbSpans - 1
                    If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        If iTravee = count Then
                            iTravee = i
                            Exit For
                        End If
                        count += 1
                    End If
                Next i
            Else
                If grid_Supports.SelectedCells.Item(0).RowIndex = MyPortique.nbSpans Then
                    iTravee = grid_Supports.SelectedCells.Item(0).RowIndex - 1
                    ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauDroit
                Else
                    iTravee = grid_Supports.SelectedCells.Item(0).RowIndex
                    ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauGauche
                End If
            End If
            ' The number cell of the selected row turns red when the selection is in another
            ' column. Every other row's number cell goes back to grey, which clears the previous
            ' mark.
            For i As Integer = 0 To (grid_Supports.RowCount - 1)
                If i = grid_Supports.SelectedCells.Item(0).RowIndex Then
                    If grid_Supports.SelectedCells.Item(0).ColumnIndex > 0 Then grid_Supports(0, i).Style.BackColor = Drawing.Color.Red
                Else
                    grid_Supports(0, i).Style.BackColor = Drawing.SystemColors.Control
                End If
            Next
            ' Invalidate raises pic_Span_Paint, which redraws with the new iTravee and
            ' ConnectionActivee.
            pic_Span.Invalidate()
        End If
    End Sub

    Private Sub grid_Supports_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Supports.SelectionChanged
        grid_Supports_SelectedIndex()
    End Sub

    ''' <summary>
    ''' SelectionChanged does not fire when the clicked cell is already selected, so a click on the
    ''' selected row reruns the mapping. This puts gIndex and the drawing back on this grid after
    ''' the other grid had taken them.
    ''' </summary>
    Private Sub grid_Supports_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Supports.CellClick
        If (grid_Supports.SelectedCells.Count > 0) Then
            If grid_Supports.SelectedCells.Item(0).RowIndex = e.RowIndex Then
                grid_Supports_SelectedIndex()
            End If
        End If
    End Sub

    Private Sub grid_Supports_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grid_Supports.Scroll
        ' NewValue is a first row only for a vertical scroll; a horizontal one gives pixels.
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then ShowComboBox(grid_Supports, e.NewValue)
    End Sub

    ''' <summary>
    ''' Clears any error mark left by an earlier rejected entry, so the cell starts the edit in the
    ''' normal color.
    ''' </summary>
    Private Sub grid_Supports_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Supports.CellBeginEdit
        grid_Supports.Item(e.ColumnIndex, e.RowIndex).ErrorText = String.Empty
        grid_Supports.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = ColorOK
    End Sub

    ''' <summary>
    ''' Validates the edited text and, on success, stores it in MyPortique and redraws. OK is
    ''' enabled only when the entry was accepted and CheckData finds no stiffness cell with an
    ''' error, so a rejected entry disables OK until a later edit succeeds.
    ''' </summary>
    Private Sub grid_Supports_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Supports.CellEndEdit
        Dim lCorrect As Boolean = False
        Dim valTemp As Double

        Select Case e.ColumnIndex
            Case col_SupportStiffness.Index
                With grid_Supports(e.ColumnIndex, e.RowIndex)
                    Dim strTemp As String = .Value
                    ' The stiffness must be present and numeric. The current force and length unit
                    ' factors are passed with valTemp, which receives the value, and strTemp is
                    ' written back to the cell afterwards. A nonzero result means rejection,
                    ' handled by the first branch.
                    Dim test As Integer = ValideSaisieTextBox(strTemp, True, False, 0D, False, False, 0D, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, valTemp)
                    .Value = strTemp
                    If test Then
                        Call GestionErreurDataGridViewCell(grid_Supports(e.ColumnIndex, e.RowIndex), 0D, True, False, 0D, False, False, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, lCorrect, "K", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad")
                        lCorrect = False
                    Else
                        ' Here the row index equals the base index: only base rows 0 to nbSpans
                        ' can hold a spring, and the PoteauFaitage rows are read-only in this
                        ' column.
                        MyPortique.AssPiedsPoteaux(e.RowIndex).Rigidite = valTemp
                        grid_Supports(col_SupportStiffness.Index, e.RowIndex).Value = GetStringWithUnit(valTemp, enu_TypeVariable.RigiditeRessort, False)
                        ' The cell is rewritten in the standard unit format, then OK follows
                        ' CheckData, so an error left on another stiffness cell still keeps OK
                        ' disabled.
                        lCorrect = CheckData()
                        pic_Span.Invalidate()
                    End If
                End With
            Case col_zSupport.Index
                If (True) Then
                    With grid_Supports(e.ColumnIndex, e.RowIndex)
                        Dim strTemp As String = .Value
                        ' Levels are checked against the range -Limits.COLUMNLEVEL to
                        ' Limits.COLUMNLEVEL, using the length unit factor.
                        Dim test As Integer = ValideSaisieTextBox(strTemp, True, True, -Limits.COLUMNLEVEL, True, True, Limits.COLUMNLEVEL, kUnitLongueur(InfoUnit.indUnitLongueur), False, valTemp)
                        .Value = strTemp
                        If test Then
                            Call GestionErreurDataGridViewCell(grid_Supports(e.ColumnIndex, e.RowIndex), -Limits.COLUMNLEVEL, True, True, Limits.COLUMNLEVEL, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lCorrect, "z", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                            lCorrect = False
                        Else
                            ' Rows below Poteaux.Count are column bases. Later rows are
                            ' PoteauFaitage bases, whose ordinal row - Poteaux.Count is matched by
                            ' counting PoteauFaitage spans from -1. Example: Poteaux.Count = 3 and
                            ' PoteauFaitage only in span 1; row 3 gives ordinal 0, the first match
                            ' sets count to 0 at span 1, and zPiedsPoteauxFaitage(1) is written.
                            If e.RowIndex <= MyPortique.Poteaux.Count - 1 Then
                                MyPortique.zPiedsPoteaux(e.RowIndex) = valTemp
                            Else
                                Dim count As Integer = -1
                                For i As Integer = 0 To MyPortique.Poteaux.Count - 2
                                    If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                                        count += 1
                                        If count = (e.RowIndex - MyPortique.Poteaux.Count) Then
                                            MyPortique.zPiedsPoteauxFaitage(i) = valTemp
                                            Exit For
                                        End If
                                    End If
                                Next

                            End If
                            grid_Supports(e.ColumnIndex, e.RowIndex).Value = GetStringWithUnit(valTemp, enu_TypeVariable.Longueur, False)
                            lCorrect = CheckData()
                            pic_Span.Invalidate()
                        End If
                    End With
                End If
        End Select
        btn_OK.Enabled = lCorrect

    End Sub
#End Region

#Region "Connections"
    ''' <summary>
    ''' Rows follow a fixed order that grid_Connections_SelectedIndex, AddcmbTypeOfConnection and
    ''' the edit handlers decode. Each span has three rows: left AssPoutrePoteau(2i), AssFaitage(i),
    ''' right AssPoutrePoteau(2i+1). Then come two Pinned-only rows per PoutrePlancher span, one per
    ''' PoteauFaitage span, and two Rigid-only acrotere rows. Example: nbSpans = 2, span 0
    ''' PoutrePlancher and span 1 PoteauFaitage give rows 0-5, 6-7, 8 and 9-10, eleven in all.
    ''' </summary>
    Private Sub Remplir_gridConnections()
        For Each cmb As ComboBox In grid_Connections.Controls.OfType(Of ComboBox)().ToList()
            grid_Connections.Controls.Remove(cmb)
        Next
        grid_Connections.Rows.Clear()
        Dim RowIndex As Integer = (-1)
        Dim i As Integer
        Dim tmptypeassemblage() As String

        For i = 0 To MyPortique.nbSpans - 1


            grid_Connections.Rows.Add()
            RowIndex += 1
            grid_Connections.Rows(RowIndex).Height = HLINE
            grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)

            ' A span end whose Jarrets entry has lJarret set offers no Pinned choice. Jarrets is
            ' indexed 2i for the left end and 2i + 1 for the right, like AssPoutrePoteau.
            If MyPortique.Jarrets(2 * i).lJarret Then
                AddcmbTypeOfConnection(grid_Connections, RowIndex, str_2TypesAssemblage, True)
            Else
                AddcmbTypeOfConnection(grid_Connections, RowIndex, str_3TypesAssemblage, True)
            End If
            HLINE = grid_Connections.Controls.Item("cmb_" & strConnection & "_" & CStr(RowIndex)).Height
            grid_Connections.Rows(RowIndex).Height = HLINE

            ' Same rule as for the bases: the stiffness cell is white, filled and editable only
            ' when the stored type is Ressort.
            If MyPortique.AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Ressort Then
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Window
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * i).Rigidite, enu_TypeVariable.RigiditeRessort, False)
            Else
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
            End If
            grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = (Not (MyPortique.AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Ressort))

            grid_Connections.Rows.Add()
            RowIndex += 1
            grid_Connections.Rows(RowIndex).Height = HLINE
            grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
            AddcmbTypeOfConnection(grid_Connections, RowIndex, str_3TypesAssemblage, True) 'tjrs un Faitage
            If MyPortique.AssFaitage(i).Type = enu_TypeAssemblage.Ressort Then
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Window
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Value = GetStringWithUnit(MyPortique.AssFaitage(i).Rigidite, enu_TypeVariable.RigiditeRessort, False)
            Else
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
            End If
            grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = (Not (MyPortique.AssFaitage(i).Type = enu_TypeAssemblage.Ressort))

            grid_Connections.Rows.Add()
            RowIndex += 1
            grid_Connections.Rows(RowIndex).Height = HLINE
            grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
            If MyPortique.Jarrets(2 * i + 1).lJarret Then
                AddcmbTypeOfConnection(grid_Connections, RowIndex, str_2TypesAssemblage, True)
            Else
                AddcmbTypeOfConnection(grid_Connections, RowIndex, str_3TypesAssemblage, True)
            End If
            If MyPortique.AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Ressort Then
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Window
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * i + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False)
            Else
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
            End If
            grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = (Not (MyPortique.AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Ressort))
        Next i
      
        ' Rows after the 3 × nbSpans main rows are fixed: one Pinned item, a disabled combo and a
        ' read-only grey stiffness. cmb_DropDown and cmb_DropDownClosed ignore single-item combos,
        ' so these rows never change the model.
        ReDim tmptypeassemblage(0)
        tmptypeassemblage(0) = str_3TypesAssemblage(2)
        For i = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                grid_Connections.Rows.Add()
                RowIndex += 1
                grid_Connections.Rows(RowIndex).Height = HLINE
                grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
                AddcmbTypeOfConnection(grid_Connections, RowIndex, tmptypeassemblage, False)

                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = True

                grid_Connections.Rows.Add()
                RowIndex += 1
                grid_Connections.Rows(RowIndex).Height = HLINE
                grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
                AddcmbTypeOfConnection(grid_Connections, RowIndex, tmptypeassemblage, False)

                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = True
            End If
        Next i

        ' One row per PoteauFaitage span follows the floor-beam pairs, reusing the Pinned-only
        ' list.
        For i = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                grid_Connections.Rows.Add()
                RowIndex += 1
                grid_Connections.Rows(RowIndex).Height = HLINE
                grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
                AddcmbTypeOfConnection(grid_Connections, RowIndex, tmptypeassemblage, False)
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = True
            End If
        Next i

        ' 2 acrotères
        tmptypeassemblage(0) = str_3TypesAssemblage(0)
        ' The acrotere rows reuse the one-item array, which now holds the Rigid text;
        ' AddcmbTypeOfConnection selects index 0 for them.
        grid_Connections.Rows.Add()
        RowIndex += 1
        grid_Connections.Rows(RowIndex).Height = HLINE
        grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
        AddcmbTypeOfConnection(grid_Connections, RowIndex, tmptypeassemblage, False)
        grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
        grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = True

        grid_Connections.Rows.Add()
        RowIndex += 1
        grid_Connections.Rows(RowIndex).Height = HLINE
        grid_Connections(col_ConnectionsNo.Index, RowIndex).Value = NotationAssemblage & CStr(RowIndex + 1)
        AddcmbTypeOfConnection(grid_Connections, RowIndex, tmptypeassemblage, False)
        grid_Connections(col_ConnectionsStiffness.Index, RowIndex).Style.BackColor = Drawing.SystemColors.Control
        grid_Connections(col_ConnectionsStiffness.Index, RowIndex).ReadOnly = True

        ' Grid height is the number of whole rows that fit in the group box below the grid, less a
        ' 20-pixel margin, plus headers and 2 pixels. Example: box 300, grid top 20, headers 23
        ' and HLINE 22 give floor(237 / 22) = 10 rows. With eleven rows the height is 10 × 22 + 25
        ' = 245 pixels.
        grid_Connections.Height = Math.Min(grid_Connections.RowCount, Math.Floor((grp_Connections.Height - grid_Connections.Location.Y - 20 - grid_Connections.ColumnHeadersHeight) / HLINE)) * HLINE + grid_Connections.ColumnHeadersHeight + 2
    End Sub

    Private Sub grid_Connections_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grid_Connections.Scroll
        ' NewValue is a first row only for a vertical scroll; a horizontal one gives pixels.
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then ShowComboBox(grid_Connections, e.NewValue)
    End Sub

    ''' <summary>
    ''' Decodes the selected connection row into iTravee and ConnectionActivee, following the row
    ''' order built by Remplir_gridConnections.
    ''' </summary>
    Private Sub grid_Connections_SelectedIndex()

        If grid_Connections.SelectedCells.Count > 0 Then
            gIndex = IGrid.Connections
            ConnectionActivee = Enu_AppuisEtAssemblages.Indetermine
            iTravee = grid_Connections.SelectedCells.Item(0).RowIndex
            If iTravee < 3 * MyPortique.nbSpans Then

                ' In the main rows, the position within the span's triple is row mod 3, written as
                ' row - 3 × Floor(row / 3), and the span is Floor(row / 3). Example: row 5 is
                ' position 2, the right connection, of span 1.
                Select Case iTravee - 3 * Math.Floor(iTravee / 3)
                    Case 0
                        ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseGauche
                    Case 1
                        ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_Traverses
                    Case 2
                        ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseDroite
                End Select
                iTravee = Math.Floor(iTravee / 3)
            Else
                ' Past the main rows the offset counts from 0: first 2 × nbPoutresPlancher
                ' floor-beam rows, then nbPoteauxFaitage rows, then the two acrotere rows. These
                ' counts have to match the rows Remplir_gridConnections added from
                ' ElementEnTravee.
                iTravee -= 3 * MyPortique.nbSpans
                If iTravee < 2 * MyPortique.nbPoutresPlancher Then
                    ' Each PoutrePlancher span owns two consecutive offsets: count for the left
                    ' beam and count + 1 for the right. Example: nbSpans = 2 with span 0
                    ' PoutrePlancher; row 7 gives offset 1 = count + 1, the right beam of span 0.
                    Dim count As Integer = 0
                    For i As Integer = 0 To MyPortique.nbSpans - 1
                        If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                            If iTravee = count Then 'Poutre de gauche
                                iTravee = i
                                ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PlancherGauche
                                Exit For
                            ElseIf (iTravee = count + 1) Then 'Poutre de droite
                                iTravee = i
                                ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PlancherDroit
                                Exit For
                            End If
                            count += 2
                        End If
                    Next i
                ElseIf iTravee < 2 * MyPortique.nbPoutresPlancher + MyPortique.nbPoteauxFaitage Then
                    Dim count As Integer = 0
                    For i As Integer = 0 To MyPortique.nbSpans - 1
                        If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                            If iTravee - 2 * MyPortique.nbPoutresPlancher = count Then
                                iTravee = i
                                ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PoteauFaitage
                                Exit For
                            End If
                            count += 1
                        End If
                    Next i
                Else
                    ' The first acrotere row is the left one and any later row the right one.
                    ' Neither belongs to a span, so iTravee becomes -1.
                    If iTravee - 2 * MyPortique.nbPoutresPlancher - MyPortique.nbPoteauxFaitage = 0 Then
                        ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_AcrotereGauche
                    Else
                        ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_AcrotereDroite
                    End If
                    iTravee = (-1)
                End If
            End If
            ' Marks the number cells the same way as the supports grid.
            For i As Integer = 0 To (Me.grid_Connections.RowCount - 1)
                If i = Me.grid_Connections.SelectedCells.Item(0).RowIndex Then
                    If Me.grid_Connections.SelectedCells.Item(0).ColumnIndex > 0 Then Me.grid_Connections(0, i).Style.BackColor = Drawing.Color.Red
                Else
                    Me.grid_Connections(0, i).Style.BackColor = Drawing.SystemColors.Control
                End If
            Next i
            pic_Span.Invalidate()
        End If
    End Sub

    Private Sub grid_Connections_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Connections.SelectionChanged
        grid_Connections_SelectedIndex()
    End Sub

    ''' <summary>
    ''' Same reason as grid_Supports_CellClick: a click on the selected row fires no
    ''' SelectionChanged, so this puts gIndex and the drawing back on this grid.
    ''' </summary>
    Private Sub grid_Connections_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Connections.CellClick
        If (grid_Connections.SelectedCells.Count > 0) Then
            If grid_Connections.SelectedCells.Item(0).RowIndex = e.RowIndex Then
                grid_Connections_SelectedIndex()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears a previous error mark before the new edit starts.
    ''' </summary>
    Private Sub grid_Connections_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Connections.CellBeginEdit
        Me.grid_Connections.Item(e.ColumnIndex, e.RowIndex).ErrorText = String.Empty
        Me.grid_Connections.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = ColorOK
    End Sub
    ''' <summary>
    ''' The value is always validated as a stiffness. Stiffness cells past the main rows are
    ''' read-only, so the mod-3 decoding below covers every stiffness cell that can be edited.
    ''' </summary>
    Private Sub grid_Connections_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Connections.CellEndEdit
        Dim lCorrect As Boolean = False
        Dim valTemp As Double
        Dim iCell As Integer = e.RowIndex
        With grid_Connections(e.ColumnIndex, e.RowIndex)
            Dim strTemp As String = .Value
            Dim test As Integer = ValideSaisieTextBox(strTemp, True, False, 0D, False, False, 0D, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, valTemp)
            .Value = strTemp
            If test Then
                Call GestionErreurDataGridViewCell(grid_Connections(e.ColumnIndex, e.RowIndex), 0D, True, False, 0D, False, False, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, lCorrect, "K", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad")
            Else
                grid_Connections(col_ConnectionsStiffness.Index, iCell).Value = GetStringWithUnit(valTemp, enu_TypeVariable.RigiditeRessort, False)

                ' Example: row 4 is position 1 of span 1, so AssFaitage(1).Rigidite receives the
                ' value; row 3 would write AssPoutrePoteau(2).
                Select Case iCell - 3 * Math.Floor(iCell / 3)

                    Case 0 'Poutre de gauche
                        MyPortique.AssPoutrePoteau(2 * Math.Floor(iCell / 3)).Rigidite = valTemp
                    Case 1
                        MyPortique.AssFaitage(Math.Floor(iCell / 3)).Rigidite = valTemp
                    Case 2 'Poutre de droite
                        MyPortique.AssPoutrePoteau(2 * Math.Floor(iCell / 3) + 1).Rigidite = valTemp
                End Select
                ' On success OK follows CheckData, so an error mark still on another stiffness
                ' cell keeps it disabled.
                lCorrect = CheckData()
            End If
        End With
        btn_OK.Enabled = lCorrect
    End Sub
#End Region

#Region "Methode ajouté pour posssibilité de situation rigide/ressort pour les assemblages"
    ''' <summary>
    ''' Creates the type combo for one row, preselects the stored type and adds it to the grid's
    ''' Controls. The grid is identified by its Name. The combo's name
    ''' cmb_&lt;Support|Connection&gt;_&lt;row&gt; is the key that ShowComboBox, cmb_DropDown and
    ''' the fill routines use to find it. lEnable False locks single-choice rows.
    ''' </summary>
    Private Sub AddcmbTypeOfConnection(ByRef grid As DataGridView, ByVal indRow As Integer, ByVal lstType As String(), ByVal lEnable As Boolean)

        Dim cmb As New ComboBox()
        cmb.DropDownStyle = ComboBoxStyle.DropDownList
        cmb.FormattingEnabled = True
        cmb.Height = HLINE
        cmb.Tag = String.Empty
        cmb.BackColor = SystemColors.Window
        cmb.Items.Clear()
        cmb.Items.AddRange(lstType)
        ' The first Top assumes equal row heights above this row; ShowComboBox later sets the
        ' final position from the scroll offset.
        cmb.Top = grid.ColumnHeadersHeight + indRow * (grid.Rows.Item(indRow).Height)

        If grid.Name = grid_Supports.Name Then
            cmb.Name = "cmb_" & strSupport & "_" & CStr(indRow)
            ' Base rows preselect AssPiedsPoteaux(row).Type as the index. PoteauFaitage rows have
            ' one item, so they use index 0.
            If indRow <= MyPortique.nbSpans Then
                cmb.SelectedIndex = MyPortique.AssPiedsPoteaux(indRow).Type
            Else
                cmb.SelectedIndex = 0
            End If
            ' Index 1 is Spring in both lists, so the stored stiffness is written to column 2 of
            ' the row.
            If cmb.SelectedIndex = 1 Then
                grid(2, indRow).Value = GetStringWithUnit(MyPortique.AssPiedsPoteaux(indRow).Rigidite, enu_TypeVariable.RigiditeRessort, False)
            End If
        Else
            cmb.Name = "cmb_" & strConnection & "_" & CStr(indRow)
            ' Main connection rows take the type of the entry chosen by row mod 3, the same
            ' decoding as the edit handlers. Other rows have a single item and select it.
            If indRow < (3 * MyPortique.nbSpans) Then

                Select Case indRow - 3 * Math.Floor(indRow / 3)

                    Case 0 'Poutre de gauche
                        cmb.SelectedIndex = MyPortique.AssPoutrePoteau(2 * Math.Floor(indRow / 3)).Type
                    Case 1
                        cmb.SelectedIndex = MyPortique.AssFaitage(Math.Floor(indRow / 3)).Type
                    Case 2 'Poutre de droite
                        cmb.SelectedIndex = MyPortique.AssPoutrePoteau(2 * Math.Floor(indRow / 3) + 1).Type
                End Select
                If cmb.SelectedIndex = 1 Then
                    Select Case indRow - 3 * Math.Floor(indRow / 3)
                        Case 0 'Poutre de gauche
                            grid(2, indRow).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * Math.Floor(indRow / 3)).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                        Case 1
                            grid(2, indRow).Value = GetStringWithUnit(MyPortique.AssFaitage(Math.Floor(indRow / 3)).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                        Case 2 'Poutre de droite
                            grid(2, indRow).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * Math.Floor(indRow / 3) + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                    End Select
                End If
            Else
                cmb.SelectedIndex = 0
            End If
            ' Connection combos start hidden; ShowComboBox shows those that fall in the displayed
            ' rows.
            cmb.Visible = False
        End If
        cmb.Enabled = lEnable
        ' Every combo shares these two handlers, which recover the grid and the row from the
        ' sender's name.
        AddHandler cmb.DropDown, AddressOf cmb_DropDown
        AddHandler cmb.DropDownClosed, AddressOf cmb_DropDownClosed
        grid.Controls.Add(cmb)
    End Sub

    ''' <summary>
    ''' Runs when a combo opens. It records the combo's grid and row in gIndex and rIndex and
    ''' selects the type cell of that row, which through SelectionChanged moves the drawing
    ''' highlight there. Single-item combos are ignored.
    ''' </summary>
    Private Sub cmb_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (IsNothing(sender)) Then
            If sender.Items.Count > 1 Then

                ' Name parsing: cmb_Connection_4 becomes Connection_4 after the first underscore.
                ' The text after the next underscore, 4, is assigned to the Integer rIndex by
                ' implicit conversion, and the part before it, Connection, selects the grid.
                Dim str As String = sender.Name
                str = str.Substring(str.IndexOf("_") + 1)
                rIndex = str.Substring(str.IndexOf("_") + 1)

                If str.Substring(0, str.IndexOf("_")) = strConnection Then
                    gIndex = IGrid.Connections
                    For i As Integer = 0 To (Me.grid_Connections.RowCount - 1)
                        If rIndex = i Then
                            grid_Connections(col_ConnectionType.Index, i).Selected = True
                        Else
                            grid_Connections(col_ConnectionType.Index, i).Selected = False
                        End If
                    Next
                Else
                    gIndex = IGrid.Supports
                    For i As Integer = 0 To (grid_Supports.RowCount - 1)
                        If rIndex = i Then
                            grid_Supports(col_SupportType.Index, i).Selected = True
                        Else
                            grid_Supports(col_SupportType.Index, i).Selected = False
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen type and relies on rIndex and gIndex having been set by cmb_DropDown for
    ''' the same combo. The stiffness cell becomes editable only for Spring, and SelectedIndex is
    ''' then stored as the type in the model.
    ''' </summary>
    Private Sub cmb_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.Items.Count > 1 Then
            If gIndex = IGrid.Connections Then
                grid_Connections(col_ConnectionsStiffness.Index, rIndex).ReadOnly = (Not (sender.SelectedIndex = enu_TypeAssemblage.Ressort))
            ElseIf gIndex = IGrid.Supports Then
                grid_Supports(col_SupportStiffness.Index, rIndex).ReadOnly = (Not (sender.SelectedIndex = enu_TypeAssemblage.Ressort))
            End If
            ' Spring: the cell turns white and shows the stiffness already held in the model for
            ' that row. For connection row 2, for example, it shows AssPoutrePoteau(1).Rigidite.
            If (sender.SelectedIndex = enu_TypeAssemblage.Ressort) Then

                If gIndex = IGrid.Supports Then
                    grid_Supports(col_SupportStiffness.Index, rIndex).Style.BackColor = Drawing.SystemColors.Window
                    grid_Supports(col_SupportStiffness.Index, rIndex).Value = GetStringWithUnit(MyPortique.AssPiedsPoteaux(rIndex).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                ElseIf gIndex = IGrid.Connections Then
                    grid_Connections(col_ConnectionsStiffness.Index, rIndex).Style.BackColor = Drawing.SystemColors.Window
                    Select Case rIndex - 3 * Math.Floor(rIndex / 3)
                        Case 0 'Poutre de gauche
                            grid_Connections(col_ConnectionsStiffness.Index, rIndex).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * Math.Floor(rIndex / 3)).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                        Case 1
                            grid_Connections(col_ConnectionsStiffness.Index, rIndex).Value = GetStringWithUnit(MyPortique.AssFaitage(Math.Floor(rIndex / 3)).Rigidite, enu_TypeVariable.RigiditeRessort, False)

                        Case 2 'Poutre de droite
                            grid_Connections(col_ConnectionsStiffness.Index, rIndex).Value = GetStringWithUnit(MyPortique.AssPoutrePoteau(2 * Math.Floor(rIndex / 3) + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False)
                    End Select
                End If

            ElseIf (gIndex = IGrid.Connections) Then
                grid_Connections(col_ConnectionsStiffness.Index, rIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Connections(col_ConnectionsStiffness.Index, rIndex).Value = String.Empty
            ElseIf (gIndex = IGrid.Supports) Then
                grid_Supports(col_SupportStiffness.Index, rIndex).Style.BackColor = Drawing.SystemColors.Control
                grid_Supports(col_SupportStiffness.Index, rIndex).Value = String.Empty
            End If
            ' For supports, only base rows 0 to nbSpans have multi-item combos, so rIndex indexes
            ' AssPiedsPoteaux directly. Connections use the row mod 3 decoding.
            If (gIndex = IGrid.Supports) Then
                MyPortique.AssPiedsPoteaux(rIndex).Type = sender.SelectedIndex
            ElseIf (gIndex = IGrid.Connections) Then

                Select Case rIndex - 3 * Math.Floor(rIndex / 3)

                    Case 0 'Poutre de gauche
                        MyPortique.AssPoutrePoteau(2 * Math.Floor(rIndex / 3)).Type = sender.SelectedIndex

                    Case 1
                        MyPortique.AssFaitage(Math.Floor(rIndex / 3)).Type = sender.SelectedIndex

                    Case 2 'Poutre de droite

                        MyPortique.AssPoutrePoteau(2 * Math.Floor(rIndex / 3) + 1).Type = sender.SelectedIndex
                End Select
            End If
            ' Redraws the frame with the new type.
            pic_Span.Invalidate()
        End If
    End Sub
#End Region

#Region "Move Combos"
    ''' <summary>
    ''' Fits the supports grid to whole rows inside its group box with an 11-pixel margin, using the
    ''' same formula as the connections grid. It runs on every row addition and removal.
    ''' </summary>
    Private Sub UpdateSize()
        Me.grid_Supports.Height = Math.Min(grid_Supports.RowCount, Math.Floor((grp_Supports.Height - Me.grid_Supports.Location.Y - grid_Supports.ColumnHeadersHeight - 11) / HLINE)) * HLINE + grid_Supports.ColumnHeadersHeight + 2
    End Sub

    ''' <summary>
    ''' Lays the combos over the type column for the displayed rows, starting at ScrollPosition, the
    ''' first displayed row. rCombo is the number of whole rows that fit below the headers. The
    ''' combos just above and just below that window are hidden, which covers a one-row scroll step.
    ''' Example: 10 rows, 4 visible, scroll to 3: cmb_2 and cmb_7 are hidden, and cmb_3 to cmb_6 are
    ''' placed i × HLINE + 1 below the headers.
    ''' </summary>
    Private Sub ShowComboBox(ByVal grid As System.Windows.Forms.DataGridView, ByVal ScrollPosition As Integer)
        Dim rCombo As Integer
        Dim nom As String
        If grid.Name = grid_Connections.Name Then
            nom = strConnection
            rCombo = Math.Min(grid_Connections.RowCount, Math.Floor((grid_Connections.Height - grid_Connections.ColumnHeadersHeight) / HLINE))
        Else
            nom = strSupport
            rCombo = Math.Min(grid_Supports.RowCount, Math.Floor((grid_Supports.Height - grid_Supports.ColumnHeadersHeight) / HLINE))
        End If

        If ScrollPosition - 1 >= 0 Then
            grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition - 1)).Visible = False
        End If
        If ScrollPosition + rCombo < grid.RowCount Then
            grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + rCombo)).Visible = False
        End If

        ' Left is the width of the number column and Width that of the type column, so each combo
        ' covers exactly the type cell of its row.
        For i As Integer = 0 To rCombo - 1
            grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Top = grid.ColumnHeadersHeight + (i * HLINE) + 1
            If grid.Name = grid_Connections.Name Then
                grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Left = col_ConnectionsNo.Width
                grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Width = col_ConnectionType.Width
            Else
                grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Left = col_SupportNo.Width
                grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Width = col_SupportType.Width
            End If
            grid.Controls.Item("cmb_" & nom & "_" & CStr(ScrollPosition + i)).Visible = True
        Next i
    End Sub
#End Region

    ''' <summary>
    ''' Draws the frame cross-section from MyPortique, the selected span iTravee and
    ''' ConnectionActivee in the supports-and-connections mode; every other argument is a fixed
    ''' value for this view.
    ''' </summary>
    Private Sub pic_Span_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Span.Paint
        DrawCoupeTransversale(MyBatiment, e.Graphics, pic_Span.Width, pic_Span.Height, MyPortique, iTravee,
                             False, False, Enu_FenetreActuelle.Appuis_Assemblages, False, Enu_ElementsSelectionnes.Indetermine, -1,
                             Enu_Jarrets.Indetermine, False, False, ConnectionActivee, True, False, 0D, False, False, -1, -1, -1,
                             False, False, False, Enu_TypeResultats.Aucun, 0, Enu_TypeAnalyses.FirstOrder, CType(-1, Enu_TypeImperfections),
                             False, False, False, False, 0D, False, True, Enu_TypeCombinaison.None, 0, False, 0, 0.0F, 0.0F, 1.0F)

    End Sub

    ''' <summary>
    ''' Before comparing, every Ressort entry whose stiffness magnitude is below Constants.ZERO
    ''' becomes Articule with stiffness 0, for bases, AssPoutrePoteau and AssFaitage alike. A zero
    ''' spring is therefore saved as Articule.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Dim lhasChanged As Boolean = False
        Dim i As Integer
        With MyPortique

            For i = 0 To MyPortique.nbSpans
                If .AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Ressort Then
                    If Math.Abs(.AssPiedsPoteaux(i).Rigidite) < Constants.ZERO Then
                        .AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Articule
                        .AssPiedsPoteaux(i).Rigidite = 0.0#
                    End If
                End If
            Next i

            For i = 0 To (MyPortique.nbSpans - 1)
                If (.AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Ressort) Then
                    If (Math.Abs(.AssPoutrePoteau(2 * i).Rigidite) < Constants.ZERO) Then
                        .AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Articule
                        .AssPoutrePoteau(2 * i).Rigidite = 0.0#
                    End If
                End If

                If (.AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Ressort) Then
                    If (Math.Abs(.AssPoutrePoteau(2 * i + 1).Rigidite) < Constants.ZERO) Then
                        .AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Articule
                        .AssPoutrePoteau(2 * i + 1).Rigidite = 0.0#
                    End If
                End If

                If (.AssFaitage(i).Type = enu_TypeAssemblage.Ressort) Then
                    If (Math.Abs(.AssFaitage(i).Rigidite) < Constants.ZERO) Then
                        .AssFaitage(i).Type = enu_TypeAssemblage.Articule
                        .AssFaitage(i).Rigidite = 0.0#
                    End If
                End If
            Next i

            'la rigidité a-t-elle changée ?
            For i = 0 To MyPortique.nbSpans
                ' Changes are checked in this order: base types and spring stiffnesses, base
                ' levels, PoteauFaitage base levels, then connection types and stiffnesses. The
                ' first difference stops the search. Levels are compared with the Constants.ZERO
                ' tolerance, stiffnesses exactly.
                If .AssPiedsPoteaux(i).Type <> MyBatiment.Portiques(iPortiqueEnCours).AssPiedsPoteaux(i).Type Then
                    lhasChanged = True
                    Exit For
                ElseIf .AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Ressort And .AssPiedsPoteaux(i).Rigidite <> MyBatiment.Portiques(iPortiqueEnCours).AssPiedsPoteaux(i).Rigidite Then
                    lhasChanged = True
                    Exit For
                End If
            Next i
            If Not (lhasChanged) Then
                For i = 0 To .Poteaux.Count - 1
                    If Math.Abs(.zPiedsPoteaux(i) - MyBatiment.Portiques(iPortiqueEnCours).zPiedsPoteaux(i)) > Constants.ZERO Then
                        lhasChanged = True
                        Exit For
                    End If
                Next
            End If
            If Not (lhasChanged) Then
                For i = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        If Math.Abs(.zPiedsPoteauxFaitage(i) - MyBatiment.Portiques(iPortiqueEnCours).zPiedsPoteauxFaitage(i)) > Constants.ZERO Then
                            lhasChanged = True
                            Exit For
                        End If
                    End If
                Next
            End If
            If Not (lhasChanged) Then
                'la rigidité a-t-elle changée ?
                For i = 0 To .nbSpans - 1
                    ' Any type difference in the left, right or AssFaitage entry of a span counts
                    ' as a change. A stiffness is compared only when the types agree and are
                    ' Ressort.
                    If (.AssPoutrePoteau(2 * i).Type = MyBatiment.Portiques(iPortiqueEnCours).AssPoutrePoteau(2 * i).Type) Then
                        If (.AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Ressort) Then
                            If (.AssPoutrePoteau(2 * i).Rigidite <> MyBatiment.Portiques(iPortiqueEnCours).AssPoutrePoteau(2 * i).Rigidite) Then
                                lhasChanged = True
                                Exit For
                            End If
                        End If

                        If (.AssPoutrePoteau((2 * i) + 1).Type = MyBatiment.Portiques(iPortiqueEnCours).AssPoutrePoteau((2 * i) + 1).Type) Then
                            If (.AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Ressort) Then
                                If (.AssPoutrePoteau(2 * i + 1).Rigidite <> MyBatiment.Portiques(iPortiqueEnCours).AssPoutrePoteau(2 * i + 1).Rigidite) Then
                                    lhasChanged = True
                                    Exit For
                                End If
                            End If
                            If (.AssFaitage(i).Type = MyBatiment.Portiques(iPortiqueEnCours).AssFaitage(i).Type) Then
                                If (.AssFaitage(i).Type = enu_TypeAssemblage.Ressort) Then
                                    If (.AssFaitage(i).Rigidite <> MyBatiment.Portiques(iPortiqueEnCours).AssFaitage(i).Rigidite) Then
                                        lhasChanged = True
                                        Exit For
                                    End If
                                End If
                            Else
                                lhasChanged = True
                                Exit For
                            End If
                        Else
                            lhasChanged = True
                            Exit For
                        End If
                    Else
                        lhasChanged = True
                        Exit For
                    End If
                Next i

            End If
        End With

        ' When no difference is found nothing is written back; the form just closes and MyPortique
        ' is released.
        If (lhasChanged) Then
            Dim j, k, l As Integer
            ' Column length is HPoteaux minus the base level. Example: HPoteaux 6.0 with
            ' zPiedsPoteaux -0.5 gives 6.5.
            For i = 0 To MyPortique.Poteaux.Count - 1
                MyPortique.Poteaux(i).Longueur = MyBatiment.HPoteaux - MyPortique.zPiedsPoteaux(i)
            Next i

            For j = 0 To MyPortique.Poteaux.Count - 2
                If MyPortique.ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                    ' The PoteauFaitage column length is HFaitage minus the beam's vertical depth
                    ' H / cos(Angle) minus its base level. Example: HFaitage 8.0, H 0.4,
                    ' cos(Angle) 0.8 and level 0 give 8.0 - 0.5 = 7.5.
                    MyPortique.PoteauxFaitage(j).Longueur = MyPortique.HFaitage(j) - (MyPortique.Poutres(2 * j).Section.H / Math.Cos(MyPortique.Poutres(2 * j).Angle)) - MyPortique.zPiedsPoteauxFaitage(j)
                End If
            Next
            With MyBatiment
                ' The stored frame is replaced by a new Cls_Portique built from MyPortique, and
                ' its node positions are recomputed from the building's dimensions. The load
                ' adjustments below act on this new object.
                .Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)
                .Portiques(iPortiqueEnCours).CalculePositionNoeudPhysique(
                    .TypeDeDimensions,
                    .EpLongpan,
                    .Largeur,
                    .lAcrotere,
                    .HAcrotere,
                    .HPoteaux,
                    .Parameters,
                    False)

                ' For wind load cases on the first column (index 0) and the last (index
                ' nbTravees), x1 of each distributed load is set to the depth of the base below
                ' level 0, or 0 when the base is at or above it. Example: zPiedsPoteaux(0) = -0.5
                ' gives x1 = 0.5.
                For k = 0 To .Portiques(iPortiqueEnCours).Poteaux(0).ChargesReparties.Count - 1
                    If .Portiques(iPortiqueEnCours).CasCharges(.Portiques(iPortiqueEnCours).Poteaux(0).ChargesReparties(k).iCasDeCharges).Type = Enu_TypeCasCharges.Vent Then
                        If .Portiques(iPortiqueEnCours).zPiedsPoteaux(0) < 0.0# Then
                            .Portiques(iPortiqueEnCours).Poteaux(0).ChargesReparties(k).x1 = Math.Abs(.Portiques(iPortiqueEnCours).zPiedsPoteaux(0))
                        Else
                            .Portiques(iPortiqueEnCours).Poteaux(0).ChargesReparties(k).x1 = 0.0#
                        End If
                    End If
                Next k
                For l = 0 To .Portiques(iPortiqueEnCours).Poteaux(.nbTravees).ChargesReparties.Count - 1
                    If .Portiques(iPortiqueEnCours).CasCharges(.Portiques(iPortiqueEnCours).Poteaux(.nbTravees).ChargesReparties(l).iCasDeCharges).Type = Enu_TypeCasCharges.Vent Then
                        If .Portiques(iPortiqueEnCours).zPiedsPoteaux(.nbTravees) < 0.0# Then
                            .Portiques(iPortiqueEnCours).Poteaux(.nbTravees).ChargesReparties(l).x1 = Math.Abs(.Portiques(iPortiqueEnCours).zPiedsPoteaux(.nbTravees))
                        Else
                            .Portiques(iPortiqueEnCours).Poteaux(.nbTravees).ChargesReparties(l).x1 = 0.0#
                        End If
                    End If
                Next l
                ' Modified flags the frame as changed. The main form's results and criteria are
                ' then unchecked and disabled, since they were computed with the previous
                ' supports.
                .Modified(iPortiqueEnCours) = True
            End With


            Frm_PortalPlus.UpdateChecked_Results(False)
            Frm_PortalPlus.UpdateEnabled_Results(False)
            Frm_PortalPlus.UpdateEnabled_Criteria(False)
            Frm_PortalPlus.UpdateChecked_Criteria(False)
        End If
        ' The form closes whether or not anything changed.
        Me.Close()

    End Sub
    ''' <summary>
    ''' Opens the configuration dialog on tab index 3. After it closes, the labels and both grids
    ''' are rebuilt so that headers and values use the newly selected units, the InintialiseWindow
    ''' steps are repeated, and the frame is redrawn.
    ''' </summary>
    Private Sub btn_Units_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Units.Click

        Frm_Configuration.tab_frmConfiguration.SelectedIndex = 3
        Frm_Configuration.ShowDialog()
        GestionLangue()
        Remplir_gridSupports()
        Remplir_gridConnections()
        ShowComboBox(grid_Connections, 0)
        ShowComboBox(grid_Supports, 0)
        grid_Supports_SelectedIndex()
        rIndex = 0
        grid_Connections.Item(0, 0).Selected = False
        pic_Span.Invalidate()
        Frm_Configuration.Dispose()
    End Sub

    'evolution 11-2009
    Private Function CheckData() As Boolean
        ' Returns True when no stiffness cell carries an error text. It checks base rows 0 to
        ' nbSpans in grid_Supports and main rows 0 to 3 × nbSpans - 1 in grid_Connections, the
        ' rows whose stiffness can be edited.
        Dim AllisOK As Boolean = True
        For i As Integer = 0 To MyPortique.nbSpans
            If grid_Supports(col_SupportStiffness.Index, i).ErrorText <> String.Empty Then
                AllisOK = False
                Exit For
            End If
        Next i
        If AllisOK Then
            For i As Integer = 0 To 3 * MyPortique.nbSpans - 1
                If grid_Connections(col_ConnectionsStiffness.Index, i).ErrorText <> String.Empty Then
                    AllisOK = False
                    Exit For
                End If
            Next i
        End If
        Return AllisOK
    End Function

    ''' <summary>
    ''' Releases the working frame; Load builds a new one the next time the form opens.
    ''' </summary>
    Private Sub Frm_Supports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyPortique = Nothing

    End Sub
End Class
