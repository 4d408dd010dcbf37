' Edits the loads of the current portal frame on the Loads form and decides, when OK is pressed,
' whether the stored portal must be replaced. Grid edits, the copy button and the element combo
' all act on the working copy MyPortique, on MyElement (the element chosen in cmb_Elements) and on
' SelectedDisLoad, the row picked by iSelectedDisLoad. The stored portal in MyBatiment.Portiques
' is only touched on OK, and only after a field-by-field comparison finds a difference.
' MyPortique.DetermineElement must run before MyElement is read, and its target changes with each
' call, so the code calls it again wherever the current element has to be restored.
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports Elnevik_Analys2D_PTP.modCalculBati
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP

Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

#Region "Gestion des évènements sur les Loads"

#Region "Grid_DisLoads"

    ''' <summary>
    ''' Picks the branch from the form field cCell, not from e.ColumnIndex, and always edits row
    ''' iSelectedDisLoad. Every branch parses the cell text with ValideSaisieTextBox and treats a
    ''' nonzero return as a rejected entry. A rejected entry gets an error message and red text, and
    ''' the load keeps its old value. An accepted entry is stored in SelectedDisLoad and the cell is
    ''' rewritten in the current unit.
    ''' </summary>
    Private Sub grid_DisLoads_CellEndEdit( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_DisLoads.CellEndEdit

        ' Starts True and is handed to each GestionErreurDataGridViewCell call; the redraw at the
        ' end of the method depends on it.
        Dim lAllOk As Boolean = True
        ' qh1 is also the parse target for the x1 and x2 position edits, not only for the
        ' horizontal intensity.
        Dim qh1, qh2 As Double
        Dim qv1, qv2 As Double
        Dim Qh_Temp As Double
        Dim Qv_Temp As Double

        Select Case cCell

            Case col_DisLoads_x1.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    ' A position must lie between 0 and MyElement.Longueur, with the factor of the
                    ' current length unit applied.
                    If ValideSaisieTextBox(.Value, True, True, 0, True, True, MyElement.Longueur, _
                                           kUnitLongueur(InfoUnit.indUnitLongueur), False, qh1) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, True, True, MyElement.Longueur, _
                                                      True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lAllOk, "x1", _
                                                      str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                                      tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        ' If the new start lies past the current end, the old end becomes the
                        ' start and the new value becomes the end. The end intensities are swapped
                        ' too, so each stays at the position it belonged to. Example: x1=1, x2=4,
                        ' qv1=2, qv2=5, and the user types 6 for x1; the result is x1=4, x2=6,
                        ' qv1=5, qv2=2, so the value 5 stays at x=4.
                        If qh1 > SelectedDisLoad.x2 Then
                            SelectedDisLoad.x1 = SelectedDisLoad.x2
                            SelectedDisLoad.x2 = qh1

                            Qh_Temp = SelectedDisLoad.qh1
                            Qv_Temp = SelectedDisLoad.qv1

                            SelectedDisLoad.qh1 = SelectedDisLoad.qh2
                            SelectedDisLoad.qv1 = SelectedDisLoad.qv2

                            SelectedDisLoad.qh2 = Qh_Temp
                            SelectedDisLoad.qv2 = Qv_Temp
                        Else
                            SelectedDisLoad.x1 = qh1
                        End If

                        ' Both position cells are rewritten because a swap may have changed both
                        ' of them.
                        grid_DisLoads.Item(col_DisLoads_x1.Index, iSelectedDisLoad).Value = _
                            GetStringWithUnit(SelectedDisLoad.x1, enu_TypeVariable.Longueur, False)
                        grid_DisLoads.Item(col_DisLoads_x2.Index, iSelectedDisLoad).Value = _
                            GetStringWithUnit(SelectedDisLoad.x2, enu_TypeVariable.Longueur, False)

                    End If

                End With

            Case col_DisLoads_x2.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    ' Same range check as x1, from 0 to the element length in the current length
                    ' unit.
                    If ValideSaisieTextBox(.Value, True, True, 0, True, True, MyElement.Longueur, _
                                           kUnitLongueur(InfoUnit.indUnitLongueur), False, qh1) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, True, True, MyElement.Longueur, _
                                                      True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lAllOk, "x2", _
                                                      str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                                      tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        ' Mirror of the x1 case: an end placed before the start makes the old
                        ' start the new end, and the intensities swap with it. Example: x1=3,
                        ' x2=7, entering x2=1 gives x1=1, x2=3.
                        If qh1 < SelectedDisLoad.x1 Then
                            SelectedDisLoad.x2 = SelectedDisLoad.x1
                            SelectedDisLoad.x1 = qh1

                            Qh_Temp = SelectedDisLoad.qh1
                            Qv_Temp = SelectedDisLoad.qv1

                            SelectedDisLoad.qh1 = SelectedDisLoad.qh2
                            SelectedDisLoad.qv1 = SelectedDisLoad.qv2

                            SelectedDisLoad.qh2 = Qh_Temp
                            SelectedDisLoad.qv2 = Qv_Temp
                        Else
                            SelectedDisLoad.x2 = qh1
                        End If

                        grid_DisLoads.Item(col_DisLoads_x1.Index, iSelectedDisLoad).Value = _
                            GetStringWithUnit(SelectedDisLoad.x1, enu_TypeVariable.Longueur, False)
                        grid_DisLoads.Item(col_DisLoads_x2.Index, iSelectedDisLoad).Value = _
                            GetStringWithUnit(SelectedDisLoad.x2, enu_TypeVariable.Longueur, False)

                    End If

                End With

            Case col_DisLoads_qh1.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    ' Intensities are parsed without range limits, using the force unit factor
                    ' divided by the length unit factor.
                    If ValideSaisieTextBox(.Value, False, False, 0, False, False, 0, _
                                           kUnitForce(InfoUnit.indUnitForce) / kUnitLongueur(InfoUnit.indUnitLongueur), _
                                           False, qh1) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, False, False, 0, _
                                                      False, False, kUnitForce(InfoUnit.indUnitForce) / _
                                                      kUnitLongueur(InfoUnit.indUnitLongueur), _
                                                      False, lAllOk, "qh1", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                                      tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        SelectedDisLoad.qh1 = qh1

                        ' Recomputes the load maxima for the selected load case after an intensity
                        ' change; position edits do not trigger this.
                        MyPortique.FindLoadsMax(iSelectedLoadCase)

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Value = GetStringWithUnit(qh1, enu_TypeVariable.ChargeLineique, False)

                    End If

                End With

            Case col_DisLoads_qh2.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    If ValideSaisieTextBox(.Value, False, False, 0, False, False, 0, _
                                           kUnitForce(InfoUnit.indUnitForce) / kUnitLongueur(InfoUnit.indUnitLongueur), _
                                           False, qh2) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, False, False, 0, _
                                                      False, False, kUnitForce(InfoUnit.indUnitForce) / _
                                                      kUnitLongueur(InfoUnit.indUnitLongueur), _
                                                      False, lAllOk, "qh2", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                                      tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        SelectedDisLoad.qh2 = qh2

                        MyPortique.FindLoadsMax(iSelectedLoadCase)

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Value = GetStringWithUnit(qh2, enu_TypeVariable.ChargeLineique, False)

                    End If

                End With

            Case col_DisLoads_qv1.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    If ValideSaisieTextBox(.Value, False, False, 0, False, False, 0, _
                                           kUnitForce(InfoUnit.indUnitForce) / kUnitLongueur(InfoUnit.indUnitLongueur), _
                                           False, qv1) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, False, False, 0, _
                                                      False, False, kUnitForce(InfoUnit.indUnitForce) / _
                                                      kUnitLongueur(InfoUnit.indUnitLongueur), _
                                                      False, lAllOk, "qv1", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                                      tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        SelectedDisLoad.qv1 = qv1

                        MyPortique.FindLoadsMax(iSelectedLoadCase)

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Value = GetStringWithUnit(qv1, enu_TypeVariable.ChargeLineique, False)

                    End If

                End With

            Case col_DisLoads_qv2.Index

                With grid_DisLoads.Item(cCell, iSelectedDisLoad)

                    If ValideSaisieTextBox(.Value, False, False, 0, False, False, 0, _
                                           kUnitForce(InfoUnit.indUnitForce) / kUnitLongueur(InfoUnit.indUnitLongueur), _
                                           False, qv2) <> 0 Then

                        GestionErreurDataGridViewCell(grid_DisLoads.Item(cCell, iSelectedDisLoad), 0, False, False, 0, _
                                              False, False, kUnitForce(InfoUnit.indUnitForce) / _
                                              kUnitLongueur(InfoUnit.indUnitLongueur), _
                                              False, lAllOk, "qv2", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, _
                                              tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur))

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorError

                    Else

                        SelectedDisLoad.qv2 = qv2

                        MyPortique.FindLoadsMax(iSelectedLoadCase)

                        grid_DisLoads.Item(cCell, iSelectedDisLoad).Value = GetStringWithUnit(qv2, enu_TypeVariable.ChargeLineique, False)

                    End If

                End With

        End Select

        ' Both drawings are repainted only when the edit was accepted, so a rejected value leaves
        ' the old picture.
        If lAllOk Then
            pic_Element.Invalidate()
            pic_Span.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Handles both click and double-click on the Active checkbox column; header clicks (row -1)
    ''' are ignored.
    ''' </summary>
    Private Sub grid_DisLoads_CellContentClick( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_DisLoads.CellContentClick, _
                                                                               grid_DisLoads.CellContentDoubleClick

        If e.ColumnIndex = col_DisLoads_Active.Index AndAlso e.RowIndex >= 0 Then
            ' Toggles SelectedDisLoad, the load already selected, unless the cell is read-only;
            ' then selects the clicked row.
            If Not grid_DisLoads.Item(e.ColumnIndex, e.RowIndex).ReadOnly Then
                SelectedDisLoad.lActive = Not SelectedDisLoad.lActive
            End If
            iSelectedDisLoad = e.RowIndex
            ' Clears the concentrated-load selection so only the distributed load is highlighted
            ' in the drawings.
            iSelectedConLoad = -1
            pic_Element.Invalidate()
            pic_Span.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Copies SelectedDisLoad to other elements that the user picks, scaling its positions to each
    ''' target element's length.
    ''' </summary>
    Private Sub btn_DisLoads_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles btn_DisLoads_Copy.Click

        Dim lElementOK As Boolean

        ' Marks which elements can receive the copy; if lElementOK comes back False, only the
        ' message box at the end is shown.
        MyPortique.InitialiseElementsSectionnes(cmb_Elements.SelectedIndex, MyBatiment.lAcrotere, lElementOK)

        If lElementOK Then

            Dim MyElement_Temp As Cls_Element
            Dim ElementsSelectionnes_Temp() As struc_ElementSelection

            ' The stored portal's selection is saved and replaced by the working selection while
            ' Frm_Selection is open. Afterwards the result is copied into MyPortique and the
            ' stored selection is restored. The dialog's choice therefore only reaches the working
            ' copy.
            ElementsSelectionnes_Temp = MyBatiment.Portiques.Item(iPortiqueEnCours).ElementsSelectionnes.Clone

            MyBatiment.Portiques.Item(iPortiqueEnCours).ElementsSelectionnes = MyPortique.ElementsSelectionnes.Clone

            Frm_Selection.ShowDialog()

            Frm_Selection.Dispose()

            MyPortique.ElementsSelectionnes = MyBatiment.Portiques.Item(iPortiqueEnCours).ElementsSelectionnes.Clone

            MyBatiment.Portiques.Item(iPortiqueEnCours).ElementsSelectionnes = ElementsSelectionnes_Temp.Clone

            MyElement_Temp = Nothing

            ' Each element other than the current one that is flagged both lSameType and lSelected
            ' receives a new load.
            For i As Integer = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1

                If i <> cmb_Elements.SelectedIndex _
                    AndAlso MyPortique.ElementsSelectionnes(i).lSameType _
                    AndAlso MyPortique.ElementsSelectionnes(i).lSelected Then

                    Dim Ratio As Double

                    MyPortique.DetermineElement(i, MyElement_Temp, iTravee)

                    ' Ratio is the last restraint position of the target divided by that of the
                    ' source, so positions keep the same fraction along the element. Example:
                    ' source 10, target 8 gives Ratio 0.8, and x1=2, x2=5 become 1.6 and 4.0.
                    Ratio = MyElement_Temp.Maintiens.Item(MyElement_Temp.Maintiens.Count - 1).Position / _
                            MyElement.Maintiens.Item(MyElement.Maintiens.Count - 1).Position

                    ' The new load is built from SelectedDisLoad and then adjusted in place as the
                    ' last item of the target's list.
                    MyElement_Temp.ChargesReparties.Add(New Cls_ChargesReparties(SelectedDisLoad))

                    With MyElement_Temp.ChargesReparties.Item(MyElement_Temp.ChargesReparties.Count - 1)

                        .x1 = SelectedDisLoad.x1 * Ratio
                        .x2 = SelectedDisLoad.x2 * Ratio

                        ' When the source index is 0, nbSpans, or beyond
                        ' 3*nbSpans+nbPoteauxFaitage+nbPoutresPlancher, the copy is flipped. Lower
                        ' and upper flange positions are exchanged. In global axes the horizontal
                        ' intensities change sign; in local axes the vertical ones do.
                        If cmb_Elements.SelectedIndex = 0 _
                        OrElse cmb_Elements.SelectedIndex = MyPortique.nbSpans _
                        OrElse cmb_Elements.SelectedIndex > 3 * MyPortique.nbSpans + _
                                                            MyPortique.nbPoteauxFaitage + _
                                                            MyPortique.nbPoutresPlancher Then

                            Select Case SelectedDisLoad.PositionVerticale
                                Case Enu_PositionsVerticales.SemelleInf
                                    .PositionVerticale = Enu_PositionsVerticales.SemelleSup
                                Case Enu_PositionsVerticales.SemelleSup
                                    .PositionVerticale = Enu_PositionsVerticales.SemelleInf
                            End Select

                            'Gestion du changement de repère
                            Select Case SelectedDisLoad.Repere
                                Case Enu_Reperes.Globale
                                    .qh1 = -.qh1
                                    .qh2 = -.qh2
                                Case Enu_Reperes.Local
                                    .qv1 = -.qv1
                                    .qv2 = -.qv2
                            End Select

                        ElseIf cmb_Elements.SelectedIndex > MyPortique.nbSpans _
                               AndAlso cmb_Elements.SelectedIndex < 3 * MyPortique.nbSpans + 1 _
                               AndAlso (cmb_Elements.SelectedIndex - MyPortique.nbSpans) Mod 2 <> _
                                        (i - MyPortique.nbSpans) Mod 2 Then

                            ' For a source index strictly between nbSpans and 3*nbSpans+1 whose
                            ' offset from nbSpans has a different parity from the target's, the
                            ' load is mirrored along the element. Positions are measured from the
                            ' far end and the end intensities swap. Example: last restraint 10,
                            ' Ratio 1, x1=2, x2=5 gives x1=5, x2=8, with qv1 taking the old qv2.
                            .x1 = (MyElement.Maintiens.Item(MyElement.Maintiens.Count - 1).Position - SelectedDisLoad.x2) * Ratio
                            .qv1 = SelectedDisLoad.qv2
                            .qh1 = SelectedDisLoad.qh2
                            .x2 = (MyElement.Maintiens.Item(MyElement.Maintiens.Count - 1).Position - SelectedDisLoad.x1) * Ratio
                            .qv2 = SelectedDisLoad.qv1
                            .qh2 = SelectedDisLoad.qh1

                        End If

                    End With

                End If

            Next

            ' Rebinds MyElement and iTravee to the element shown in cmb_Elements after the loop's
            ' DetermineElement calls on other elements.
            MyPortique.DetermineElement(cmb_Elements.SelectedIndex, MyElement, iTravee)

            pic_Span.Invalidate()

        Else
            MsgBox(msg_NoElement, MsgBoxStyle.Critical, Me.Text)
        End If

    End Sub

#End Region

#Region "cmb_Elements"

    ''' <summary>
    ''' Switching element rebinds MyElement, refreshes the form and repaints both drawings.
    ''' </summary>
    Private Sub cmb_Elements_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmb_Elements.SelectedIndexChanged

        MyPortique.DetermineElement(cmb_Elements.SelectedIndex, MyElement, iTravee)

        UpdateWindow()

        pic_Element.Invalidate()
        pic_Span.Invalidate()

        ' With an odd column count, the middle index (Count-1)/2 hides both copy buttons. Example:
        ' 5 columns hides them at index 2, while 4 columns never hides them.
        If MyPortique.Poteaux.Count Mod 2 = 1 AndAlso cmb_Elements.SelectedIndex = (MyPortique.Poteaux.Count - 1) / 2 Then

            btn_ConLoads_Copy.Visible = False
            btn_DisLoads_Copy.Visible = False
        Else

            btn_ConLoads_Copy.Visible = True
            btn_DisLoads_Copy.Visible = True

        End If

    End Sub

