' Manages the distributed-load grid of the loads form, and copies the selected concentrated load
' onto other members. Each grid row is paired with two combo boxes, one for the coordinate system
' and one for the vertical position. These combos sit in grid_DisLoads.Controls and are named with
' the row index as a suffix, which the handlers parse to find their row. iSelectedDisLoad is a
' grid row index shared by all handlers. SelectedDisLoad turns it into a load by counting only the
' loads of the selected load case, in list order. That is the same order Remplir_grid_DisLoads
' uses to fill the grid, so rows and loads stay aligned.
Option Explicit On

Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

#Region " Gestion des charges repartires "

    ''' <summary>
    ''' Copies SelectedConLoad onto every other member that is flagged same-type and selected. The
    ''' selection dialog works on the frame entry's ElementsSelectionnes, so the code saves that
    ''' list, puts MyPortique's list there, reads the dialog's result back into MyPortique, then
    ''' restores the saved list.
    ''' </summary>
    Private Sub btn_ConLoads_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ConLoads_Copy.Click
        'Transfert des informations du cas de charges en cours
        Dim lTmp As Boolean
        ' The ByRef flag returned here decides between opening the selection dialog and showing
        ' msg_NoElement.
        MyPortique.InitialiseElementsSectionnes(cmb_Elements.SelectedIndex, MyBatiment.lAcrotere, lTmp)

        If lTmp Then
            'Des éléments de même type sont sélectionnés
            'Ouverture de la fenêtre de sélection
            Dim ElementSelectionTMP() As struc_ElementSelection = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = MyPortique.ElementsSelectionnes.Clone

            Frm_Selection.ShowDialog()
            Frm_Selection.Dispose()

            MyPortique.ElementsSelectionnes = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = ElementSelectionTMP.Clone

            'Traitement des charges concentrees
            Dim dPosition As Double
            Dim ElementTemp As Cls_Element = Nothing
            Dim iMembre As Integer 'Indice du membre concerné
            For iMembre = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
                If iMembre <> cmb_Elements.SelectedIndex AndAlso MyPortique.ElementsSelectionnes(iMembre).lSameType AndAlso MyPortique.ElementsSelectionnes(iMembre).lSelected Then
                    MyPortique.DetermineElement(iMembre, ElementTemp, iTravee)

                    ' Ratio of the target's last restraint position to that of the displayed
                    ' member; it scales the load position. Example: source last restraint at 6,
                    ' target at 4.5, ratio 0.75, so a load at x = 2 lands at 1.5.
                    dPosition = ElementTemp.Maintiens(ElementTemp.Maintiens.Count - 1).Position / MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                    ElementTemp.ChargesConcentrees.Add(New Cls_ChargesConcentrees(SelectedConLoad))
                    ' The new load is built from SelectedConLoad and appended, so the With block
                    ' adjusts that last item.
                    With ElementTemp.ChargesConcentrees(ElementTemp.ChargesConcentrees.Count - 1)
                        'Position de la charge concentree
                        .x = SelectedConLoad.x * dPosition
                        'Signes des chargements
                        If cmb_Elements.SelectedIndex = 0 OrElse cmb_Elements.SelectedIndex = MyPortique.nbSpans OrElse cmb_Elements.SelectedIndex > (3 * MyPortique.nbSpans + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher) Then
                            'Pieds des poteaux et des pannes
                            Select Case SelectedConLoad.PositionVerticale
                                ' These branches test the displayed member's index, not iMembre.
                                ' For index 0, nbSpans, or above
                                ' 3·nbSpans+nbPoteauxFaitage+nbPoutresPlancher, the two flanges
                                ' swap and CentreG stays as it is. A global load then negates Fh,
                                ' and a local load negates Fv.
                                Case Enu_PositionsVerticales.SemelleInf : .PositionVerticale = Enu_PositionsVerticales.SemelleSup
                                Case Enu_PositionsVerticales.SemelleSup : .PositionVerticale = Enu_PositionsVerticales.SemelleInf
                            End Select
                            Select Case SelectedConLoad.Repere
                                Case Enu_Reperes.Globale : .Fh = -.Fh
                                Case Enu_Reperes.Local : .Fv = -.Fv
                            End Select
                        ElseIf cmb_Elements.SelectedIndex > MyPortique.nbSpans AndAlso cmb_Elements.SelectedIndex < 3 * MyPortique.nbSpans + 1 AndAlso (cmb_Elements.SelectedIndex - MyPortique.nbSpans) Mod 2 <> (iMembre - MyPortique.nbSpans) Mod 2 Then
                            ' For a source index in nbSpans+1..3·nbSpans, when source and target
                            ' differ in parity of their offset from nbSpans, x is measured from
                            ' the other end. Example: nbSpans = 2, source 3 and target 4 differ,
                            ' so with source length 6, x = 2 and ratio 1, the new x is 4.
                            .x = (MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position - SelectedConLoad.x) * dPosition
                            .Fv = SelectedConLoad.Fv
                            .Fh = SelectedConLoad.Fh
                        End If
                    End With
                End If
            Next
            ' Resolves MyElement again for the member shown in cmb_Elements, since the loop passed
            ' iTravee for other members.
            MyPortique.DetermineElement(cmb_Elements.SelectedIndex, MyElement, iTravee)

            'Redessin du schéma
            pic_Span.Invalidate()
        Else
            'Pas d'element de même type sélectionné
            MsgBox(msg_NoElement, MsgBoxStyle.Critical, Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' Builds the two combos for row rIndex. The item index must equal the enum value, because
    ''' SelectedIndex is set straight from MyLoad.Repere and MyLoad.PositionVerticale.
    ''' Remplir_DisLoad calls this before adding the row.
    ''' </summary>
    Private Sub Addcmb_DisLoad(ByVal rIndex As Integer, ByVal MyLoad As Cls_ChargesReparties, ByVal iElement As Integer)
        'Déclaration du repère et de la combobox
        Dim cmb_tmp As New ComboBox
        cmb_tmp.Name = "cmb_DisLoad_" & rIndex
        cmb_tmp.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_tmp.Height = HLINE
        cmb_tmp.BackColor = SystemColors.Window
        cmb_tmp.Items.Clear()

        'Ajout des items du système de coordonnées
        Dim i As Integer 'Compteur
        ' Only members nbSpans+1..3·nbSpans get the last str_System entry. Elsewhere MyLoad.Repere
        ' must stay below that last index, or setting SelectedIndex throws
        ' ArgumentOutOfRangeException.
        If iElement >= MyPortique.nbSpans + 1 AndAlso iElement <= 3 * MyPortique.nbSpans Then
            'Parties obliques
            'Ajout d'un item supplémentaire
            For i = 0 To str_System.GetUpperBound(0)
                cmb_tmp.Items.Add(str_System(i))
            Next i
        Else
            For i = 0 To str_System.GetUpperBound(0) - 1
                cmb_tmp.Items.Add(str_System(i))
            Next i
        End If

        'Sélection du système de coordonnées de la charge
        cmb_tmp.SelectedIndex = MyLoad.Repere

        'Verrouillage de cmb_tmp
        If (MyPortique.iCasCharges(iSelectedLoadCase) = 0) AndAlso (rIndex = 0 OrElse (MyPortique.ElementMSurf(iElement) AndAlso rIndex = 1)) OrElse MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Type <> Enu_TypeCasCharges.User Then
            ' Locked when the case's iCasCharges value is 0 and the row is 0 (or row 1 on an
            ' ElementMSurf member), and locked for every row of any non-User case. AndAlso binds
            ' tighter than OrElse here.
            cmb_tmp.Enabled = False
        End If

        'Ajout des évènements
        AddHandler cmb_tmp.SelectedIndexChanged, AddressOf ComboBox_DisLoad_SelectedIndexChanged
        AddHandler cmb_tmp.DropDown, AddressOf ComboBox_DisLoad_DropDown
        ' Being in grid_DisLoads.Controls is what lets Controls("cmb_DisLoad_" & n) find this
        ' combo later.
        grid_DisLoads.Controls.Add(cmb_tmp)

        'Déclaration de la combobox de position verticale
        cmb_tmp = New ComboBox
        cmb_tmp.Name = "cmb_DisLoad_VerticalPos_" & rIndex
        cmb_tmp.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_tmp.Height = HLINE
        cmb_tmp.BackColor = SystemColors.Window
        cmb_tmp.Items.Clear()

        'Ajout des items de position verticale
        If cmb_Elements.SelectedIndex <= MyPortique.nbSpans OrElse (cmb_Elements.SelectedIndex > 3 * MyPortique.nbSpans AndAlso cmb_Elements.SelectedIndex <= 3 * MyPortique.nbSpans + MyPortique.nbPoteauxFaitage) OrElse cmb_Elements.SelectedIndex > 3 * MyPortique.nbSpans + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher Then
            'Poteaux et pannes
            'Ajout de trois items
            cmb_tmp.Items.Add(str_VerticalFlanges(0))
            ' Columns and purlins get vertical-flange labels and other members horizontal ones.
            ' str_CentreG is always index 1, so PositionVerticale must be 0 to 2.
            cmb_tmp.Items.Add(str_CentreG)
            cmb_tmp.Items.Add(str_VerticalFlanges(1))
        Else
            'Autres éléments
            'Ajout de trois items
            cmb_tmp.Items.Add(str_HorizontalFlanges(0))
            cmb_tmp.Items.Add(str_CentreG)
            cmb_tmp.Items.Add(str_HorizontalFlanges(1))
        End If

        'Sélection de la position verticale de la charge
        cmb_tmp.SelectedIndex = MyLoad.PositionVerticale

        'Verrouillage de cmb_tmp
        If (MyPortique.iCasCharges(iSelectedLoadCase) = 0) AndAlso (rIndex = 0 OrElse (MyPortique.ElementMSurf(iElement) AndAlso rIndex = 1)) OrElse MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Type <> Enu_TypeCasCharges.User Then
            cmb_tmp.Enabled = False
        End If
        ' Disables the vertical-position combo in every case, whatever the test above gave.
        cmb_tmp.Enabled = False
        'Ajout des évènements
        AddHandler cmb_tmp.SelectedIndexChanged, AddressOf ComboBox_DisLoad_VerticalPos_SelectedIndexChanged
        ' Both combo names end in "_" plus the row, so the shared DropDown handler parses either
        ' one.
        AddHandler cmb_tmp.DropDown, AddressOf ComboBox_DisLoad_DropDown
        grid_DisLoads.Controls.Add(cmb_tmp)
    End Sub

    ''' <summary>
    ''' Disposes every row's combos before clearing the rows. It then re-adds only the loads of the
    ''' selected case, in list order, so row n is the n-th matching load.
    ''' </summary>
    Private Sub Remplir_grid_DisLoads()
        'Effacement des contrôles
        Dim iRow As Integer
        For iRow = 0 To grid_DisLoads.RowCount - 1
            RemoveLine_grid_DisLoads(iRow)
        Next iRow
        grid_DisLoads.Rows.Clear()

        'Remplissage des charges réparties
        Dim ILoad As Integer
        For ILoad = 0 To MyElement.ChargesReparties.Count - 1
            If MyElement.ChargesReparties(ILoad).iCasDeCharges = MyPortique.iCasCharges(iSelectedLoadCase) Then
                'C'est bien des charges du cas de charges sélectionné
                Remplir_DisLoad(MyElement.ChargesReparties(ILoad))
            End If
        Next ILoad

        'Redimensionnement de la grille
        UpdateSize_grid_DisLoads()

        'Affichage des combobox
        ShowComboBox(grid_DisLoads, 0)
    End Sub

    ''' <summary>
    ''' Ligne is read before the row is added, so it equals the new row's index.
    ''' </summary>
    Private Sub Remplir_DisLoad(ByVal MyLoad As Cls_ChargesReparties)
        Dim Ligne As Integer = grid_DisLoads.RowCount

        'Ajout des repères
        ' The combos come before their row: adding the row resizes the grid, Mono raises Scroll on
        ' every resize, and the Scroll handler runs ShowComboBox, which needs a combo for every row.
        Addcmb_DisLoad(Ligne, MyLoad, cmb_Elements.SelectedIndex)
        grid_DisLoads.Rows.Add()

        ' The No column is 1-based, while the row index and combo suffix are 0-based.
        grid_DisLoads.Item(col_DisLoads_No.Index, Ligne).Value = Ligne + 1
        grid_DisLoads.Item(col_DisLoads_x1.Index, Ligne).Value = GetStringWithUnit(MyLoad.x1, enu_TypeVariable.Longueur, False)
        grid_DisLoads.Item(col_DisLoads_x2.Index, Ligne).Value = GetStringWithUnit(MyLoad.x2, enu_TypeVariable.Longueur, False)
        '----------
        'Calcul de HLINE
        HLINE = grid_DisLoads.Controls("cmb_DisLoad_" & Ligne).Height
        ' HLINE takes the combo's real height, and the row is sized to match so each combo covers
        ' its row. UpdateSize_grid_DisLoads and the visible-row counts divide by HLINE.
        grid_DisLoads.Rows(Ligne).Height = HLINE
        '-------
        grid_DisLoads.Item(col_DisLoads_qh1.Index, Ligne).Value = GetStringWithUnit(MyLoad.qh1, enu_TypeVariable.ChargeLineique, False)
        grid_DisLoads.Item(col_DisLoads_qv1.Index, Ligne).Value = GetStringWithUnit(MyLoad.qv1, enu_TypeVariable.ChargeLineique, False)
        grid_DisLoads.Item(col_DisLoads_qh2.Index, Ligne).Value = GetStringWithUnit(MyLoad.qh2, enu_TypeVariable.ChargeLineique, False)
        grid_DisLoads.Item(col_DisLoads_qv2.Index, Ligne).Value = GetStringWithUnit(MyLoad.qv2, enu_TypeVariable.ChargeLineique, False)
        grid_DisLoads.Item(col_DisLoads_Active.Index, Ligne).Value = MyLoad.lActive
        'Cellules non editables
        If (MyPortique.iCasCharges(iSelectedLoadCase) = 0) AndAlso (Ligne = 0 OrElse (MyPortique.ElementMSurf(cmb_Elements.SelectedIndex) AndAlso Ligne = 1)) OrElse MyPortique.CasCharges(MyPortique.iCasCharges(iSelectedLoadCase)).Type <> Enu_TypeCasCharges.User Then
            ' Uses the same lock rule as the combos; locked rows become read-only with the Control
            ' background.
            grid_DisLoads.Rows(Ligne).ReadOnly = True
            grid_DisLoads.Rows(Ligne).DefaultCellStyle.BackColor = SystemColors.Control
        End If
    End Sub

    Private Sub UpdateSize_grid_DisLoads()
        ' Height is min(rows, rows that fit above btn_DisLoads_Add) times HLINE, plus header plus
        ' 2. Example: button Y 300, grid Y 100, header 22, HLINE 21 gives floor(172/21) = 8, so 10
        ' rows give 8·21+22+2 = 192. With 0 rows only the header and 2 remain.
        grid_DisLoads.Height = (Math.Min(grid_DisLoads.RowCount, Math.Floor((btn_DisLoads_Add.Location.Y - grid_DisLoads.Location.Y - grid_DisLoads.ColumnHeadersHeight - 6) / HLINE)) * HLINE) + grid_DisLoads.ColumnHeadersHeight + 2
    End Sub

    ''' <summary>
    ''' Walks the list counting loads of the selected case until the count reaches iSelectedDisLoad.
    ''' Example: cases [A,B,A,A], case A and row 2 give list item 3. A negative row returns the
    ''' first match. Past the end, a new load outside the list is returned, so edits to it don't
    ''' reach the element.
    ''' </summary>
    Private Function SelectedDisLoad() As Cls_ChargesReparties
        Dim iLoad As Integer 'Indice de la charge répartie
        Dim iIndice As Integer = 0
        For iLoad = 0 To MyElement.ChargesReparties.Count - 1
            If MyElement.ChargesReparties(iLoad).iCasDeCharges = MyPortique.iCasCharges(iSelectedLoadCase) Then
                'La charge est bien definie pour le cas de charges sélectionné
                If iIndice < iSelectedDisLoad Then
                    iIndice += 1
                Else
                    Return MyElement.ChargesReparties(iLoad)
                End If
            End If
        Next iLoad
        Return New Cls_ChargesReparties
    End Function

    Private Sub RemoveLine_grid_DisLoads(ByVal iLine As Integer)
        Dim cmbSystem As Control = grid_DisLoads.Controls("cmb_DisLoad_" & iLine)
        ' Disposing a control also removes it from the grid's Controls; missing names are skipped.
        If cmbSystem IsNot Nothing Then cmbSystem.Dispose()
        Dim cmbVerticalPos As Control = grid_DisLoads.Controls("cmb_DisLoad_VerticalPos_" & iLine)
        If cmbVerticalPos IsNot Nothing Then cmbVerticalPos.Dispose()
    End Sub

    Private Sub grid_DisLoads_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grid_DisLoads.Scroll
        'Mise à jour de la position des combobox
        ShowComboBox(grid_DisLoads, e.NewValue)

        'Mise à jour de la position de la grille pour la sélection de tab
        MyScollPosDisLoads = e.NewValue
    End Sub

    Private Sub grid_DisLoads_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_DisLoads.RowsAdded
        ' Keeps the grid height in step with its row count.
        UpdateSize_grid_DisLoads()
    End Sub

    Private Sub grid_DisLoads_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_DisLoads.RowsRemoved
        UpdateSize_grid_DisLoads()
    End Sub

    Private Sub ComboBox_DisLoad_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Edits the load at iSelectedDisLoad, which is set here from this combo's name. sender is
        ' late-bound, so Option Strict must stay off.
        Dim sText As String = sender.Name
        ' Implicit String-to-Integer conversion of the suffix, e.g. "cmb_DisLoad_12" gives 12.
        iSelectedDisLoad = sText.Substring(sText.LastIndexOf("_") + 1)
        SelectedDisLoad.Repere = CType(sender.SelectedIndex, Enu_Reperes)
        pic_Element.Invalidate()
        pic_Span.Invalidate()
    End Sub

    Private Sub ComboBox_DisLoad_DropDown(ByVal sender As Object, ByVal e As EventArgs)
        'Mise à jour de l'index de la ligne dans la grille
        Dim sText As String = sender.Name
        ' Selecting a cell of that row also runs grid_DisLoads_SelectionChanged, which clears the
        ' concentrated-load selection.
        iSelectedDisLoad = sText.Substring(sText.LastIndexOf("_") + 1)
        grid_DisLoads.Item(col_DisLoads_System.Index, iSelectedDisLoad).Selected = True
    End Sub

    Private Sub ComboBox_DisLoad_VerticalPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Unlike the Repere handler, this one doesn't parse its own name; it relies on
        ' iSelectedDisLoad already pointing at its row.
        SelectedDisLoad.PositionVerticale = CType(sender.SelectedIndex, Enu_PositionsVerticales)
        pic_Element.Invalidate()
        pic_Span.Invalidate()
    End Sub

    Private Sub grid_DisLoads_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid_DisLoads.SelectionChanged
        'Mise à jour de iSelection_DisLoad
        If grid_DisLoads.SelectedCells.Count > 0 Then
            ' Only the first selected cell's row counts.
            iSelectedDisLoad = grid_DisLoads.SelectedCells.Item(0).RowIndex
            ' Deselects the concentrated-load grid so only one load kind is selected at a time.
            iSelectedConLoad = -1
            If grid_ConLoads.SelectedCells.Count > 0 Then grid_ConLoads.Item(grid_ConLoads.SelectedCells(0).ColumnIndex, grid_ConLoads.SelectedCells(0).RowIndex).Selected = False
        Else
            iSelectedDisLoad = -1
        End If

        'Mise à jour de l'état des boutons
        With MyPortique
            ' Remove, and Copy below, are enabled only for a selected row that the lock rule
            ' leaves editable.
            btn_DisLoads_Remove.Enabled = iSelectedDisLoad > -1 AndAlso Not (.iCasCharges(iSelectedLoadCase) = 0 AndAlso (iSelectedDisLoad = 0 OrElse (.ElementMSurf(cmb_Elements.SelectedIndex) AndAlso iSelectedDisLoad = 1)) OrElse .CasCharges(.iCasCharges(iSelectedLoadCase)).Type <> Enu_TypeCasCharges.User)
        End With
        btn_DisLoads_Copy.Enabled = btn_DisLoads_Remove.Enabled

        'Mise à jour des vues
        pic_Element.Invalidate()
        pic_Span.Invalidate()
    End Sub

    Private Sub btn_DisLoads_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DisLoads_Add.Click
        'Ajout de la charge dans la structure
        If Math.Abs(MyElement.Angle) < (Math.PI / 2) Then
            'Membrures basses
            MyElement.ChargesReparties.Add(New Cls_ChargesReparties(0, MyElement.Longueur, 0, 0, -1 * kUnitForce(0) / kUnitLongueur(0), -1 * kUnitForce(0) / kUnitLongueur(0), Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase)))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        ElseIf cmb_Elements.SelectedIndex = 0 OrElse (MyBatiment.lAcrotere AndAlso cmb_Elements.SelectedIndex = MyPortique.nbElements(MyBatiment.lAcrotere) - 2) Then
            'Poteau cornière sur le sol 
            MyElement.ChargesReparties.Add(New Cls_ChargesReparties(0, MyElement.Longueur, -1 * kUnitForce(0) / kUnitLongueur(0), -1 * kUnitForce(0) / kUnitLongueur(0), 0, 0, Enu_PositionsVerticales.SemelleSup, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase)))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        ElseIf cmb_Elements.SelectedIndex = MyPortique.Poteaux.Count - 1 OrElse (MyBatiment.lAcrotere AndAlso cmb_Elements.SelectedIndex = MyPortique.nbElements(MyBatiment.lAcrotere) - 1) Then
            'Poteau cornière sur le faitage
            MyElement.ChargesReparties.Add(New Cls_ChargesReparties(0, MyElement.Longueur, -1 * kUnitForce(0) / kUnitLongueur(0), -1 * kUnitForce(0) / kUnitLongueur(0), 0, 0, Enu_PositionsVerticales.SemelleInf, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase)))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        Else
            'Montants et traverses
            MyElement.ChargesReparties.Add(New Cls_ChargesReparties(0, MyElement.Longueur, -1 * kUnitForce(0) / kUnitLongueur(0), -1 * kUnitForce(0) / kUnitLongueur(0), 0, 0, Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, MyPortique.iCasCharges(iSelectedLoadCase)))
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        End If

        'Affichage de la charge
        Remplir_DisLoad(MyElement.ChargesReparties(MyElement.ChargesReparties.Count - 1))
        ' Selecting the new row runs grid_DisLoads_SelectionChanged, which sets iSelectedDisLoad
        ' to it.
        grid_DisLoads(0, grid_DisLoads.RowCount - 1).Selected = True

        'Affichage des combobox
        Dim iAffichage As Integer = Math.Min(grid_DisLoads.RowCount, Math.Floor((grid_DisLoads.Height - grid_DisLoads.ColumnHeadersHeight) / HLINE))
        If grid_DisLoads.RowCount > iAffichage Then
            ShowComboBox(grid_DisLoads, grid_DisLoads.RowCount - iAffichage)
        Else
            ShowComboBox(grid_DisLoads, 0)
        End If
    End Sub

    Private Sub btn_DisLoads_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DisLoads_Remove.Click
        'Suppression de la charge sélectionnée
        Frm_MsgBoxYesNo.Icon = Me.Icon
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = msg_Remove & " " & str_DisLoad & " ?"
        If Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes Then
            ' SelectedDisLoad resolves through iSelectedDisLoad, so it must run before the row
            ' goes.
            MyElement.ChargesReparties.Remove(SelectedDisLoad)

            ' Saved first, because RemoveAt can move the selection and rerun
            ' grid_DisLoads_SelectionChanged, which rewrites iSelectedDisLoad.
            Dim iSelection As Integer = iSelectedDisLoad
            grid_DisLoads.Rows.RemoveAt(iSelectedDisLoad)
            RemoveComboBox(grid_DisLoads, iSelection, MyScollPosDisLoads)

            'Affichage des combobox
            Dim iAffichage As Integer = Math.Min(grid_DisLoads.RowCount, Math.Floor((grid_DisLoads.Height - grid_DisLoads.ColumnHeadersHeight) / HLINE))
            ' If the visible window would run past the last row and enough rows remain, the stored
            ' position moves up one. Example: 9 rows, 8 visible, position 2 gives 1.
            If MyScollPosDisLoads + iAffichage > grid_DisLoads.RowCount AndAlso grid_DisLoads.RowCount >= iAffichage Then
                MyScollPosDisLoads = MyScollPosDisLoads - 1
            End If
            ShowComboBox(grid_DisLoads, MyScollPosDisLoads)

            'Calcul des maxima
            MyPortique.FindLoadsMax(iSelectedLoadCase)
        End If
        ' Disposed whatever the answer, so the next use gets a fresh dialog.
        Frm_MsgBoxYesNo.Dispose()
    End Sub

    Private Sub grid_DisLoads_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_DisLoads.CellBeginEdit
        'Préparation de la modification d'une cellule
        'Stockage de l'index de la ligne courante
        iSelectedDisLoad = e.RowIndex
        cCell = e.ColumnIndex

        'Effacement du texte d'erreur et affichage du texte Normal
        grid_DisLoads.Item(cCell, iSelectedDisLoad).ErrorText = String.Empty
        grid_DisLoads.Item(cCell, iSelectedDisLoad).Style.ForeColor = ColorOK
        ' Both buttons are enabled here without the lock test that grid_DisLoads_SelectionChanged
        ' applies.
        btn_DisLoads_Remove.Enabled = True
        btn_DisLoads_Copy.Enabled = True
    End Sub

#End Region

End Class
