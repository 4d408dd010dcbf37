' Keeps the load-case grid and the concentrated-load grid of this form in step with the frame
' model MyPortique and with the current element MyElement. A grid row in the load-case grid is
' turned into a model load case through MyPortique.iCasCharges. The concentrated-load grid lists
' only the loads of MyElement that belong to that case, in list order, and SelectedConLoad maps a
' row number back to its load. Each row also gets two combo boxes added to the grid's Controls,
' and their names end in the row index so the handlers can find the row again. Edits work in two
' steps: CellBeginEdit stores the row and column in shared fields, then CellEndEdit validates the
' text and writes it to the model before the pictures are redrawn.
#Region "Imports"

Imports PortalPlus.Mod_Outils
Imports PortalPlus.Mod_Declarations

#End Region

Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation first, then deletes the selected load case and all the loads that
    ''' refer to it. Any load whose case index is above the deleted one moves down by one, so every
    ''' load keeps pointing at the same case.
    ''' </summary>
    Private Sub btn_LoadCase_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_LoadCase_Remove.Click
        ' The default instance of Frm_MsgBoxYesNo takes this form's icon and title. It is disposed
        ' at the end whatever the answer, so in VB the next use of the form gets a fresh default
        ' instance.
        Frm_MsgBoxYesNo.Icon = Me.Icon
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = msg_Remove & " " & str_ThisLoadCase & " ?"
        If Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes Then
            ' Turns the grid row number into the position of the case in MyPortique.CasCharges,
            ' and every later removal uses that position.
            Dim iCas As Integer = MyPortique.iCasCharges(iSelectedLoadCase)
            ' Every case, including the one being deleted, loses its compatibility entry at
            ' position iCas. This runs before the case itself is removed, so each CompatibleCases
            ' list stays aligned with CasCharges.
            For i As Integer = 0 To MyPortique.CasCharges.Count - 1
                MyPortique.CasCharges.Item(i).CompatibleCases.RemoveAt(iCas)
            Next
            MyPortique.CasCharges.RemoveAt(iCas)
            Dim MyElement As Cls_Element = Nothing
            Dim iIndex As Integer
            ' Goes through every element of the frame, and DetermineElement returns the element
            ' for index j in MyElement. The count of elements depends on MyBatiment.lAcrotere.
            For j As Integer = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
                MyPortique.DetermineElement(j, MyElement, iIndex)
                ' Loops backwards so that RemoveAt does not shift the items that have not been
                ' checked yet.
                For k As Integer = MyElement.ChargesConcentrees.Count - 1 To 0 Step -1
                    If MyElement.ChargesConcentrees.Item(k).iCasDeCharges = iCas Then MyElement.ChargesConcentrees.RemoveAt(k)
                Next
                For k As Integer = MyElement.ChargesReparties.Count - 1 To 0 Step -1
                    If MyElement.ChargesReparties.Item(k).iCasDeCharges = iCas Then MyElement.ChargesReparties.RemoveAt(k)
                Next
                ' Runs after the loads of the deleted case are gone, so ">=" can only match higher
                ' cases. With cases 0, 1 and 2, deleting 1 turns loads of case 2 into case 1.
                For k As Integer = MyElement.ChargesConcentrees.Count - 1 To 0 Step -1
                    If MyElement.ChargesConcentrees.Item(k).iCasDeCharges >= iCas Then MyElement.ChargesConcentrees.Item(k).iCasDeCharges -= 1
                Next
                For k As Integer = MyElement.ChargesReparties.Count - 1 To 0 Step -1
                    If MyElement.ChargesReparties.Item(k).iCasDeCharges >= iCas Then MyElement.ChargesReparties.Item(k).iCasDeCharges -= 1
                Next
            Next
            ' Removes the row, then renumbers the first column as 1..n so it stays continuous.
            grid_LoadCases.Rows.RemoveAt(iSelectedLoadCase)
            For i As Integer = 0 To grid_LoadCases.RowCount - 1
                grid_LoadCases.Item(0, i).Value = i + 1
            Next
            ' Selects the row that now sits at the old position. If the last row was deleted, it
            ' selects the new last row instead, and with no rows left nothing is selected.
            If grid_LoadCases.RowCount > 0 Then
                If iSelectedLoadCase > -1 AndAlso iSelectedLoadCase < grid_LoadCases.RowCount Then
                    grid_LoadCases.Item(0, iSelectedLoadCase).Selected = True
                Else
                    grid_LoadCases.Item(0, grid_LoadCases.RowCount - 1).Selected = True
                End If
            End If
        End If
        Frm_MsgBoxYesNo.Dispose()
    End Sub
    ''' <summary>
    ''' Stores the row and column being edited in iSelectedLoadCase and cCell, which CellEndEdit
    ''' reads later. It also clears any earlier error on the cell and marks the row's first cell in
    ''' red while the edit lasts.
    ''' </summary>
    Private Sub grid_LoadCases_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_LoadCases.CellBeginEdit
        iSelectedLoadCase = e.RowIndex
        cCell = e.ColumnIndex
        grid_LoadCases.Item(cCell, iSelectedLoadCase).ErrorText = String.Empty
        grid_LoadCases.Item(cCell, iSelectedLoadCase).Style.ForeColor = ColorOK
        grid_LoadCases.Item(0, iSelectedLoadCase).Style.BackColor = Color.Red
        UpdateWindow()
    End Sub
    ''' <summary>
    ''' Works on the cell stored by CellBeginEdit, not on e. A rejected value keeps its text in the
    ''' cell and is flagged with ErrorText or ColorError, and the model is left unchanged.
    ''' </summary>
    Private Sub grid_LoadCases_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_LoadCases.CellEndEdit
        Select Case cCell
            Case col_LoadCase_Notation.Index
                ' The new notation and the case's own index are passed to NotationExists. When a
                ' match is reported, the text is flagged and the old notation stays in the model.
                If MyPortique.NotationExists(grid_LoadCases.Item(cCell, iSelectedLoadCase).Value, MyPortique.iCasCharges(iSelectedLoadCase)) Then
                    grid_LoadCases.Item(cCell, iSelectedLoadCase).ErrorText = str_Exist
                    grid_LoadCases.Item(cCell, iSelectedLoadCase).Style.ForeColor = ColorError
                Else
                    MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Notation = grid_LoadCases.Item(cCell, iSelectedLoadCase).Value.ToString
                End If
            Case col_LoadCase_Description.Index
                MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Description = grid_LoadCases.Item(cCell, iSelectedLoadCase).Value.ToString
            Case col_LoadCase_Psi0.Index, col_LoadCase_Psi1.Index, col_LoadCase_Psi2.Index
                Dim bIsOk As Boolean
                Dim tValue As Double
                With grid_LoadCases.Item(cCell, iSelectedLoadCase)
                    Dim CellText As String = .Value
                    ' Checks the text against Limits.PSIMIN..Limits.PSIMAX with a factor of 1. The
                    ' cleaned text goes back into the cell, and a non-zero result means the value
                    ' is rejected.
                    Dim iError As Integer = ValideSaisieTextBox(CellText, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_LoadCases.Item(cCell, iSelectedLoadCase), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, bIsOk, "ψ", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, String.Empty)
                        grid_LoadCases.Item(cCell, iSelectedLoadCase).Style.ForeColor = ColorError
                    Else
                        ' Only one ψ column can be the edited one, and the cell is rewritten with
                        ' two decimals, so 0.7 is shown as "0.70".
                        Select Case cCell
                            Case col_LoadCase_Psi0.Index
                                MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Psi0 = tValue
                                grid_LoadCases.Item(col_LoadCase_Psi0.Index, iSelectedLoadCase).Value = Format(tValue, "0.00")
                            Case col_LoadCase_Psi1.Index
                                MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Psi1 = tValue
                                grid_LoadCases.Item(col_LoadCase_Psi1.Index, iSelectedLoadCase).Value = Format(tValue, "0.00")
                            Case col_LoadCase_Psi2.Index
                                MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Psi2 = tValue
                                grid_LoadCases.Item(col_LoadCase_Psi2.Index, iSelectedLoadCase).Value = Format(tValue, "0.00")
                        End Select
                    End If
                End With
            Case col_LoadCase_phi.Index
                Dim bIsOk As Boolean
                Dim tValue As Double
                With grid_LoadCases.Item(cCell, iSelectedLoadCase)
                    Dim CellText As String = .Value
                    ' φ uses the same checks as ψ, but with fixed bounds 0 to 1 instead of the
                    ' Limits constants.
                    Dim iError As Integer = ValideSaisieTextBox(CellText, True, True, 0, True, True, 1, 1, False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_LoadCases.Item(cCell, iSelectedLoadCase), 0, True, True, 1, True, True, 1, False, bIsOk, "φ", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, String.Empty)
                        grid_LoadCases.Item(cCell, iSelectedLoadCase).Style.ForeColor = ColorError
                    Else
                        MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).phi = tValue
                        grid_LoadCases.Item(col_LoadCase_phi.Index, iSelectedLoadCase).Value = Format(tValue, "0.00")
                    End If
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Builds the two combo boxes for row rIndex and puts them in grid_ConLoads.Controls. Their
    ''' names end in "_" followed by the row index, and the handlers read that suffix back.
    ''' SelectedIndex is set before AddHandler, so building the combos does not fire their handlers.
    ''' </summary>
    Private Sub Addcmb_ConLoad(ByVal rIndex As Integer, ByVal MyLoad As Cls_ChargesConcentrees)
        Dim myCombo As New ComboBox
        With myCombo
            .Name = "cmb_ConLoad_" & rIndex
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Height = HLINE
            .BackColor = SystemColors.Window
            .Items.Clear()
            ' The loop stops one short of the upper bound, so the last entry of str_System is
            ' never offered.
            For i As Integer = 0 To str_System.GetUpperBound(0) - 1
                .Items.Add(str_System(i))
            Next
            ' The value of MyLoad.Repere is used directly as the combo index.
            .SelectedIndex = MyLoad.Repere
            AddHandler .SelectedIndexChanged, AddressOf ComboBox_ConLoad_SelectedIndexChanged
            AddHandler .DropDown, AddressOf ComboBox_ConLoad_DropDown
        End With
        grid_ConLoads.Controls.Add(myCombo)

        myCombo = New ComboBox
        With myCombo
            .Name = "cmb_ConLoad_VerticalPos_" & rIndex
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Height = HLINE
            .BackColor = SystemColors.Window
            .Items.Clear()
            ' AndAlso binds tighter than OrElse, so this test covers three index ranges. With
            ' nbSpans = 2, nbPoteauxFaitage = 1 and nbPoutresPlancher = 2, indices 0–2, 7 and 10
            ' or more get the vertical-flange labels, while indices 3–6 and 8–9 get the horizontal
            ' ones.
            If cmb_Elements.SelectedIndex <= MyPortique.nbSpans OrElse
               MyPortique.nbSpans * 3 < cmb_Elements.SelectedIndex AndAlso cmb_Elements.SelectedIndex <= MyPortique.nbSpans * 3 + MyPortique.nbPoteauxFaitage OrElse
               MyPortique.nbSpans * 3 + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher < cmb_Elements.SelectedIndex Then
                .Items.Add(str_VerticalFlanges(0))
                .Items.Add(str_CentreG)
                .Items.Add(str_VerticalFlanges(1))
            Else
                .Items.Add(str_HorizontalFlanges(0))
                .Items.Add(str_CentreG)
                .Items.Add(str_HorizontalFlanges(1))
            End If
            ' This combo is created disabled, so the vertical position can only be shown here, not
            ' chosen.
            .SelectedIndex = MyLoad.PositionVerticale
            .Enabled = False
            AddHandler .SelectedIndexChanged, AddressOf ComboBox_ConLoad_VerticalPos_SelectedIndexChanged
            AddHandler .DropDown, AddressOf ComboBox_ConLoad_DropDown
        End With
        grid_ConLoads.Controls.Add(myCombo)
    End Sub

    ''' <summary>
    ''' Rebuilds the concentrated-load grid for MyElement and the selected case. It first disposes
    ''' the combos of every old row, because Rows.Clear does not remove the controls added to the
    ''' grid.
    ''' </summary>
    Private Sub Remplir_grid_ConLoads()
        For k As Integer = 0 To grid_ConLoads.RowCount - 1
            RemoveLine_grid_ConLoads(k)
        Next
        grid_ConLoads.Rows.Clear()
        For j As Integer = 0 To MyElement.ChargesConcentrees.Count - 1
            ' Only the loads whose case index matches the selected case become rows, and they keep
            ' their list order. SelectedConLoad depends on this same order.
            If MyElement.ChargesConcentrees.Item(j).iCasDeCharges = MyPortique.iCasCharges(iSelectedLoadCase) Then Remplir_ConLoad(MyElement.ChargesConcentrees.Item(j))
        Next
        UpdateSize_grid_ConLoads()
        btn_ConLoads_Remove.Enabled = grid_ConLoads.RowCount > 0
        btn_ConLoads_Copy.Enabled = grid_ConLoads.RowCount > 0
        ShowComboBox(grid_ConLoads, 0)
    End Sub
    Private Sub Remplir_ConLoad(ByVal MyLoad As Cls_ChargesConcentrees)
        ' cRow is the 1-based number shown in the No column, and cRow - 1 is the 0-based row index
        ' used in the combo names.
        Dim cRow As Integer = grid_ConLoads.RowCount + 1
        ' The combos come before their row, as for the distributed loads (Remplir_DisLoad).
        Addcmb_ConLoad(cRow - 1, MyLoad)
        grid_ConLoads.Rows.Add()
        grid_ConLoads.Item(col_ConLoads_No.Index, cRow - 1).Value = cRow
        grid_ConLoads.Item(col_ConLoads_x.Index, cRow - 1).Value = GetStringWithUnit(MyLoad.x, enu_TypeVariable.Longueur, False)
        ' HLINE is reset to the height the combo actually took, so the row height matches its
        ' combos. It then feeds the later size and scroll calculations.
        HLINE = grid_ConLoads.Controls("cmb_ConLoad_" & cRow - 1).Height
        grid_ConLoads.Rows.Item(cRow - 1).Height = HLINE
        grid_ConLoads.Item(col_ConLoads_Fh.Index, cRow - 1).Value = GetStringWithUnit(MyLoad.Fh, enu_TypeVariable.Force, False)
        grid_ConLoads.Item(col_ConLoads_Fv.Index, cRow - 1).Value = GetStringWithUnit(MyLoad.Fv, enu_TypeVariable.Force, False)
        grid_ConLoads.Item(col_ConLoads_M.Index, cRow - 1).Value = GetStringWithUnit(MyLoad.M, enu_TypeVariable.Moment, False)
        grid_ConLoads.Item(col_ConLoads_Active.Index, cRow - 1).Value = MyLoad.lActive
    End Sub
    Private Sub UpdateSize_grid_ConLoads()
        ' The grid grows with its rows until it reaches the Add button. For example, with 170
        ' pixels free and HLINE = 21 at most 8 rows fit: 5 rows give 5 × 21 + header + 2, and 12
        ' rows are cut to 8 × 21 + header + 2.
        grid_ConLoads.Height = CInt(Math.Min(grid_ConLoads.RowCount, Math.Floor((btn_ConLoads_Add.Location.Y - grid_ConLoads.Location.Y - grid_ConLoads.ColumnHeadersHeight - 6) / HLINE)) * HLINE + grid_ConLoads.ColumnHeadersHeight + 2)
    End Sub
    ''' <summary>
    ''' Returns the load shown in row iSelectedConLoad. It counts only the loads of the selected
    ''' case, in the same order as Remplir_grid_ConLoads. If no load matches, it returns a new
    ''' object that is not in any list, so changes made to it are not kept.
    ''' </summary>
    Private Function SelectedConLoad() As Cls_ChargesConcentrees
        Dim cNo As Integer = 0
        For j As Integer = 0 To MyElement.ChargesConcentrees.Count - 1
            If MyElement.ChargesConcentrees.Item(j).iCasDeCharges = MyPortique.iCasCharges(iSelectedLoadCase) Then
                If cNo < iSelectedConLoad Then
                    cNo += 1
                Else
                    Return MyElement.ChargesConcentrees.Item(j)
                End If
            End If
        Next
        Return New Cls_ChargesConcentrees
    End Function
    ''' <summary>
    ''' Disposes both combos of row iLine, looked up by name. A missing combo is simply skipped.
    ''' </summary>
    Private Sub RemoveLine_grid_ConLoads(ByVal iLine As Integer)
        Dim cmbSystem As Control = grid_ConLoads.Controls("cmb_ConLoad_" & iLine)
        If cmbSystem IsNot Nothing Then cmbSystem.Dispose()
        Dim cmbVerticalPos As Control = grid_ConLoads.Controls("cmb_ConLoad_VerticalPos_" & iLine)
        If cmbVerticalPos IsNot Nothing Then cmbVerticalPos.Dispose()
    End Sub
    ''' <summary>
    ''' The new scroll value goes to ShowComboBox and is also kept for btn_ConLoads_Remove_Click.
    ''' </summary>
    Private Sub grid_ConLoads_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grid_ConLoads.Scroll
        ShowComboBox(grid_ConLoads, e.NewValue)
        MyScollPosConLoads = e.NewValue
    End Sub
    Private Sub grid_ConLoads_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_ConLoads.RowsAdded
        UpdateSize_grid_ConLoads()
    End Sub
    Private Sub grid_ConLoads_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_ConLoads.RowsRemoved
        UpdateSize_grid_ConLoads()
    End Sub
    ''' <summary>
    ''' The row index is read from the suffix of the combo name, so "cmb_ConLoad_3" gives 3.
    ''' SelectedConLoad then works on that row.
    ''' </summary>
    Private Sub ComboBox_ConLoad_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The load is resolved through iSelectedConLoad, which is set here from the combo name.
        Dim Name As String = sender.Name
        iSelectedConLoad = CInt(Name.Substring(Name.LastIndexOf("_") + 1))
        SelectedConLoad.Repere = sender.SelectedIndex
        pic_Element.Invalidate()
        pic_Span.Invalidate()
    End Sub
    Private Sub ComboBox_ConLoad_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Name As String = sender.Name
        iSelectedConLoad = CInt(Name.Substring(Name.LastIndexOf("_") + 1))
        ' Selecting the System cell of the row raises SelectionChanged, which in turn clears the
        ' distributed-load selection.
        grid_ConLoads.Item(col_ConLoads_System.Index, iSelectedConLoad).Selected = True
    End Sub
    ''' <summary>
    ''' This handler does not read the combo name, so it changes whichever load iSelectedConLoad
    ''' points to at that moment.
    ''' </summary>
    Private Sub ComboBox_ConLoad_VerticalPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SelectedConLoad.PositionVerticale = sender.SelectedIndex
        pic_Element.Invalidate()
        pic_Span.Invalidate()
    End Sub
    ''' <summary>
    ''' Only one load can be selected across the two grids. Choosing a concentrated load sets
    ''' iSelectedDisLoad to -1 and deselects the cell in grid_DisLoads.
    ''' </summary>
    Private Sub grid_ConLoads_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_ConLoads.SelectionChanged
        If grid_ConLoads.SelectedCells.Count > 0 Then
            iSelectedConLoad = grid_ConLoads.SelectedCells.Item(0).RowIndex
            iSelectedDisLoad = -1
            If grid_DisLoads.SelectedCells.Count > 0 Then grid_DisLoads.Item(grid_DisLoads.SelectedCells.Item(0).ColumnIndex, grid_DisLoads.SelectedCells.Item(0).RowIndex).Selected = False
        Else
            iSelectedConLoad = -1
        End If
        pic_Span.Invalidate()
        pic_Element.Invalidate()
        btn_ConLoads_Remove.Enabled = iSelectedConLoad > -1
        btn_ConLoads_Copy.Enabled = iSelectedConLoad > -1
    End Sub
    ''' <summary>
    ''' Adds a default load at mid-length of the element in the selected case, with a unit force of
    ''' -kUnitForce(0) and a moment of zero. Which branch runs decides where the force goes in the
    ''' constructor and which flange it sits on.
    ''' </summary>
    Private Sub btn_ConLoads_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ConLoads_Add.Click

        ' An element whose angle is under π/2 gets the force as the third constructor argument, on
        ' the upper flange. Every other branch passes it as the second argument.
        If Math.Abs(MyElement.Angle) < Math.PI / 2 Then 'Rampant
            MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(MyElement.Longueur / 2, 0, -1 * kUnitForce(0), 0, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase), 1))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        ElseIf cmb_Elements.SelectedIndex = 0 OrElse
               MyBatiment.lAcrotere AndAlso cmb_Elements.SelectedIndex = MyPortique.nbElements(MyBatiment.lAcrotere) - 2 Then 'Traverse sup
            MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(MyElement.Longueur / 2, -1 * kUnitForce(0), 0, 0, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase), 1))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        ElseIf cmb_Elements.SelectedIndex = MyPortique.Poteaux.Count - 1 OrElse
               MyBatiment.lAcrotere AndAlso cmb_Elements.SelectedIndex = MyPortique.nbElements(MyBatiment.lAcrotere) - 1 Then 'Traverse inf
            MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(MyElement.Longueur / 2, -1 * kUnitForce(0), 0, 0, Enu_PositionsVerticales.SemelleInf, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase), 1))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        Else ' autre element
            MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(MyElement.Longueur / 2, -1 * kUnitForce(0), 0, 0, Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase), 1))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        End If

        ' After the new load is added, it is both the last item of the list and the last grid row,
        ' since the grid shows the list in order.
        Remplir_ConLoad(MyElement.ChargesConcentrees(MyElement.ChargesConcentrees.Count - 1))
        grid_ConLoads.Item(0, grid_ConLoads.RowCount - 1).Selected = True
        ' NbRowMax is the number of rows that fit in the grid. If the rows overflow it, the combos
        ' are placed for a view scrolled to the end, so 10 rows with room for 8 gives an offset of
        ' 2.
        Dim NbRowMax As Integer = CInt(Math.Min(grid_ConLoads.RowCount, Math.Floor((grid_ConLoads.Height - grid_ConLoads.ColumnHeadersHeight) / HLINE)))
        If grid_ConLoads.RowCount > NbRowMax Then
            ShowComboBox(grid_ConLoads, grid_ConLoads.RowCount - NbRowMax)
        Else
            ShowComboBox(grid_ConLoads, 0)
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes the selected concentrated load from the model and its
    ''' row from the grid. After that it corrects the stored scroll position so the combos stay
    ''' lined up with their rows.
    ''' </summary>
    Private Sub btn_ConLoads_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ConLoads_Remove.Click
        Frm_MsgBoxYesNo.Icon = Me.Icon
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = msg_Remove & " " & str_ConLoad & " ?"
        If Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes Then
            ' The load must be removed from the model first, because SelectedConLoad finds it from
            ' the row index, which is only valid before the row is deleted.
            MyElement.ChargesConcentrees.Remove(SelectedConLoad)
            ' The index is saved first because Rows.RemoveAt can raise SelectionChanged, which
            ' changes iSelectedConLoad.
            Dim tmpSelected As Integer = iSelectedConLoad
            grid_ConLoads.Rows.RemoveAt(iSelectedConLoad)
            RemoveComboBox(grid_ConLoads, tmpSelected, MyScollPosConLoads)
            Dim NbRowMax As Integer = CInt(Math.Min(grid_ConLoads.RowCount, Math.Floor((grid_ConLoads.Height - grid_ConLoads.ColumnHeadersHeight) / HLINE)))
            ' If the view would now go past the last row, it moves up by one. For example, with 10
            ' rows, 8 visible and a scroll of 3, the sum 3 + 8 = 11 is more than 10, so the scroll
            ' becomes 2.
            If MyScollPosConLoads + NbRowMax > grid_ConLoads.RowCount AndAlso grid_ConLoads.RowCount >= NbRowMax Then MyScollPosConLoads -= 1
            ShowComboBox(grid_ConLoads, MyScollPosConLoads)
            MyPortique.FindLoadsMax(iSelectedLoadCase)
            pic_Span.Invalidate()
            pic_Element.Invalidate()
        End If
        Frm_MsgBoxYesNo.Dispose()
    End Sub
    ''' <summary>
    ''' Stores the edited row and column in iSelectedConLoad and cCell for CellEndEdit, and clears
    ''' any earlier error on the cell.
    ''' </summary>
    Private Sub grid_ConLoads_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_ConLoads.CellBeginEdit
        iSelectedConLoad = e.RowIndex
        cCell = e.ColumnIndex
        grid_ConLoads.Item(cCell, iSelectedConLoad).ErrorText = String.Empty
        grid_ConLoads.Item(cCell, iSelectedConLoad).Style.ForeColor = ColorOK
        btn_ConLoads_Remove.Enabled = True
        btn_ConLoads_Copy.Enabled = True
    End Sub
    ''' <summary>
    ''' Checks the edited cell and writes it to the selected load. bIsOk starts as True and is
    ''' passed to GestionErreurDataGridViewCell only when a check fails, and the pictures are
    ''' redrawn only if it is still True afterwards.
    ''' </summary>
    Private Sub grid_ConLoads_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ConLoads.CellEndEdit
        Dim bIsOk As Boolean = True
        Select Case cCell
            Case col_ConLoads_x.Index
                Dim tValue As Double
                With grid_ConLoads.Item(cCell, iSelectedConLoad)
                    Dim CellText As String = .Value
                    ' x must lie between 0 and the element length, both included. The text is read
                    ' in the current length unit through the factor kUnitLongueur.
                    Dim iError As Integer = ValideSaisieTextBox(CellText, True, True, 0, True, True, MyElement.Longueur, kUnitLongueur(InfoUnit.indUnitLongueur), False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_ConLoads.Item(cCell, iSelectedConLoad), 0, True, True, MyElement.Longueur, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, bIsOk, "x", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, tabUnitLongueur(InfoUnit.indUnitLongueur))
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Style.ForeColor = ColorError
                    Else
                        SelectedConLoad.x = tValue
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Value = GetStringWithUnit(tValue, enu_TypeVariable.Longueur, False)
                    End If
                End With
            Case col_ConLoads_Fh.Index
                Dim tValue As Double
                With grid_ConLoads.Item(cCell, iSelectedConLoad)
                    Dim CellText As String = .Value
                    ' For Fh the four bound flags are False, so any number is accepted, read
                    ' through the current force unit factor.
                    Dim iError As Integer = ValideSaisieTextBox(CellText, False, False, 0, False, False, 0, kUnitForce(InfoUnit.indUnitForce), False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_ConLoads.Item(cCell, iSelectedConLoad), 0, False, False, 0, False, False, kUnitForce(InfoUnit.indUnitForce), False, bIsOk, "Fh", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, tabUnitForce(InfoUnit.indUnitForce))
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Style.ForeColor = ColorError
                    Else
                        SelectedConLoad.Fh = tValue
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Value = GetStringWithUnit(tValue, enu_TypeVariable.Force, False)
                        ' Edits to Fh and Fv re-run FindLoadsMax for the case, but edits to x and
                        ' M do not.
                        MyPortique.FindLoadsMax(iSelectedLoadCase)
                    End If
                End With
            Case col_ConLoads_Fv.Index
                Dim tValue As Double
                With grid_ConLoads.Item(cCell, iSelectedConLoad)
                    Dim CellText As String = .Value
                    Dim iError As Integer = ValideSaisieTextBox(CellText, False, False, 0, False, False, 0, kUnitForce(InfoUnit.indUnitForce), False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_ConLoads.Item(cCell, iSelectedConLoad), 0, False, False, 0, False, False, kUnitForce(InfoUnit.indUnitForce), False, bIsOk, "Fv", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, tabUnitForce(InfoUnit.indUnitForce))
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Style.ForeColor = ColorError
                    Else
                        SelectedConLoad.Fv = tValue
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Value = GetStringWithUnit(tValue, enu_TypeVariable.Force, False)
                        MyPortique.FindLoadsMax(iSelectedLoadCase)
                    End If
                End With
            Case col_ConLoads_M.Index
                Dim tValue As Double
                With grid_ConLoads.Item(cCell, iSelectedConLoad)
                    Dim CellText As String = .Value
                    ' The moment uses the product of the force and length factors, and the unit
                    ' shown in error messages is written like "force.length".
                    Dim iError As Integer = ValideSaisieTextBox(CellText, False, False, 0, False, False, 0, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, tValue)
                    .Value = CellText
                    If iError Then
                        GestionErreurDataGridViewCell(grid_ConLoads.Item(cCell, iSelectedConLoad), 0, False, False, 0, False, False, kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), False, bIsOk, "M", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur))
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Style.ForeColor = ColorError
                    Else
                        SelectedConLoad.M = tValue
                        grid_ConLoads.Item(cCell, iSelectedConLoad).Value = GetStringWithUnit(tValue, enu_TypeVariable.Moment, False)
                    End If
                End With
        End Select
        If bIsOk Then
            pic_Span.Invalidate()
            pic_Element.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Handles both single and double clicks on the Active checkbox column. Header clicks are
    ''' ignored because they have a row index of -1.
    ''' </summary>
    Private Sub grid_ConLoads_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ConLoads.CellContentDoubleClick, grid_ConLoads.CellContentClick
        If e.ColumnIndex = col_ConLoads_Active.Index AndAlso e.RowIndex >= 0 Then
            ' The right side is a comparison with False, so this line flips lActive: True becomes
            ' False and False becomes True.
            SelectedConLoad.lActive = SelectedConLoad.lActive = False
            iSelectedConLoad = e.RowIndex
            iSelectedDisLoad = -1
            pic_Span.Invalidate()
            pic_Element.Invalidate()
        End If
    End Sub
End Class
