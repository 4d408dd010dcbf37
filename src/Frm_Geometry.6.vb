' Shows and tracks the frame's spans in grid_Spans, one row per span of MyBuilding.
' Remplir_gridSpans rebuilds every row and fills each cell through Show_Cell, which derives
' lengths, column positions and apex values from the column positions yPoteau, HFaitage, pFaitage
' and Largeur. Selection and edit handlers store the active row and column in rCellEdit and
' cCellEdit, set ElementsSelectionnes, and redraw pic_Transversal so the drawing follows the grid.
Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

    'PORTEE GLOBALE

    'Variable mémorisant ce qui a été sélectionné par la souris '


#Region " SPANS SECTION "

    ''' <summary>
    ''' Computes one cell's text from the building data. Remplir_gridSpans passes the literal
    ''' columns 1 to 5, so each case matches only while the col_ indices equal those numbers.
    ''' </summary>
    Private Sub Show_Cell(ByVal cIndex As Integer, ByVal rIndex As Integer)
        Select Case cIndex
            Case col_SpanLength.Index 'Longueur d'une travée
                ' With only one span, this branch is used and the cell is locked because no width
                ' is left to split.
                If rIndex = 0 Then 'Première travée
                    grid_Spans.Item(1, rIndex).Value = GetStringWithUnit(MyBuilding.PortiqueGeneral.yPoteau(rIndex + 1, MyBuilding), enu_TypeVariable.Longueur, False)
                    If MyBuilding.nbTravees = 1 Then
                        grid_Spans.Item(cIndex, rIndex).ReadOnly = True
                        grid_Spans.Item(cIndex, rIndex).Style.BackColor = SystemColors.Control
                        grid_Spans.Item(cIndex, rIndex).Style.ForeColor = SystemColors.InactiveCaptionText
                    End If
                ElseIf rIndex = MyBuilding.nbTravees - 1 Then 'Dernière Travée
                    ' The last span takes whatever remains of Largeur, so it is always derived and
                    ' read-only.
                    grid_Spans.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Largeur - MyBuilding.PortiqueGeneral.yPoteau(rIndex, MyBuilding), enu_TypeVariable.Longueur, False)
                    grid_Spans.Item(cIndex, rIndex).ReadOnly = True
                    grid_Spans.Item(cIndex, rIndex).Style.BackColor = SystemColors.Control
                    grid_Spans.Item(cIndex, rIndex).Style.ForeColor = SystemColors.InactiveCaptionText
                Else 'Travée courante 
                    ' Middle span length is the gap between its two columns, e.g. yPoteau 6 and 14
                    ' give 8.
                    grid_Spans.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.PortiqueGeneral.yPoteau(rIndex + 1, MyBuilding) - MyBuilding.PortiqueGeneral.yPoteau(rIndex, MyBuilding), enu_TypeVariable.Longueur, False)
                End If

            Case col_LeftColumn.Index
                If rIndex = 0 Then 'Première travée
                    grid_Spans.Item(cIndex, rIndex).Value = "-"
                    grid_Spans.Item(cIndex, rIndex).ReadOnly = True
                    grid_Spans.Item(cIndex, rIndex).Style.BackColor = SystemColors.Control
                    grid_Spans.Item(cIndex, rIndex).Style.ForeColor = SystemColors.InactiveCaptionText
                Else
                    grid_Spans.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.PortiqueGeneral.yPoteau(rIndex, MyBuilding), enu_TypeVariable.Longueur, False)
                End If

            Case col_HeightApex.Index 'Hauteur de faitage
                grid_Spans.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.PortiqueGeneral.HFaitage(rIndex), enu_TypeVariable.Longueur, False)

            Case col_ApexPosition.Index
                ' In VB, CDbl(True) is -1, so row 0 adds yPoteau(0) and other rows subtract
                ' nothing. Example: columns at 0.2 and 6.2 with pFaitage 0.5 give 3 + 0.2 = 3.2.
                Dim yCommand As Double = (MyBuilding.PortiqueGeneral.yPoteau(rIndex + 1, MyBuilding) - MyBuilding.PortiqueGeneral.yPoteau(rIndex, MyBuilding)) * MyBuilding.PortiqueGeneral.pFaitage(rIndex) - CDbl(rIndex = 0) * MyBuilding.PortiqueGeneral.yPoteau(rIndex, MyBuilding)
                Me.grid_Spans.Item(4, rIndex).Value = GetStringWithUnit(yCommand, enu_TypeVariable.Longueur, False)

            Case 5
                Me.grid_Spans.Item(5, rIndex).Value = GetStringWithUnit(MyBuilding.PortiqueGeneral.pFaitage(rIndex), enu_TypeVariable.SansDimension, False)

            Case Else
        End Select
    End Sub

    Private Sub Remplir_gridSpans()
        grid_Spans.Rows.Clear()

        ' Rebuilds all rows from scratch; at least one span is needed because cell (2, 0) is used
        ' after the loop.
        For i As Integer = 0 To MyBuilding.nbTravees - 1
            grid_Spans.Rows.Add()
            grid_Spans.Rows.Item(i).Height = Mod_Declarations.Constants.ROWHEIGH

            grid_Spans.Item(0, i).Value = i + 1

            Show_Cell(1, i)
            Show_Cell(2, i)
            Show_Cell(3, i)
            Show_Cell(4, i)
            Show_Cell(5, i)
        Next i

        grid_Spans.Item(2, 0).ToolTipText = str_AutoValue

        ' Sizes the grid to show every row, capped so it ends above pic_Transversal. Example: 264
        ' px free and ROWHEIGH 22 allow 12 rows; 5 spans with a 25 px header give 5*22+25+2 = 137.
        grid_Spans.Height = CInt(Math.Min(grid_Spans.RowCount, System.Math.Floor((pic_Transversal.Location.Y - grid_Spans.Location.Y - grid_Spans.ColumnHeadersHeight - 11) / Mod_Declarations.Constants.ROWHEIGH)) * Mod_Declarations.Constants.ROWHEIGH + grid_Spans.ColumnHeadersHeight + 2)
    End Sub

    Private Sub grid_Spans_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Spans.SelectionChanged
        rCellEdit = -1
        ElementsSelectionnes = Enu_ElementsSelectionnes.Indetermine
        For i As Integer = 0 To grid_Spans.RowCount - 1
            ' Only the first selected cell counts. Its row number is painted red unless the number
            ' column itself was clicked.
            If grid_Spans.SelectedCells.Count > 0 AndAlso i = grid_Spans.SelectedCells(0).RowIndex Then
                'Mémoriser la ligne sélectionnée.
                rCellEdit = (grid_Spans.SelectedCells(0).RowIndex)
                If grid_Spans.SelectedCells(0).ColumnIndex > 0 Then grid_Spans.Item(0, i).Style.BackColor = Color.Red
                ElementsSelectionnes = Enu_ElementsSelectionnes.Travee
            Else
                grid_Spans.Item(0, i).Style.BackColor = SystemColors.Window
            End If
        Next i
        ' Redraw so the cross-section reflects the new selection.
        pic_Transversal.Invalidate()

    End Sub

    Private Sub grid_Spans_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Spans.CellBeginEdit
        rCellEdit = e.RowIndex
        cCellEdit = e.ColumnIndex

        Me.grid_Spans.Item(cCellEdit, rCellEdit).Selected = True
        ' Clears any earlier error mark before the user types a new value.
        Me.grid_Spans.Item(cCellEdit, rCellEdit).ErrorText = String.Empty
        Me.grid_Spans.Item(cCellEdit, rCellEdit).Style.ForeColor = ColorOK
    End Sub

#End Region


End Class
