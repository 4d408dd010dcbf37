' This part of the loads form flips status and toolbar buttons between sunken and raised to switch
' dimensions, intensity and restraints on and off, and repaints the picture box that reads them.
' The two Paint handlers hand the form's shared state (MyBatiment, MyPortique, MyElement, the
' selected element and load indices) to the drawing routines. ShowComboBox and RemoveComboBox keep
' the per-row combo boxes laid over the concentrated and distributed load grids in step with
' scrolling and row deletion, finding each box by a name built from its row index. Closing the
' form sets MyPortique to Nothing.
Option Strict Off
Option Explicit On

Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

    'TYPE OBJECTS

    Private Sub Toolbar_Loads_Dimensions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Toolbar_Loads_Dimensions.Click
        ' A sunken button means dimensions are shown, so clicking it raises it, and the tooltip
        ' then offers the opposite action; pic_Span_Paint reads this sunken state as its
        ' show-dimensions flag.
        If Toolbar_Loads_Dimensions.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Loads_Dimensions.BorderStyle = Border3DStyle.Raised
            Toolbar_Loads_Dimensions.ToolTipText = str_SHOW & " " & str_DIMENSIONS
        Else
            Toolbar_Loads_Dimensions.BorderStyle = Border3DStyle.Sunken
            Toolbar_Loads_Dimensions.ToolTipText = str_HIDE & " " & str_DIMENSIONS
        End If
        ' Invalidate makes pic_Span repaint, so the new button state takes effect in
        ' pic_Span_Paint.
        pic_Span.Invalidate()
    End Sub
    Private Sub Status_Elemen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Status_Element_Intensity.Click, _
                                                                                 Status_Element_Dimensions.Click, _
                                                                                 Status_Element_Restraints.Click
        ' Three buttons share this handler, and it tells them apart by the sender's Name, which is
        ' late bound under Option Strict Off.
        Select Case sender.Name
            Case Status_Element_Dimensions.Name
                If Status_Element_Dimensions.BorderStyle = Border3DStyle.Sunken Then
                    Status_Element_Dimensions.BorderStyle = Border3DStyle.Raised
                    Status_Element_Dimensions.ToolTipText = str_SHOW & " " & str_DIMENSIONS
                Else
                    Status_Element_Dimensions.BorderStyle = Border3DStyle.Sunken
                    Status_Element_Dimensions.ToolTipText = str_HIDE & " " & str_DIMENSIONS
                End If
            Case Status_Element_Intensity.Name
                If Status_Element_Intensity.BorderStyle = Border3DStyle.Sunken Then
                    Status_Element_Intensity.BorderStyle = Border3DStyle.Raised
                    Status_Element_Intensity.ToolTipText = str_SHOW & " " & str_INTENSITY
                Else
                    Status_Element_Intensity.BorderStyle = Border3DStyle.Sunken
                    Status_Element_Intensity.ToolTipText = str_HIDE & " " & str_INTENSITY
                End If
            Case Status_Element_Restraints.Name
                If Status_Element_Restraints.BorderStyle = Border3DStyle.Sunken Then
                    Status_Element_Restraints.BorderStyle = Border3DStyle.Raised
                    Status_Element_Restraints.ToolTipText = str_SHOW & " " & str_RESTRAINTS
                Else
                    Status_Element_Restraints.BorderStyle = Border3DStyle.Sunken
                    Status_Element_Restraints.ToolTipText = str_HIDE & " " & str_RESTRAINTS
                End If
        End Select
        ' After any of the three toggles the element view is repainted; DrawElement here receives
        ' only the restraints state directly.
        pic_Element.Invalidate()
    End Sub
    Private Sub pic_Span_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pic_Span.Paint
        With MyPortique
            ' Load maxima are recomputed on every paint, for every load case when
            ' lSHOWALLLOADCASES is set and otherwise only for user load cases, before the section
            ' is drawn.
            For i As Integer = 0 To .CasCharges.Count - 1
                If lSHOWALLLOADCASES OrElse .CasCharges(i).Type = Enu_TypeCasCharges.User Then
                    .FindLoadsMax(i)
                End If
            Next i
        End With
        ' Only the dimensions flag, the element selected in cmb_Elements and the selected load
        ' case and load indices vary here; every other argument is a constant.
        DrawCoupeTransversale(MyBatiment, _
                              e.Graphics, _
                              pic_Span.Width, _
                              pic_Span.Height, _
                              MyPortique, _
                              iTravee, _
                              (Toolbar_Loads_Dimensions.BorderStyle = Border3DStyle.Sunken), _
                              False, _
                              Enu_FenetreActuelle.Charges, _
                              False, _
                              Enu_ElementsSelectionnes.Element, _
                              cmb_Elements.SelectedIndex, _
                              Enu_Jarrets.Indetermine, _
                              False, False, _
                              Enu_AppuisEtAssemblages.Indetermine, False, True, _
                              30.0, True, True, _
                              iSelectedLoadCase, _
                              iSelectedConLoad, _
                              iSelectedDisLoad, _
                              False, False, False, _
                              Enu_TypeResultats.Aucun, -1, _
                              Enu_TypeAnalyses.FirstOrder, _
                              Enu_TypeImperfections.Sans, _
                              False, False, False, False, 1.0, False, False, _
                              Enu_TypeCombinaison.None, 0, False, -1, _
                              0.0F, 0.0F, 1.0F)
    End Sub
    Private Sub pic_Element_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pic_Element.Paint
        ' The selected load case is passed through MyPortique.iCasCharges rather than as the raw
        ' iSelectedLoadCase index.
        DrawElement(MyBatiment, _
                    e.Graphics, _
                    MyElement, _
                    pic_Element.Width, _
                    pic_Element.Height, _
                    cmb_Elements.SelectedIndex, _
                    (Status_Element_Restraints.BorderStyle = Border3DStyle.Sunken), _
                    -1, True, True, _
                    MyPortique.iCasCharges(iSelectedLoadCase), _
                    iSelectedConLoad, _
                    iSelectedDisLoad)
    End Sub

    ''' <summary>
    ''' NewPosition is the grid row shown at the top, and every row's pair of combo boxes is moved
    ''' relative to it, including the rows scrolled out of view.
    ''' </summary>
    Private Sub ShowComboBox(ByVal grid As DataGridView, ByVal NewPosition As Integer)

        Dim iVisibleLigne As Integer
        Dim sControlName As String

        If grid.Name = grid_ConLoads.Name Then
            sControlName = "ConLoad"
        Else
            sControlName = "DisLoad"
        End If
        ' VISIBLE PAR LIGNE
        If grid.Name = grid_ConLoads.Name Then
            ' The number of rows that fit is capped by the row count; for example, height 200,
            ' header 25 and HLINE 20 give Floor(175 / 20) = 8.
            iVisibleLigne = Math.Min(grid_ConLoads.RowCount, Math.Floor((grid_ConLoads.Height - grid_ConLoads.ColumnHeadersHeight) / HLINE))
        Else
            iVisibleLigne = Math.Min(grid_DisLoads.RowCount, Math.Floor((grid_DisLoads.Height - grid_DisLoads.ColumnHeadersHeight) / HLINE))
        End If

        For i As Integer = 0 To grid.RowCount - 1
            ' Top is header + 1 + (i - NewPosition) * HLINE, so with header 25, HLINE 20,
            ' NewPosition 3 and row 5 it is 66; rows above NewPosition get negative offsets.
            grid.Controls("cmb_" & sControlName & "_" & i).Top = grid.ColumnHeadersHeight + 1 + ((i - NewPosition) * HLINE)
            ' Rows NewPosition through NewPosition + iVisibleLigne inclusive are shown, and the If
            ' yields 1 or 0, which converts to True or False.
            grid.Controls("cmb_" & sControlName & "_" & i).Visible = If(i >= NewPosition AndAlso i <= NewPosition + iVisibleLigne, 1, 0)
            If grid.Name = grid_ConLoads.Name Then
                grid.Controls("cmb_" & sControlName & "_" & i).Width = col_ConLoads_System.Width
                ' Left adds up the widths of the columns to the left of the System column, plus 1.
                grid.Controls("cmb_" & sControlName & "_" & i).Left = col_ConLoads_No.Width + col_ConLoads_x.Width + col_ConLoads_VerticalPos.Width + 1
            Else
                grid.Controls("cmb_" & sControlName & "_" & i).Width = col_DisLoads_System.Width
                grid.Controls("cmb_" & sControlName & "_" & i).Left = col_DisLoads_No.Width + col_DisLoads_x1.Width + col_DisLoads_x2.Width + col_DisLoads_VerticalPos.Width + 1
            End If
            ' The vertical-position combo uses the same top and visibility rule, placed just after
            ' the x column or columns.
            grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Top = grid.ColumnHeadersHeight + 1 + ((i - NewPosition) * HLINE)
            grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Visible = If(i >= NewPosition AndAlso i <= NewPosition + iVisibleLigne, 1, 0)
            If grid.Name = grid_ConLoads.Name Then
                grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Width = col_ConLoads_VerticalPos.Width
                grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Left = col_ConLoads_No.Width + col_ConLoads_x.Width + 1
            Else
                grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Width = col_DisLoads_VerticalPos.Width
                grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Left = col_DisLoads_No.Width + col_DisLoads_x1.Width + col_DisLoads_x2.Width + 1
            End If
        Next i
    End Sub
    ''' <summary>
    ''' iDeletedLine is the index of the removed row, and MyPosition is the first visible row, used
    ''' for the visibility window.
    ''' </summary>
    Private Sub RemoveComboBox(ByVal grid As DataGridView, ByVal iDeletedLine As Integer, ByVal MyPosition As Integer)

        Dim isVisible As Boolean
        Dim sControlName As String

        If grid.Name = grid_ConLoads.Name Then
            sControlName = "ConLoad"
        Else
            sControlName = "DisLoad"
        End If

        ' References are taken before RemoveByKey so that the detached controls can still be
        ' disposed.
        Dim cmbDeleted As Control = grid.Controls("cmb_" & sControlName & "_" & iDeletedLine)
        Dim cmbDeletedPos As Control = grid.Controls("cmb_" & sControlName & "_VerticalPos_" & iDeletedLine)
        grid.Controls.RemoveByKey("cmb_" & sControlName & "_" & iDeletedLine)
        grid.Controls.RemoveByKey("cmb_" & sControlName & "_VerticalPos_" & iDeletedLine)
        If cmbDeleted IsNot Nothing Then cmbDeleted.Dispose()
        If cmbDeletedPos IsNot Nothing Then cmbDeletedPos.Dispose()

        isVisible = True
        ' The bound expects the grid row to be gone already: with old rows 0 to 4 and row 1
        ' deleted, RowCount is 4, controls 2 to 4 are renamed 1 to 3, and column 0 of rows 1 to 3
        ' is renumbered 2 to 4.
        For i As Integer = iDeletedLine + 1 To grid.RowCount
            grid(0, i - 1).Value = i

            ' Renaming in ascending order lets each name i - 1 be freed by the earlier removal or
            ' rename before it is reused.
            grid.Controls("cmb_" & sControlName & "_" & i).Name = "cmb_" & sControlName & "_" & i - 1
            grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i).Name = "cmb_" & sControlName & "_VerticalPos_" & i - 1

            ' The window here is fixed at four rows, MyPosition to MyPosition + 3, and Top is not
            ' recomputed.
            grid.Controls("cmb_" & sControlName & "_" & i - 1).Visible = If(i - 1 < MyPosition OrElse i - 1 > MyPosition + 3, False, True)

            grid.Controls("cmb_" & sControlName & "_VerticalPos_" & i - 1).Visible = If(i - 1 < MyPosition OrElse i - 1 > MyPosition + 3, False, True)
        Next i
    End Sub

    ''' <summary>
    ''' The paint handlers read MyPortique, so they cannot draw from it once this has run.
    ''' </summary>
    Private Sub Frm_Loads_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed

        'on libère la mémoire des objets utilisés
        MyPortique = Nothing

    End Sub

End Class
