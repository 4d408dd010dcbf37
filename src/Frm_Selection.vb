' Lets the user tick which elements of the current portal frame
' (MyBatiment.Portiques(iPortiqueEnCours)) are selected. On load it applies the language captions
' and fills a grid with one row per element that is either flagged lSameType or shown because the
' form's Tag is "PERSO". Each row's first cell Tag keeps the element's zero-based index, so a
' selection change can look up the element and span drawn in the two picture boxes. OK copies the
' check boxes back to ElementsSelectionnes by walking elements with the same filter and order used
' to build the grid.
Imports Elnevik_LTBN_PTP
Imports Elnevik_Analys2D_PTP
Public Class Frm_Selection
    ''' <summary>
    ''' iTravee, MyElement and iElement are set when the grid selection changes and read by both
    ''' paint handlers; the two indices become -1 when no row is selected.
    ''' </summary>
    Private iTravee As Integer
    Private MyElement As Cls_Element
    Private iElement As Integer


    ''' <summary>
    ''' Reads the "#FRMSELECTION" block of the language file into a dictionary. A missing key throws
    ''' inside the Try, so captions after the failing key keep their designer text and a single
    ''' error box is shown.
    ''' </summary>
    Private Sub GestionLangue()
        Dim DataGestionLangue As New Dictionary(Of String, String)
        Dim LinesOfFile As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMSELECTION")

        Call LinesOfFile.CreationBloc(DataGestionLangue)

        Try
            Me.Text = DataGestionLangue.Item("TITLE")
            btn_OK.Text = DataGestionLangue.Item("BTNOK")
            btn_Cancel.Text = DataGestionLangue.Item("BTNCANCEL")
            btn_SelectAll.Text = DataGestionLangue.Item("BTNSELECT")
            btn_DeselectAll.Text = DataGestionLangue.Item("BTNDESELECT")
            grp_Elements.Text = DataGestionLangue.Item("GRPELEMENTS")
            col_No.HeaderText = DataGestionLangue.Item("NO")
            col_Element.HeaderText = DataGestionLangue.Item("ELEMENT")
            col_Selection.HeaderText = DataGestionLangue.Item("SELECTION")
            lbl_DrawingNotAvailable.Text = DataGestionLangue.Item("NOTAVAILABLE")

            ' Both group titles end with the current frame's name.
            grp_Element.Text = DataGestionLangue.Item("GRPELEMENT") & " " & NomPortique(iPortiqueEnCours)
            grp_PortalFrame.Text = DataGestionLangue.Item("GRPPORTALFRAME") & " " & NomPortique(iPortiqueEnCours)


        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            DataGestionLangue.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' MyindElement is one-based, so each lookup subtracts one. The No column shows the running row
    ''' count, not the index. If element 3 is filtered out, element 4 appears as row 3 with Tag 3.
    ''' </summary>
    Private Sub Remplir_Element(ByVal MyindElement As Integer, ByVal MyElement As Cls_Element)
        If MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(MyindElement - 1).lSameType OrElse _
           Me.Tag = "PERSO" Then
            grid_Elements.Rows.Add()

            With grid_Elements
                Dim iNbRows As Integer = .RowCount
                .Rows(iNbRows - 1).Height = Constants.ROWHEIGH
                .Item(0, iNbRows - 1).Value = iNbRows
                .Item(0, iNbRows - 1).Tag = MyindElement - 1
                .Item(1, iNbRows - 1).Value = MyBatiment.Portiques(iPortiqueEnCours).ListElementName(InfoPORTAL.Langue)(MyindElement - 1)
                .Item(2, iNbRows - 1).Value = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(MyindElement - 1).lSelected
            End With
        End If
    End Sub
    Private Sub UpdateSize_gridElements()
        ' Shows every row up to the number that fits above the Select All button with an 11 px
        ' margin. With a 150 px gap, 20 px headers and 22 px rows: floor((150-20-11)/22) = 5. With
        ' 8 rows the height is 5*22+20+2 = 132.
        grid_Elements.Height = Math.Min(grid_Elements.RowCount, Math.Floor((btn_SelectAll.Location.Y - grid_Elements.Location.Y - grid_Elements.ColumnHeadersHeight - 11) / Constants.ROWHEIGH)) * Constants.ROWHEIGH + grid_Elements.ColumnHeadersHeight + 2
    End Sub
    ''' <summary>
    ''' i counts every candidate element in a fixed order, including filtered ones. The order is
    ''' Poteaux (nbTravees+1), two Poutres per span, PoteauxFaitage and PoutresPlancher only for
    ''' spans of the matching ElementEnTravee kind, then both parapets when lAcrotere. i-1 is
    ''' therefore the index passed to ElementsSelectionnes.
    ''' </summary>
    Private Sub Remplir_grid_Elements()
        grid_Elements.Rows.Clear()

        Dim i As Integer = 0
        For j = 0 To MyBatiment.nbTravees
            i += 1
            Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).Poteaux(j))
        Next
        For j = 0 To MyBatiment.nbTravees - 1
            i += 1
            Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).Poutres(j * 2))

            i += 1
            Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).Poutres(j * 2 + 1))
        Next
        For j = 0 To MyBatiment.nbTravees - 1
            If MyBatiment.Portiques(iPortiqueEnCours).ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                i += 1
                Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).PoteauxFaitage(j))
            End If
        Next
        For j = 0 To MyBatiment.nbTravees - 1
            If MyBatiment.Portiques(iPortiqueEnCours).ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                i += 1
                Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(j))
            End If
        Next
        If MyBatiment.lAcrotere Then
            i += 1
            Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).AcrotereGauche)
            i += 1
            Remplir_Element(i, MyBatiment.Portiques(iPortiqueEnCours).AcrotereDroite)
        End If

        ' Clearing and then setting the selection forces SelectionChanged to run even if row 0 was
        ' already selected, which sets up the element and span drawings.
        grid_Elements.Rows(0).Selected = False
        grid_Elements.Rows(0).Selected = True


    End Sub

    Private Sub Frm_Selection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        hlp_Selection.HelpNamespace = FilePORTAL.Help
        GestionLangue()
        Remplir_grid_Elements()
        lbl_DrawingNotAvailable.Visible = False
    End Sub


    Private Sub grid_Elements_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Elements.SelectionChanged
        If grid_Elements.SelectedRows.Count > 0 Then
            ' The Tag holds the zero-based element index. DetermineElement is given MyElement and
            ' iTravee, which the paint handlers then draw.
            iElement = grid_Elements(0, grid_Elements.SelectedRows(0).Index).Tag
            MyBatiment.Portiques(iPortiqueEnCours).DetermineElement(iElement, MyElement, iTravee)

            pic_Element.Invalidate()
            lbl_DrawingNotAvailable.Visible = False
        Else
            ' -1 tells the span drawing that nothing is highlighted.
            iTravee = -1
            iElement = -1
            lbl_DrawingNotAvailable.Visible = True
        End If
        pic_Span.Invalidate()
    End Sub

    ''' <summary>
    ''' Resizing on each add or remove keeps the grid height in step with its row count.
    ''' </summary>
    Private Sub grid_Elements_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Elements.RowsAdded
        UpdateSize_gridElements()
    End Sub

    Private Sub grid_Elements_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Elements.RowsRemoved
        UpdateSize_gridElements()
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Cancel discards the grid edits. Outside "PERSO" mode it also sets lSelected to False on
        ' every lSameType element, whatever its earlier value.
        If Me.Tag <> "PERSO" Then
            For i = 0 To MyBatiment.Portiques(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1
                If MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(i).lSameType Then
                    MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(i).lSelected = False
                End If
            Next
        End If
        Me.Close()
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Dim k As Integer = 0
        ' k counts only elements passing the filter, so grid row k-1 matches element j. This holds
        ' only while lSameType and Tag give the same result as when the grid was filled.
        For j = 0 To MyBatiment.Portiques(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1
            If MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(j).lSameType OrElse _
               Me.Tag = "PERSO" Then
                k += 1
                MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(j).lSelected = CBool(grid_Elements(2, k - 1).Value)
            End If
        Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' Select All and Deselect All change only the grid cells; nothing is stored until OK.
    ''' </summary>
    Private Sub btn_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAll.Click
        For i = 0 To grid_Elements.RowCount - 1
            grid_Elements(2, i).Value = True
        Next
    End Sub

    Private Sub btn_DeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeselectAll.Click
        For i = 0 To grid_Elements.RowCount - 1
            grid_Elements(2, i).Value = False
        Next
    End Sub

    Private Sub pic_Span_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Span.Paint
        ' Draws the frame cross-section with the chosen span and element highlighted through
        ' iTravee and iElement. The remaining arguments are fixed for this window.
        DrawCoupeTransversale(MyBatiment, e.Graphics, pic_Span.Width, pic_Span.Height, MyBatiment.Portiques(iPortiqueEnCours), iTravee, False, False, Enu_FenetreActuelle.SelectionPortiques, False, Enu_ElementsSelectionnes.Element, iElement, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, True, 50.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, 0.0F, 0.0F, 1.0F)
    End Sub

    Private Sub pic_Element_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Element.Paint
        If grid_Elements.SelectedRows.Count > 0 Then
            ' The element is drawn only while a row is selected; otherwise the box stays blank and
            ' the not-available label shows.
            DrawElement(MyBatiment, e.Graphics, MyElement, pic_Element.Width, pic_Element.Height, iElement, False, -1, False, False, -1, -1, -1)
        End If
    End Sub


End Class