#End Region

    ''' <summary>
    ''' The drawings scale to the control size, so a resize only needs a repaint.
    ''' </summary>
    Private Sub Frm_Loads_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        pic_Element.Invalidate()
        pic_Span.Invalidate()

    End Sub

    Private Sub MAJExpert()

        ' The expert image and label follow InfoPORTAL.lExpert.
        img_Expert.Visible = InfoPORTAL.lExpert
        lbl_Expert.Visible = InfoPORTAL.lExpert

    End Sub

    ''' <summary>
    ''' Returns False at the first inspected cell that has error text, in the load case,
    ''' concentrated load and distributed load grids, in that order. Only the listed columns are
    ''' checked, and empty grids pass.
    ''' </summary>
    Private Function CheckData_Allgrids() As Boolean

        For iRow As Integer = 0 To grid_LoadCases.RowCount - 1

            ' The first column of each row is tested first; an error there fails the check without
            ' looking at the others.
            If grid_LoadCases.Item(col_LoadCase_Notation.Index, iRow).ErrorText = String.Empty Then

                If grid_LoadCases.Item(col_LoadCase_Psi0.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_LoadCases.Item(col_LoadCase_Psi1.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_LoadCases.Item(col_LoadCase_Psi2.Index, iRow).ErrorText <> String.Empty Then Return False

            Else

                Return False

            End If

        Next

        For iRow As Integer = 0 To grid_ConLoads.RowCount - 1

            If grid_ConLoads.Item(col_ConLoads_x.Index, iRow).ErrorText = String.Empty Then

                If grid_ConLoads.Item(col_ConLoads_Fh.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_ConLoads.Item(col_ConLoads_Fv.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_ConLoads.Item(col_ConLoads_M.Index, iRow).ErrorText <> String.Empty Then Return False

            Else

                Return False

            End If

        Next

        For iRow As Integer = 0 To grid_DisLoads.RowCount - 1

            If grid_DisLoads.Item(col_DisLoads_x1.Index, iRow).ErrorText = String.Empty Then

                If grid_DisLoads.Item(col_DisLoads_x2.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_DisLoads.Item(col_DisLoads_qv1.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_DisLoads.Item(col_DisLoads_qv2.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_DisLoads.Item(col_DisLoads_qh1.Index, iRow).ErrorText <> String.Empty Then Return False
                If grid_DisLoads.Item(col_DisLoads_qh2.Index, iRow).ErrorText <> String.Empty Then Return False

            Else

                Return False

            End If

        Next

        Return True

    End Function

    Private Sub btn_Units_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btn_Units.Click

        ' Opens the configuration dialog on its tab at index 3, modally. GestionLangue then
        ' reapplies the form texts, since the settings may have changed.
        Frm_Configuration.tab_frmConfiguration.SelectedIndex = 3
        Frm_Configuration.ShowDialog()

        GestionLangue()

    End Sub

    '   Sauvegarde des datas saisies
    '-------------------------------

    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        ' If any grid still holds an error, nothing is saved and the form stays open.
        If Not CheckData_Allgrids() Then Exit Sub

        Dim lChange As Boolean = False

        Dim MyElement_Temp As Cls_Element

        Dim i, j, k, m As Integer

        'CasCharges

        If MyPortique.CasCharges.Count = MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Count Then

            ' Index 0 is skipped. Only User load cases are compared, field by field. Any
            ' difference, or a different number of cases, clears lCombinaisonsGenerees and counts
            ' as a change.
            For k = 1 To MyPortique.CasCharges.Count - 1

                If MyPortique.CasCharges.Item(k).Type = Enu_TypeCasCharges.User Then

                    If MyPortique.CasCharges.Item(k).Notation <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).Notation _
                    OrElse MyPortique.CasCharges.Item(k).Description <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).Description _
                    OrElse MyPortique.CasCharges.Item(k).Psi0 <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).Psi0 _
                    OrElse MyPortique.CasCharges.Item(k).Psi1 <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).Psi1 _
                    OrElse MyPortique.CasCharges.Item(k).Psi2 <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).Psi2 _
                    OrElse MyPortique.CasCharges.Item(k).phi <> MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(k).phi Then

                        MyPortique.lCombinaisonsGenerees = False

                        lChange = True

                        Exit For

                    End If

                End If

            Next

        Else

            MyPortique.lCombinaisonsGenerees = False

            lChange = True

        End If

        If Not lChange Then

            ' A dead weight toggle on its own counts as a change, but it leaves
            ' lCombinaisonsGenerees as it is.
            lChange = (MyPortique.lDeadWeight <> MyBatiment.Portiques.Item(iPortiqueEnCours).lDeadWeight)

        End If

        MyElement_Temp = Nothing

        'ConLoads et DisLoads

        If Not lChange Then

            ' Elements are compared only when nothing has changed yet. The loop stops at the first
            ' difference, since one is enough to replace the portal.
            For i = 0 To MyBatiment.Portiques.Item(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1

                'Toujours déterminer l'élément avant l'élément par rapport à qui on veut travailler

                MyBatiment.Portiques.Item(iPortiqueEnCours).DetermineElement(i, MyElement_Temp, iTravee)

                ' MyElement is reused as the working element here, so after the loop it points to
                ' the last element compared, not to the one shown in cmb_Elements.
                MyPortique.DetermineElement(i, MyElement, iTravee)

                ' Different load counts count as a change at once; otherwise loads are matched by
                ' index, so reordering equal loads also counts as a change.
                If MyElement_Temp.ChargesConcentrees.Count = MyElement.ChargesConcentrees.Count _
                AndAlso MyElement_Temp.ChargesReparties.Count = MyElement.ChargesReparties.Count Then

                    'ConLoads

                    For j = 0 To MyElement.ChargesConcentrees.Count - 1

                        ' Double fields are compared within Mod_Declarations.Constants.ZERO; the
                        ' load case, axes, flange position and active flag must be exactly equal.
                        If MyElement_Temp.ChargesConcentrees.Item(j).iCasDeCharges = MyElement.ChargesConcentrees.Item(j).iCasDeCharges _
                        AndAlso Math.Abs(MyElement_Temp.ChargesConcentrees.Item(j).x - MyElement.ChargesConcentrees.Item(j).x) <= Mod_Declarations.Constants.ZERO _
                        AndAlso MyElement_Temp.ChargesConcentrees.Item(j).Repere = MyElement.ChargesConcentrees.Item(j).Repere _
                        AndAlso MyElement_Temp.ChargesConcentrees.Item(j).PositionVerticale = MyElement.ChargesConcentrees.Item(j).PositionVerticale _
                        AndAlso Math.Abs(MyElement_Temp.ChargesConcentrees.Item(j).Fh - MyElement.ChargesConcentrees.Item(j).Fh) <= Mod_Declarations.Constants.ZERO _
                        AndAlso Math.Abs(MyElement_Temp.ChargesConcentrees.Item(j).Fv - MyElement.ChargesConcentrees.Item(j).Fv) <= Mod_Declarations.Constants.ZERO _
                        AndAlso Math.Abs(MyElement_Temp.ChargesConcentrees.Item(j).M - MyElement.ChargesConcentrees.Item(j).M) <= Mod_Declarations.Constants.ZERO _
                        AndAlso MyElement_Temp.ChargesConcentrees.Item(j).lActive = MyElement.ChargesConcentrees.Item(j).lActive Then

                            Continue For

                        Else

                            lChange = True

                            Exit For

                        End If

                    Next

                    If Not lChange Then

                        'DisLoads

                        For k = 0 To MyElement.ChargesReparties.Count - 1

                            ' Same rule for distributed loads: both positions and all four
                            ' intensities within the tolerance, the other fields exactly equal.
                            If MyElement_Temp.ChargesReparties.Item(k).iCasDeCharges = MyElement.ChargesReparties.Item(k).iCasDeCharges _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).x1 - MyElement.ChargesReparties.Item(k).x1) <= Mod_Declarations.Constants.ZERO _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).x2 - MyElement.ChargesReparties.Item(k).x2) <= Mod_Declarations.Constants.ZERO _
                            AndAlso MyElement_Temp.ChargesReparties.Item(k).Repere = MyElement.ChargesReparties.Item(k).Repere _
                            AndAlso MyElement_Temp.ChargesReparties.Item(k).PositionVerticale = MyElement.ChargesReparties.Item(k).PositionVerticale _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).qh1 - MyElement.ChargesReparties.Item(k).qh1) <= Mod_Declarations.Constants.ZERO _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).qv1 - MyElement.ChargesReparties.Item(k).qv1) <= Mod_Declarations.Constants.ZERO _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).qh2 - MyElement.ChargesReparties.Item(k).qh2) <= Mod_Declarations.Constants.ZERO _
                            AndAlso Math.Abs(MyElement_Temp.ChargesReparties.Item(k).qv2 - MyElement.ChargesReparties.Item(k).qv2) <= Mod_Declarations.Constants.ZERO _
                            AndAlso MyElement_Temp.ChargesReparties.Item(k).lActive = MyElement.ChargesReparties.Item(k).lActive Then

                                Continue For

                            Else

                                lChange = True

                                Exit For

                            End If

                        Next

                    End If

                Else

                    lChange = True

                End If

                If lChange Then

                    Exit For

                End If

            Next

        End If

        If lChange Then

            ' The stored portal is replaced by a new Cls_Portique built from the working copy.
            MyBatiment.Portiques.Item(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)

            ' Sets MyBatiment's default indexed property for this portal to True.
            MyBatiment(iPortiqueEnCours) = True

            With MyBatiment.Portiques.Item(iPortiqueEnCours)

                ' Load maxima are recomputed on the new stored portal for every User load case, or
                ' for all cases when lSHOWALLLOADCASES is set.
                For m = 0 To .CasCharges.Count - 1

                    If lSHOWALLLOADCASES OrElse .CasCharges.Item(m).Type = Enu_TypeCasCharges.User Then

                        .FindLoadsMax(m)

                    End If

                Next

            End With

            ' Results and criteria are unchecked and disabled in the main form, because the stored
            ' portal no longer matches them.
            Frm_PortalPlus.UpdateChecked_Results(False)
            Frm_PortalPlus.UpdateEnabled_Results(False)
            Frm_PortalPlus.UpdateEnabled_Criteria(False)
            Frm_PortalPlus.UpdateChecked_Criteria(False)

        End If

        ' The form closes whether or not anything changed.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each toolbar or status button's tooltip reads show plus the item name while the button is
    ''' drawn sunken, and hide plus the name otherwise. The texts come from the current language
    ''' strings.
    ''' </summary>
    Private Sub Toolbars_Language()

        'Dimensions

        If Toolbar_Loads_Dimensions.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Loads_Dimensions.ToolTipText = str_SHOW & " " & str_DIMENSIONS
        Else
            Toolbar_Loads_Dimensions.ToolTipText = str_HIDE & " " & str_DIMENSIONS
        End If

        ' Same rule for the element status bar's dimension button, which is kept apart from the
        ' loads toolbar button.
        If Status_Element_Dimensions.BorderStyle = Border3DStyle.Sunken Then
            Status_Element_Dimensions.ToolTipText = str_SHOW & " " & str_DIMENSIONS
        Else
            Status_Element_Dimensions.ToolTipText = str_HIDE & " " & str_DIMENSIONS
        End If

        'Intensity

        If Status_Element_Intensity.BorderStyle = Border3DStyle.Sunken Then
            ' The intensity display follows the same sunken-means-show rule.
            Status_Element_Intensity.ToolTipText = str_SHOW & " " & str_INTENSITY
        Else
            Status_Element_Intensity.ToolTipText = str_HIDE & " " & str_INTENSITY
        End If

        'Restraints

        If Status_Element_Restraints.BorderStyle = Border3DStyle.Sunken Then
            ' The restraints display follows the same sunken-means-show rule.
            Status_Element_Restraints.ToolTipText = str_SHOW & " " & str_RESTRAINTS
        Else
            Status_Element_Restraints.ToolTipText = str_HIDE & " " & str_RESTRAINTS
        End If

    End Sub

#End Region

End Class
