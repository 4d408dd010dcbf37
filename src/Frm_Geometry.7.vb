' Applies edits made in the spans grid to the building model, and reports whether that grid still
' holds flagged cells. The CellEndEdit handler reads the edited cell from cCellEdit and rCellEdit
' and works out the allowed range from the current column positions and the limits. It then
' validates the text with ValideSaisieTextBox. An accepted value is written to PortiqueGeneral and
' to each frame in Portiques, and the knee joints are rebuilt with ModifyAllJarrets. The affected
' cells are then refreshed with Show_Cell and the transverse picture is repainted.
' CheckData_gridSpans later scans the cells' ErrorText, so a page check fails while any flagged
' value remains in the grid.
Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

    '******************************************************************************************************
    '* Variable representant le batiment en cours de manipulation dans l'espace BIM :
    '******************************************************************************************************

    '******************************************************************************************************
    '* Variables utiles au DataGrid Espaces :
    '******************************************************************************************************

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Sub Name       : grid_Spans_CellEndEdit
    ' Description    : Gestion de la modification d'une valeur dans le tableau des Espaces 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub grid_Spans_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Spans.CellEndEdit

        ' Marks the span level as the current selection before any validation, so it is set even
        ' when the entered value is rejected.
        ElementsSelectionnes = Enu_ElementsSelectionnes.Travee

        Dim TotalLengthMin, TotalLengthMax As Double
        Dim fSaisie As Double
        Dim pAngles() As Double, pLongueurs() As Double
        Dim i, j As Integer
        Dim k, l As Integer
        Dim hRange, hSaisie As Double
        Dim I1, I2, I3 As Integer
        Dim pRangeMin, pRangeMax As Double
        Dim I4, I5, I6 As Integer
        Dim tbStr As String
        Dim bOK As Boolean

        ' bOK starts True and is handed to GestionErreurDataGridViewCell when a value is rejected;
        ' the repaint at the end depends on what it holds after the Select.
        bOK = True

        ' The edited cell comes from the form fields cCellEdit and rCellEdit, not from e. Each
        ' case matches one grid column, and rCellEdit is the span row.
        Select Case cCellEdit

            ' Span length case: the span of row rCellEdit runs from column rCellEdit to column
            ' rCellEdit + 1. Only the right column moves, so the following span shrinks or grows
            ' by the same amount.
            Case Me.col_SpanLength.Index
                '***************************************************
                ' 1- Update de l'espace entre la travée concernée et la travée suivante                
                '***************************************************

                'Recherche des limites des intervalles de variation de la valeur saisie 
                If rCellEdit = 0 Then
                    ' First row: the new length must lie within the limits and must also leave the
                    ' next span, which ends at column 2, within them. E.g. with column 2 at 20 and
                    ' limits of 4 and 12, the range is max(4, 8) = 8 to min(12, 16) = 12.
                    TotalLengthMin = Math.Max(Limits.TOTALLENGTHMIN, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 2).Position - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(Limits.TOTALLENGTHMAX, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 2).Position - Limits.TOTALLENGTHMIN)
                ElseIf rCellEdit = MyBuilding.nbTravees - 2 Then
                    ' Next-to-last row: the following span ends at the building width Largeur
                    ' instead of at a column, so Largeur takes the place of column rCellEdit + 2.
                    TotalLengthMin = Math.Max(Limits.TOTALLENGTHMIN, MyBuilding.Largeur - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(Limits.TOTALLENGTHMAX, MyBuilding.Largeur - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position - Limits.TOTALLENGTHMIN)
                Else
                    ' Middle rows: both bounds come from the fixed distance between column
                    ' rCellEdit and column rCellEdit + 2. E.g. columns at 10 and 30 with limits 4
                    ' and 12 give a range of 8 to 12.
                    TotalLengthMin = Math.Max(Limits.TOTALLENGTHMIN, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 2).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(Limits.TOTALLENGTHMAX, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 2).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position - Limits.TOTALLENGTHMIN)
                End If

                'Validation de la saisie
                tbStr = grid_Spans(cCellEdit, rCellEdit).Value.ToString
                ' A nonzero return means the text failed parsing or the range check; fSaisie is
                ' used only when the call returns zero.
                If ValideSaisieTextBox(tbStr, True, True, TotalLengthMin, True, True, TotalLengthMax, kUnitLongueur(InfoUnit.indUnitLongueur), False, fSaisie) <> 0 Then
                    ' The rejected cell is handled here with the same bounds and the label "L",
                    ' and the model is left unchanged.
                    Call GestionErreurDataGridViewCell(grid_Spans(cCellEdit, rCellEdit), TotalLengthMin, True, True, TotalLengthMax, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, bOK, "L", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

                Else
                    ' Slope angles are read before any column moves, so the old roof pitches are
                    ' kept; the ridge heights below are rebuilt from these angles and the new
                    ' slope lengths.
                    pAngles = Nothing
                    MyBuilding.GetAnglesVersants(pAngles, Enu_UniteAngle.Radian)
                    If rCellEdit > 0 Then
                        ' For rows after the first, the entered length is added to the left
                        ' column's position to place the right column.
                        MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position = MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position + fSaisie
                    Else
                        ' For row 0 the entered value becomes the absolute position of column 1,
                        ' not an offset from column 0.
                        MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position = fSaisie
                    End If
                    ' Each frame in Portiques gets the same change as PortiqueGeneral.
                    For i = 0 To MyBuilding.nbPortiques - 1
                        If rCellEdit > 0 Then
                            MyBuilding.Portiques(i).Poteaux(rCellEdit + 1).Position = MyBuilding.Portiques(i).Poteaux(rCellEdit).Position + fSaisie
                        Else
                            MyBuilding.Portiques(i).Poteaux(rCellEdit + 1).Position = fSaisie
                        End If
                    Next i

                    ' Slope lengths are read only after the columns have moved, so they match the
                    ' new geometry.
                    pLongueurs = Nothing
                    MyBuilding.GetLongueurVersants(pLongueurs)

                    ' Ridge height is the rise of the slope at index 2 * row plus the column
                    ' height. E.g. an angle of 0.1 rad over a slope length of 5 gives tan(0.1) * 5
                    ' ≈ 0.50 above HPoteaux. Both spans that share the moved column are
                    ' recomputed.
                    MyBuilding.PortiqueGeneral.HFaitage(rCellEdit) = Math.Tan(pAngles(2 * rCellEdit)) * pLongueurs(2 * rCellEdit) + MyBuilding.HPoteaux
                    MyBuilding.PortiqueGeneral.HFaitage(rCellEdit + 1) = Math.Tan(pAngles(2 * (rCellEdit + 1))) * pLongueurs(2 * (rCellEdit + 1)) + MyBuilding.HPoteaux
                    For i = 0 To MyBuilding.nbPortiques - 1
                        MyBuilding.Portiques(i).HFaitage(rCellEdit) = Math.Tan(pAngles(2 * rCellEdit)) * pLongueurs(2 * rCellEdit) + MyBuilding.HPoteaux
                        MyBuilding.Portiques(i).HFaitage(rCellEdit + 1) = Math.Tan(pAngles(2 * (rCellEdit + 1))) * pLongueurs(2 * (rCellEdit + 1)) + MyBuilding.HPoteaux
                    Next i

                    ' Knee joints are rebuilt after positions and heights change, first for the
                    ' general frame and then for each frame in Portiques.
                    Call MyBuilding.PortiqueGeneral.ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    For j = 0 To MyBuilding.Portiques.Count - 1
                        Call MyBuilding.Portiques(j).ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    Next j

                    '***************************************************
                    ' 2- Update des cellules du tableau
                    '***************************************************

                    Call Show_Cell(Me.col_SpanLength.Index, rCellEdit)
                    Call Show_Cell(Me.col_HeightApex.Index, rCellEdit)
                    Call Show_Cell(Me.col_ApexPosition.Index, rCellEdit)

                    ' The next row's length, ridge and left column changed too, so its cells are
                    ' refreshed as well.
                    Call Show_Cell(Me.col_SpanLength.Index, rCellEdit + 1)
                    Call Show_Cell(Me.col_HeightApex.Index, rCellEdit + 1)
                    Call Show_Cell(Me.col_LeftColumn.Index, rCellEdit + 1)
                    Call Show_Cell(Me.col_ApexPosition.Index, rCellEdit + 1)

                End If

            ' Left column case: the entered value is the absolute position of column rCellEdit,
            ' which is shared by this span and the previous one.
            Case Me.col_LeftColumn.Index
                '***************************************************
                ' 1- Déplacage de la travée par rapport au précédent
                '***************************************************

                'Recherche des limites des intervalles de variation de la valeur saisie 
                If rCellEdit = 1 Then
                    ' Row 1: the previous span starts at the origin, so the value itself must lie
                    ' within the limits while also leaving the span up to column 2 within them.
                    TotalLengthMin = Math.Max(Limits.TOTALLENGTHMIN, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(Limits.TOTALLENGTHMAX, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - Limits.TOTALLENGTHMIN)
                ElseIf rCellEdit = MyBuilding.nbTravees - 1 Then
                    ' Last row: the right end is the building width Largeur, so the value must
                    ' satisfy both the limits measured from column rCellEdit - 1 and those
                    ' measured back from Largeur.
                    TotalLengthMin = Math.Max(MyBuilding.PortiqueGeneral.Poteaux(rCellEdit - 1).Position + Limits.TOTALLENGTHMIN, MyBuilding.Largeur - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(MyBuilding.PortiqueGeneral.Poteaux(rCellEdit - 1).Position + Limits.TOTALLENGTHMAX, MyBuilding.Largeur - Limits.TOTALLENGTHMIN)
                Else
                    ' Middle rows: the value must keep both neighbouring spans within the limits.
                    ' E.g. columns at 10 and 30 with limits 4 and 12 give max(14, 18) = 18 to
                    ' min(22, 26) = 22.
                    TotalLengthMin = Math.Max(MyBuilding.PortiqueGeneral.Poteaux(rCellEdit - 1).Position + Limits.TOTALLENGTHMIN, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - Limits.TOTALLENGTHMAX)
                    TotalLengthMax = Math.Min(MyBuilding.PortiqueGeneral.Poteaux(rCellEdit - 1).Position + Limits.TOTALLENGTHMAX, MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - Limits.TOTALLENGTHMIN)
                End If


                'Validation de la saisie
                tbStr = grid_Spans(cCellEdit, rCellEdit).Value.ToString
                If ValideSaisieTextBox(tbStr, True, True, TotalLengthMin, True, True, TotalLengthMax, kUnitLongueur(InfoUnit.indUnitLongueur), False, fSaisie) <> 0 Then
                    Call GestionErreurDataGridViewCell(grid_Spans(cCellEdit, rCellEdit), TotalLengthMin, True, True, TotalLengthMax, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, bOK, "x", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                Else
                    ' As in the span length case, angles are captured before the move and lengths
                    ' after it, so each slope keeps its pitch.
                    pAngles = Nothing
                    MyBuilding.GetAnglesVersants(pAngles, Enu_UniteAngle.Radian)
                    MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position = fSaisie
                    For k = 0 To MyBuilding.nbPortiques - 1
                        MyBuilding.Portiques(k).Poteaux(rCellEdit).Position = fSaisie
                    Next k

                    pLongueurs = Nothing
                    MyBuilding.GetLongueurVersants(pLongueurs)
                    ' Ridge heights are recomputed for this row and the previous one, the two
                    ' spans that border the moved column.
                    MyBuilding.PortiqueGeneral.HFaitage(rCellEdit) = Math.Tan(pAngles(2 * rCellEdit)) * pLongueurs(2 * rCellEdit) + MyBuilding.HPoteaux
                    MyBuilding.PortiqueGeneral.HFaitage(rCellEdit - 1) = Math.Tan(pAngles(2 * (rCellEdit - 1))) * pLongueurs(2 * (rCellEdit - 1)) + MyBuilding.HPoteaux
                    For l = 0 To MyBuilding.nbPortiques - 1
                        MyBuilding.Portiques(l).HFaitage(rCellEdit) = Math.Tan(pAngles(2 * rCellEdit)) * pLongueurs(2 * rCellEdit) + MyBuilding.HPoteaux
                        MyBuilding.Portiques(l).HFaitage(rCellEdit - 1) = Math.Tan(pAngles(2 * (rCellEdit - 1))) * pLongueurs(2 * (rCellEdit - 1)) + MyBuilding.HPoteaux
                    Next l

                    Call MyBuilding.PortiqueGeneral.ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    For k = 0 To MyBuilding.Portiques.Count - 1
                        Call MyBuilding.Portiques(k).ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    Next k

                    '***************************************************
                    ' 2- Update des cellules du tableau
                    '***************************************************

                    Call Show_Cell(Me.col_LeftColumn.Index, rCellEdit)
                    Call Show_Cell(Me.col_HeightApex.Index, rCellEdit)
                    Call Show_Cell(Me.col_ApexPosition.Index, rCellEdit)

                    ' Both rows' span lengths change when their shared column moves, so both are
                    ' refreshed.
                    Call Show_Cell(Me.col_SpanLength.Index, rCellEdit)
                    Call Show_Cell(Me.col_SpanLength.Index, rCellEdit - 1)
                    Call Show_Cell(Me.col_HeightApex.Index, rCellEdit - 1)
                    Call Show_Cell(Me.col_ApexPosition.Index, rCellEdit - 1)

                End If

            ' Ridge height case: only HFaitage of this row changes; column positions and the apex
            ' position stay as they are.
            Case Me.col_HeightApex.Index
                '***************************************************
                ' 1- Modification de la hauteur de faîtage de la travée 
                '***************************************************
                'Validation de la saisie
                hSaisie = MyBuilding.HPoteaux
                ' The lower bound is the column height itself, a flat span. The upper bound lets
                ' the rise reach at most the horizontal run of the longer slope, measured between
                ' column faces. E.g. columns at 0 and 20 with section depth 0.4 give 20 - 0.2 -
                ' 0.2 = 19.6; with pFaitage 0.3 the bound is 19.6 * 0.7 = 13.72 above HPoteaux.
                hRange = (MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Section.H / 2 - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Section.H / 2) * Math.Max(MyBuilding.PortiqueGeneral.pFaitage(rCellEdit), 1 - MyBuilding.PortiqueGeneral.pFaitage(rCellEdit)) + MyBuilding.HPoteaux

                tbStr = grid_Spans(cCellEdit, rCellEdit).Value.ToString
                If ValideSaisieTextBox(tbStr, True, True, hSaisie, True, True, hRange, kUnitLongueur(InfoUnit.indUnitLongueur), False, fSaisie) <> 0 Then
                    Call GestionErreurDataGridViewCell(grid_Spans(cCellEdit, rCellEdit), hSaisie, True, True, hRange, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, bOK, "H", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                Else
                    ' The accepted height is written as entered to the general frame and to each
                    ' frame in Portiques; no angle is kept, so the pitch follows from the new
                    ' height.
                    MyBuilding.PortiqueGeneral.HFaitage(rCellEdit) = fSaisie
                    For I1 = 0 To MyBuilding.nbPortiques - 1
                        MyBuilding.Portiques(I1).HFaitage(rCellEdit) = fSaisie
                    Next I1

                    Call MyBuilding.PortiqueGeneral.ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    For I2 = 0 To MyBuilding.Portiques.Count - 1
                        Call MyBuilding.Portiques(I2).ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    Next I2

                    '***************************************************
                    ' 2- Update des cellules du tableau
                    '***************************************************
                    Call Show_Cell(cCellEdit, rCellEdit)

                End If

            ' Apex position case: the entered value is a distance. For row 0 it is measured from
            ' the origin; for later rows it is measured from the span's left column.
            Case Me.col_ApexPosition.Index
                '***************************************************
                ' 1- Modification de la position du faîtage de la travée 
                '***************************************************
                'Validation de la saisie
                pRangeMin = (MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position) * 0.25 - CDbl(rCellEdit = 0) * MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position
                ' In VB a True Boolean converts to -1, so for row 0 the range shifts up by column
                ' 0's position, and for other rows it does not shift. The range keeps the apex
                ' within the middle half of the span; e.g. on row 0, columns at 0.5 and 20.5 give
                ' a range of 5.5 to 15.5.
                pRangeMax = (MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position) * 0.75 - CDbl(rCellEdit = 0) * MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position

                tbStr = grid_Spans(cCellEdit, rCellEdit).Value.ToString
                If ValideSaisieTextBox(tbStr, True, True, pRangeMin, True, True, pRangeMax, kUnitLongueur(InfoUnit.indUnitLongueur), False, fSaisie) <> 0 Then

                    Call GestionErreurDataGridViewCell(grid_Spans(cCellEdit, rCellEdit), pRangeMin, True, True, pRangeMax, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, bOK, "x", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                Else
                    ' The distance is turned back into the fraction pFaitage by removing the same
                    ' row 0 offset and dividing by the span. Entering 10.5 in the example above
                    ' gives (10.5 - 0.5) / 20 = 0.5.
                    MyBuilding.PortiqueGeneral.pFaitage(rCellEdit) = (fSaisie + CDbl(rCellEdit = 0) * MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position) / (MyBuilding.PortiqueGeneral.Poteaux(rCellEdit + 1).Position - MyBuilding.PortiqueGeneral.Poteaux(rCellEdit).Position)

                    For I3 = 0 To MyBuilding.nbPortiques - 1
                        ' Each frame's fraction uses that frame's own column positions, so frames
                        ' whose columns differ get different fractions for the same entered
                        ' distance.
                        MyBuilding.Portiques(I3).pFaitage(rCellEdit) = (fSaisie + CDbl(rCellEdit = 0) * MyBuilding.Portiques(I3).Poteaux(rCellEdit).Position) / (MyBuilding.Portiques(I3).Poteaux(rCellEdit + 1).Position - MyBuilding.Portiques(I3).Poteaux(rCellEdit).Position)
                    Next I3

                    Call MyBuilding.PortiqueGeneral.ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    For I4 = 0 To MyBuilding.Portiques.Count - 1
                        Call MyBuilding.Portiques(I4).ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    Next I4

                    '***************************************************
                    ' 2- Update des cellules du tableau
                    '***************************************************
                    Call Show_Cell(cCellEdit, rCellEdit)
                    ' The column to the right is refreshed too. The relative position case
                    ' refreshes the column to its left, so these two columns are expected to sit
                    ' side by side.
                    Call Show_Cell(cCellEdit + 1, rCellEdit)

                End If

            ' Relative apex position case: the value is a plain fraction of the span, accepted
            ' between 0.25 and 0.75 with a factor of 1 and no unit label.
            Case Me.col_ApexRelativePos.Index
                tbStr = grid_Spans(cCellEdit, rCellEdit).Value.ToString
                If ValideSaisieTextBox(tbStr, True, True, 0.25, True, True, 0.75, 1, False, fSaisie) <> 0 Then

                    Call GestionErreurDataGridViewCell(grid_Spans(cCellEdit, rCellEdit), 0.25, True, True, 0.75, True, True, 1, False, bOK, "p", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    ' The fraction is stored as entered in the general frame and in each frame in
                    ' Portiques, with no reference to column positions.
                    MyBuilding.PortiqueGeneral.pFaitage(rCellEdit) = fSaisie

                    For I5 = 0 To MyBuilding.nbPortiques - 1
                        MyBuilding.Portiques(I5).pFaitage(rCellEdit) = fSaisie
                    Next I5

                    Call MyBuilding.PortiqueGeneral.ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    For I6 = 0 To MyBuilding.Portiques.Count - 1
                        Call MyBuilding.Portiques(I6).ModifyAllJarrets(MyBuilding.TypeDeDimensions, MyBuilding.Largeur, MyBuilding.HPoteaux, MyBuilding.EpLongpan)
                    Next I6

                    Call Show_Cell(cCellEdit, rCellEdit)
                    ' Refreshes the distance column to its left, which shows the same apex in
                    ' length units.
                    Call Show_Cell(cCellEdit - 1, rCellEdit)

                End If

        End Select

        ' The transverse view is repainted only if bOK is still True after the edit.
        If bOK Then
            pic_Transversal.Invalidate()
        End If

    End Sub
    '******************************************************************************************************
    '* Nouvelle procédure dédiée à la validation de l'intégralité d'une page :
    '******************************************************************************************************

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Function Name  : CheckData_gridSpans
    ' Description    : Vérification de l'intégralité du tableau des Travées
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function CheckData_gridSpans() As Boolean

        Dim bOK As Boolean

        bOK = True

        ' A grid with no rows or no columns counts as valid.
        If grid_Spans.RowCount > 0 AndAlso grid_Spans.ColumnCount > 0 Then
            Dim I1, I2 As Integer
            ' Rows are counted from nbTravees, not from the grid's RowCount, so the grid is
            ' expected to hold one row per span.
            For I1 = 0 To MyBuilding.nbTravees - 1
                ' Only columns 1 to 5 are checked; column 0 is never inspected.
                For I2 = 1 To 5
                    ' A non-empty ErrorText marks a cell still flagged with an error, and the
                    ' first one found stops both loops.
                    If Not grid_Spans(I2, I1).ErrorText = String.Empty Then
                        bOK = False
                        Exit For
                    End If
                Next I2
                If Not bOK Then
                    Exit For
                End If
            Next I1
        End If

        ' Returns False if a flagged cell was found, otherwise True.
        CheckData_gridSpans = bOK

    End Function

End Class
