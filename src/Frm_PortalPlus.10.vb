' Drives the main form's floating results and criteria panels, and keeps each panel combo box in
' step with its twin menu drop-down. Picking a result type rebuilds the case list. Selecting a
' case resets the analysis list, and the analysis choice rebuilds the imperfection or mode list;
' each step repaints img_Main with the new selection. The results, criteria and progress panels
' are dragged by their title areas through the shared lMouseDown flag and MousePos point, and the
' progress panel disables most of the form while it is shown.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports ElnevikClass_Matrice
Imports System.Environment
Imports VB = Microsoft.VisualBasic
Imports Elnevik_Modal2D_NET
Imports Microsoft.Win32
Imports Elnevik_Analys2D_PTP


Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets which result controls are visible for modal results versus static ones: the modal group
    ''' replaces the imperfection group, and the force, deformed-shape, value and alpha_cr controls
    ''' are hidden. Only Visible changes, so hidden checkboxes keep their Checked state for when
    ''' static results come back.
    ''' </summary>
    Private Sub MAJ_panelResults(ByVal lSeisme As Boolean)


        ' Analyse sismique ?
        grp_panelResults_ModalAnalysis.Visible = lSeisme
        grp_panelResults_Imperfection.Visible = Not lSeisme

        ' Efforts normaux
        ' Efforts tranchants
        ' Efforts moments fléchissants


        chk_panelResults_M.Visible = Not lSeisme
        chk_panelResults_N.Visible = Not lSeisme
        chk_panelResults_V.Visible = Not lSeisme

        ' Déformée
        chk_panelResults_u.Visible = Not lSeisme


        ' Valeurs
        grp_panelResults_Values.Visible = Not lSeisme

        ' Facteur de charge critique (uniquement cas statique)
        rtxt_panelResults_alphacr.Visible = Not lSeisme


    End Sub

    ''' <summary>
    ''' Rebuilds the case list for the chosen result type and selects its first entry, which starts
    ''' the chain of case, analysis and imperfection handlers. Nothing happens while no frame is
    ''' current (iPortiqueEnCours is -1).
    ''' </summary>
    Private Sub cmb_TypeResult_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelResults_Type.SelectedIndexChanged

        ' Gestion des cas ou des combi


        If iPortiqueEnCours <= -1 Then Exit Sub

        Update_mnu_Results_Type()

        ' Analyse sismique 
        Dim l_Sismique As Boolean

        ' The combo position is translated through IndexTypeResultats, so the order of the type
        ' combo items need not match the enum values.
        Dim iType As Enu_TypeResultats = MyBatiment.Portiques(iPortiqueEnCours).IndexTypeResultats(cmb_panelResults_Type.SelectedIndex)

        l_Sismique = (iType = Enu_TypeResultats.AnalyseModale)



        ' Visibility is switched before the lists are refilled, so the selection events raised
        ' below act on the right set of controls.
        MAJ_panelResults(l_Sismique)

        Dim iCas As Integer
        Dim iCombi As Integer
        Dim iPeriode As Integer

        ' Elementary cases: an active non-seismic case gives one entry, while an active seismic
        ' case gives one entry per active ELU combination that has a seismic type, each tagged
        ' with that combination's number padded to three digits (iName 7 becomes 007).
        If iType = Enu_TypeResultats.CasElementaire Then

            grp_panelResults_Case.Text = Mots(16)
            mnu_Results_Case.Text = Mots(16)

            ' The combo and the menu list are cleared and filled with identical items in the same
            ' order, so one index means the same entry in both; the sync handlers depend on this.
            cmb_panelResults_Case.Items.Clear()
            mnu_Results_Case_Case.Items.Clear()

            Dim iNbSeisme As Integer = 0

            With MyBatiment.Portiques(iPortiqueEnCours)

                For iHyp As Integer = 0 To .CasCharges.Count - 1
                    If .CasCharges(iHyp).lActive Then
                        If .CasCharges(iHyp).Type = Enu_TypeCasCharges.Seisme Then
                            For iCombi = 0 To .CombinaisonsELU.Count - 1
                                If .CombinaisonsELU(iCombi).lActive Then
                                    If .CombinaisonsELU(iCombi).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                                        iNbSeisme = iNbSeisme + 1
                                        cmb_panelResults_Case.Items.Add(.CasCharges(iHyp).Notation & "(" & Mots(19) & Format(.CombinaisonsELU(iCombi).iName, "000") & ")")
                                        mnu_Results_Case_Case.Items.Add(.CasCharges(iHyp).Notation & "(" & Mots(19) & Format(.CombinaisonsELU(iCombi).iName, "000") & ")")
                                    End If
                                End If
                            Next
                        Else
                            cmb_panelResults_Case.Items.Add(.CasCharges(iHyp).Notation)
                            mnu_Results_Case_Case.Items.Add(.CasCharges(iHyp).Notation)
                        End If

                    End If
                Next

            End With

            ' Index 0 is selected only when the list has at least one item.
            If cmb_panelResults_Case.Items.Count > 0 Then
                ' Setting the index raises cmb_panelResults_Case_SelectedIndexChanged, which fills
                ' the rest of the panel for this first entry.
                cmb_panelResults_Case.SelectedIndex = 0
            End If

        Else

            ' Combination results: every active combination of the chosen kind is listed as its
            ' prefix word plus the combination number on three digits.
            grp_panelResults_Case.Text = Mots(17)
            mnu_Results_Case.Text = Mots(17)

            Dim lOK As Boolean = False

            cmb_panelResults_Case.Items.Clear()
            mnu_Results_Case_Case.Items.Clear()

            If iType = Enu_TypeResultats.ELU Then

                ' Cas des combinaisons ELU
                For iCombi = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1
                    If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iCombi).lActive Then

                        cmb_panelResults_Case.Items.Add(Mots(19) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iCombi).iName, "000"))

                        mnu_Results_Case_Case.Items.Add(Mots(19) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iCombi).iName, "000"))

                        lOK = True
                    End If
                Next

            ElseIf iType = Enu_TypeResultats.ELS Then

                ' Cas des combinaisons ELS

                For iCombi = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1
                    ' ELS combinations take the Mots(20) prefix, where ELU ones take Mots(19).
                    If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(iCombi).lActive Then

                        cmb_panelResults_Case.Items.Add(Mots(20) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(iCombi).iName, "000"))
                        mnu_Results_Case_Case.Items.Add(Mots(20) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(iCombi).iName, "000"))

                        lOK = True
                    End If
                Next

            Else

                ' Cas de l'analyse modale

                For iPeriode = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1
                    ' Modal results: one entry per active ELU combination with a seismic type. The
                    ' loop variable walks combinations, not periods.
                    If MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iPeriode).lActive AndAlso MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iPeriode).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then

                        cmb_panelResults_Case.Items.Add(Mots(19) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iPeriode).iName, "000"))
                        mnu_Results_Case_Case.Items.Add(Mots(19) & Format(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iPeriode).iName, "000"))

                        lOK = True
                    End If

                Next

            End If

            ' lOK prevents selecting index 0 in an empty list; with no entries the combo stays at
            ' -1 and the downstream handlers are not triggered.
            If lOK Then
                cmb_panelResults_Case.SelectedIndex = 0
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the menu selection to the panel combo. The inequality test stops the two handlers
    ''' from setting each other back and forth.
    ''' </summary>
    Private Sub mnu_Results_Case_Case_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_Case_Case.SelectedIndexChanged

        If cmb_panelResults_Case.SelectedIndex <> mnu_Results_Case_Case.SelectedIndex Then
            cmb_panelResults_Case.SelectedIndex = mnu_Results_Case_Case.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Exits when the selection is cleared, for example by Items.Clear in the type handler, so
    ''' lookups never receive position 0.
    ''' </summary>
    Private Sub cmb_panelResults_Case_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelResults_Case.SelectedIndexChanged

        If cmb_panelResults_Case.SelectedIndex <= -1 Then Exit Sub


        Dim iCombi As Integer

        Dim iType As Enu_TypeResultats

        ' Mirrors the selection into the menu list, whose handler then finds both indexes equal
        ' and does nothing.
        If mnu_Results_Case_Case.SelectedIndex <> cmb_panelResults_Case.SelectedIndex Then mnu_Results_Case_Case.SelectedIndex = cmb_panelResults_Case.SelectedIndex

        ' Going through -1 before 0 makes the analysis combo raise SelectedIndexChanged even when
        ' it was already at 0, so its imperfection or mode list is rebuilt for the new case.
        cmb_panelResults_Analysis.SelectedIndex = -1
        cmb_panelResults_Analysis.SelectedIndex = 0

        With MyBatiment.Portiques(iPortiqueEnCours)

            iType = .IndexTypeResultats(cmb_panelResults_Type.SelectedIndex)

            ' Passes the 1-based position within the filtered list; IndexCasChargesOUCombinaisons
            ' turns it into the index of that case or combination in the frame's own collection.
            iCombi = .IndexCasChargesOUCombinaisons(iType, cmb_panelResults_Case.SelectedIndex + 1)

            If iType <> Enu_TypeResultats.AnalyseModale Then


                ' The rich text is rebuilt run by run: each SelectionFont or SelectionCharOffset
                ' set before SelectedText applies to the text inserted next, giving a symbol, a
                ' lowered subscript, then normal text.
                rtxt_panelResults_alphacr.Text = String.Empty

                ' A non-seismic ELU combination shows alpha_cr, written as "> 100" above 100 and
                ' otherwise with two decimals (8.456 gives " = 8.46"). A seismic one shows theta
                ' as the reciprocal with three decimals (AlphaCr 12.5 gives " = 0.080").
                If iType = Enu_TypeResultats.ELU Then
                    If .CombinaisonsELU(iCombi).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                        rtxt_panelResults_alphacr.SelectionFont = MyFontSymbol
                        rtxt_panelResults_alphacr.SelectedText = "a"
                        rtxt_panelResults_alphacr.SelectionFont = MyFontSubscript
                        rtxt_panelResults_alphacr.SelectionCharOffset = -3
                        rtxt_panelResults_alphacr.SelectedText = "cr"
                        rtxt_panelResults_alphacr.SelectionFont = MyFontNormal
                        rtxt_panelResults_alphacr.SelectionCharOffset = 0

                        If .CombinaisonsELU(iCombi).AlphaCr > 100 Then
                            rtxt_panelResults_alphacr.SelectedText = " > 100"
                        Else
                            rtxt_panelResults_alphacr.SelectedText = " = " & Format(.CombinaisonsELU(iCombi).AlphaCr, "0.00")
                        End If

                    Else
                        rtxt_panelResults_alphacr.SelectionFont = MyFontSymbol
                        rtxt_panelResults_alphacr.SelectedText = "q"
                        rtxt_panelResults_alphacr.SelectionFont = MyFontNormal
                        rtxt_panelResults_alphacr.SelectedText = " = " & Format(1 / .CombinaisonsELU(iCombi).AlphaCr, "0.000")
                    End If

                    cmb_panelResults_Imperfection.Enabled = (.CombinaisonsELU(iCombi).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME)

                ElseIf iType = Enu_TypeResultats.CasElementaire Then

                    cmb_panelResults_Imperfection.Enabled = .CasCharges(iCombi).Type <> Enu_TypeCasCharges.Seisme

                End If

                ' Only an ELU combination analysed to second order offers a choice of analysis;
                ' otherwise the combo and menu stay locked on entry 0, selected above.
                cmb_panelResults_Analysis.Enabled = (iType = Enu_TypeResultats.ELU AndAlso .CombinaisonsELU(iCombi).TypeAnalyse = Enu_TypeAnalyses.SecondOrder)
                mnu_Results_Analysis_Analysis.Enabled = (iType = Enu_TypeResultats.ELU AndAlso .CombinaisonsELU(iCombi).TypeAnalyse = Enu_TypeAnalyses.SecondOrder)


                ' Going through -1 before 0 again re-raises the imperfection handler, so the menu
                ' twin and the drawing follow the freshly built list.
                cmb_panelResults_Imperfection.SelectedIndex = -1
                cmb_panelResults_Imperfection.SelectedIndex = 0


            End If

        End With

        img_Main.Invalidate()

    End Sub

    Private Sub mnu_Results_Analysis_Analysis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_Analysis_Analysis.SelectedIndexChanged

        If cmb_panelResults_Analysis.SelectedIndex <> mnu_Results_Analysis_Analysis.SelectedIndex Then cmb_panelResults_Analysis.SelectedIndex = mnu_Results_Analysis_Analysis.SelectedIndex

    End Sub

    ''' <summary>
    ''' Refills the imperfection list, or the mode list for modal results, to match the selected
    ''' type, case and analysis, then repaints.
    ''' </summary>
    Private Sub cmb_panelResults_Analysis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelResults_Analysis.SelectedIndexChanged

        If cmb_panelResults_Analysis.SelectedIndex <= -1 Then Exit Sub

        If mnu_Results_Analysis_Analysis.SelectedIndex <> cmb_panelResults_Analysis.SelectedIndex Then


            ' The other control is updated according to which one raised the event. Name and
            ' SelectedIndex are read late-bound through Object.
            Dim objCtl As Object = sender
            Select Case objCtl.Name
                Case cmb_panelResults_Analysis.Name
                    mnu_Results_Analysis_Analysis.SelectedIndex = objCtl.SelectedIndex

                Case mnu_Results_Analysis_Analysis.Name
                    cmb_panelResults_Analysis.SelectedIndex = objCtl.SelectedIndex
            End Select

        End If

        Dim iType As Enu_TypeResultats = MyBatiment.Portiques(iPortiqueEnCours).IndexTypeResultats(cmb_panelResults_Type.SelectedIndex)

        ' The combo index is cast directly to Enu_TypeAnalyses, so the item order must follow the
        ' enum values.
        Dim iAnalysis As Enu_TypeAnalyses = cmb_panelResults_Analysis.SelectedIndex

        Dim iCombi As Integer
        Dim i As Integer

        cmb_panelResults_Imperfection.Items.Clear()

        cmb_panelResults_Mode.Items.Clear()

        Select Case iType
            Case Enu_TypeResultats.CasElementaire
                ' Elementary cases always offer the entry without imperfection; the +Phi and -Phi
                ' entries (ChrW(934) is the capital Greek phi) are added only when the frame's
                ' first-order analysis includes phi.
                cmb_panelResults_Imperfection.Items.Add(Mots(27))
                If MyBatiment.Portiques(iPortiqueEnCours).l1erOrdre_AvecPhi Then
                    cmb_panelResults_Imperfection.Items.Add(Mots(28) & " +" & ChrW(934))
                    cmb_panelResults_Imperfection.Items.Add(Mots(28) & " -" & ChrW(934))
                End If

            Case Enu_TypeResultats.ELU

                iCombi = MyBatiment.Portiques(iPortiqueEnCours).IndexCasChargesOUCombinaisons(iType, cmb_panelResults_Case.SelectedIndex + 1)


                ' ELU: first order, or second order without imperfection, offers the plain entry.
                ' Signed entries come from the frame flag at first order, or from the combination
                ' flag at second order. So a second-order combination with imperfection lists only
                ' +Phi at index 0 and -Phi at index 1.
                If iAnalysis = Enu_TypeAnalyses.FirstOrder OrElse _
                        (iAnalysis = Enu_TypeAnalyses.SecondOrder AndAlso Not MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iCombi).lImperfection) Then
                    cmb_panelResults_Imperfection.Items.Add(Mots(27))
                End If

                If (iAnalysis = Enu_TypeAnalyses.FirstOrder AndAlso MyBatiment.Portiques(iPortiqueEnCours).l1erOrdre_AvecPhi) OrElse _
                    (iAnalysis = Enu_TypeAnalyses.SecondOrder AndAlso MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(iCombi).lImperfection) Then
                    cmb_panelResults_Imperfection.Items.Add(Mots(28) & " +" & ChrW(934))
                    cmb_panelResults_Imperfection.Items.Add(Mots(28) & " -" & ChrW(934))
                End If

            Case Enu_TypeResultats.ELS
                cmb_panelResults_Imperfection.Items.Add(Mots(27))

            Case Enu_TypeResultats.AnalyseModale
                ' One mode entry per eigenvalue found (NBVALP), numbered from 1. Selecting entry 0
                ' raises the mode handler, which writes the period.
                For i = 1 To MyBatiment.Portiques(iPortiqueEnCours).ResultatsModal.RESOLUTION.NBVALP
                    cmb_panelResults_Mode.Items.Add(Mots(64) & " " & i)
                Next
                cmb_panelResults_Mode.SelectedIndex = 0

        End Select

        ' For static results the first entry is selected, and the combo is enabled only when there
        ' is more than one entry to choose from.
        If iType <> Enu_TypeResultats.AnalyseModale Then
            cmb_panelResults_Imperfection.SelectedIndex = 0

            cmb_panelResults_Imperfection.Enabled = (cmb_panelResults_Imperfection.Items.Count > 1)
        End If

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Serves both the panel combo and the menu list, copies the index from whichever raised the
    ''' event to the other, then repaints. Nothing happens while the menu list is empty.
    ''' </summary>
    Private Sub cmb_panelResults_Imperfection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelResults_Imperfection.SelectedIndexChanged, mnu_Results_Imperfection_Imperfection.SelectedIndexChanged

        If mnu_Results_Imperfection_Imperfection.Items.Count <= 0 Then Exit Sub

        If mnu_Results_Imperfection_Imperfection.SelectedIndex <> cmb_panelResults_Imperfection.SelectedIndex Then

            ' Test ajouté (11/09/2008)
            Dim objCtl As Object = sender
            Select Case objCtl.Name
                Case cmb_panelResults_Imperfection.Name
                    mnu_Results_Imperfection_Imperfection.SelectedIndex = objCtl.SelectedIndex

                Case mnu_Results_Imperfection_Imperfection.Name
                    cmb_panelResults_Imperfection.SelectedIndex = objCtl.SelectedIndex
            End Select

        End If

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Writes "T" with the mode number as a lowered subscript, then the period in seconds with
    ''' three decimals. Period is indexed by the 1-based case position and the 1-based mode, so the
    ''' second case and third mode read Period(2, 3).
    ''' </summary>
    Private Sub cmb_panelResults_Mode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelResults_Mode.SelectedIndexChanged

        If cmb_panelResults_Mode.SelectedIndex <= -1 Then Exit Sub

        ' This font is local and is disposed at the end of the handler, after the last run that
        ' uses it has been written.
        Dim MyFont As New Font("Arial", 9)

        rtxt_panelResults_Period.Text = String.Empty
        rtxt_panelResults_Period.SelectedText = "T"
        rtxt_panelResults_Period.SelectionFont = MyFontSubscript
        rtxt_panelResults_Period.SelectionCharOffset = -3
        rtxt_panelResults_Period.SelectedText = cmb_panelResults_Mode.SelectedIndex + 1
        rtxt_panelResults_Period.SelectionFont = MyFont
        rtxt_panelResults_Period.SelectionCharOffset = 0
        Dim i_Cas As Integer = cmb_panelResults_Case.SelectedIndex + 1
        Dim i_Mode As Integer = cmb_panelResults_Mode.SelectedIndex + 1
        rtxt_panelResults_Period.SelectedText = " = " & Format(MyBatiment.Portiques(iPortiqueEnCours).ResultatsModal.Period(i_Cas, i_Mode), "0.000") & " s"

        img_Main.Invalidate()

        MyFont.Dispose()

    End Sub

    ''' <summary>
    ''' Only asks for a repaint, so the drawing code can read the current direction selection.
    ''' </summary>
    Private Sub cmb_panelResults_Direction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Starts a drag on the results panel's title area by storing the press point in that control's
    ''' own coordinates. lMouseDown and MousePos are shared with the criteria and progress panels.
    ''' </summary>
    Private Sub split_panelResults_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelResults.MouseDown, lbl_panelResults.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            lMouseDown = True
            MousePos.X = e.X
            MousePos.Y = e.Y
        End If

    End Sub

    Private Sub split_panelResults_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelResults.MouseUp, lbl_panelResults.MouseUp
        lMouseDown = False
    End Sub

    ''' <summary>
    ''' The offset is the pointer position minus the press point. Because the title control moves
    ''' with the panel, the press point stays the grab point and each step is relative.
    ''' </summary>
    Private Sub split_panelResults_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelResults.MouseMove, lbl_panelResults.MouseMove

        If Not lMouseDown Then Exit Sub

        Dim newX As Single = e.X - MousePos.X
        Dim NewY As Single = e.Y - MousePos.Y

        ' Each axis moves only if the panel stays inside split_Niveau4.Panel1. From Left 10, an
        ' offset of -15 would give -5 and is refused, while the vertical move can still happen.
        If panel_Results.Left + newX >= 0 AndAlso panel_Results.Left + newX + panel_Results.Width <= split_Niveau4.Panel1.Width Then
            With panel_Results
                .Left = .Left + newX
            End With
        End If

        If panel_Results.Top + NewY >= 0 AndAlso panel_Results.Top + NewY + panel_Results.Height <= split_Niveau4.Panel1.Height Then
            With panel_Results
                .Top = .Top + NewY
            End With
        End If


    End Sub

    ''' <summary>
    ''' The menu item toggles itself and copies its state to the checkbox. The checkbox handler
    ''' writes the same value back and repaints, and the cycle stops because that second assignment
    ''' does not change anything.
    ''' </summary>
    Private Sub btn_Deformee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_DeformedShape.Click

        mnu_Results_DeformedShape.Checked = Not mnu_Results_DeformedShape.Checked
        chk_panelResults_u.Checked = mnu_Results_DeformedShape.Checked

    End Sub

    Private Sub mnu_Results_N_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_N.Click

        mnu_Results_N.Checked = Not mnu_Results_N.Checked
        chk_panelResults_N.Checked = mnu_Results_N.Checked

    End Sub

    Private Sub mnu_Results_V_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_V.Click

        mnu_Results_V.Checked = Not mnu_Results_V.Checked
        chk_panelResults_V.Checked = mnu_Results_V.Checked

    End Sub

    Private Sub mnu_Results_M_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_M.Click

        mnu_Results_M.Checked = Not mnu_Results_M.Checked
        chk_panelResults_M.Checked = mnu_Results_M.Checked

    End Sub

    Private Sub mnu_Results_ShowValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Results_ShowValues.Click

        mnu_Results_ShowValues.Checked = Not mnu_Results_ShowValues.Checked
        chk_panelResults_ShowValues.Checked = mnu_Results_ShowValues.Checked

    End Sub

    ''' <summary>
    ''' Checkbox side of the N pairing; the V, M, deformed-shape and values checkboxes below follow
    ''' the same pattern.
    ''' </summary>
    Private Sub chk_panelResults_N_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_panelResults_N.CheckedChanged
        mnu_Results_N.Checked = chk_panelResults_N.Checked
        img_Main.Invalidate()
    End Sub

    Private Sub chk_panelResults_V_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_panelResults_V.CheckedChanged
        mnu_Results_V.Checked = chk_panelResults_V.Checked
        img_Main.Invalidate()
    End Sub

    Private Sub chk_panelResults_M_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_panelResults_M.CheckedChanged
        mnu_Results_M.Checked = chk_panelResults_M.Checked
        img_Main.Invalidate()
    End Sub

    Private Sub chk_panelResults_u_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_panelResults_u.CheckedChanged
        mnu_Results_DeformedShape.Checked = chk_panelResults_u.Checked
        img_Main.Invalidate()
    End Sub

    Private Sub chk_panelResults_ShowValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_panelResults_ShowValues.CheckedChanged
        mnu_Results_ShowValues.Checked = chk_panelResults_ShowValues.Checked
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' Closes the results panel through UpdateChecked_Results, then repaints so the result drawing
    ''' reflects the change.
    ''' </summary>
    Private Sub panelResults_btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelResults_btn_Close.Click
        UpdateChecked_Results(False)
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' All sub-items of the results display menu are shown or hidden together with the parent's
    ''' checked state, then the drawing is refreshed.
    ''' </summary>
    Private Sub mnu_View_Display_Results_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_View_Display_Results.CheckedChanged

        For i As Integer = 0 To CInt(mnu_View_Display_Results.DropDownItems.Count - 1)
            mnu_View_Display_Results.DropDownItems(i).Visible = mnu_View_Display_Results.Checked
        Next

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Puts the focus on the type combo each time the panel appears.
    ''' </summary>
    Private Sub panel_Results_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panel_Results.VisibleChanged
        If panel_Results.Visible Then
            cmb_panelResults_Type.Select()
        End If
    End Sub


#Region "Critères"

    ''' <summary>
    ''' Rebuilds the combination-kind list after a change of language and restores the previous
    ''' selections, falling back to 0 when a saved index no longer exists. Position 0 means ELU only
    ''' when ELU combinations exist; otherwise it means ELS. That is why other handlers test both
    ''' the index and nbCombinaisonsELU.
    ''' </summary>
    Private Sub GestionLangue_Criteria()

        If iPortiqueEnCours <= -1 Then Exit Sub

        Dim iCombi As Integer = cmb_panelCriteria_Combination.SelectedIndex
        If iCombi < 0 Then iCombi = 0
        Dim iCritere As Integer = cmb_panelCriteria_Gamma.SelectedIndex
        If iCritere < 0 Then iCritere = 0

        cmb_panelCriteria_Combination.Items.Clear()
        If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU() > 0 Then cmb_panelCriteria_Combination.Items.Add(Mots(19))
        If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS() > 0 Then cmb_panelCriteria_Combination.Items.Add(Mots(20))
        ' If the saved index was 1 (ELS) but only one kind is now listed, the count is 1 and the
        ' selection returns to 0.
        If iCombi > cmb_panelCriteria_Combination.Items.Count - 1 Then iCombi = 0
        cmb_panelCriteria_Combination.SelectedIndex = iCombi

        ' Setting the combination index above may already have refilled the criterion list through
        ' its handler, so the saved criterion is checked against the current list before it is
        ' restored.
        If iCritere > cmb_panelCriteria_Gamma.Items.Count - 1 Then iCritere = 0
        cmb_panelCriteria_Gamma.SelectedIndex = iCritere

    End Sub

#End Region


    Private Sub panelCriteria_btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelCriteria_btn_Close.Click

        UpdateChecked_Criteria(False)

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Shows the explanation of the chosen criterion. ELU positions 1 to 14 read Mots(30) to
    ''' Mots(43) and position 15 reads Mots(47); ELS positions 1 and 2 read Mots(44) and Mots(45).
    ''' Any other position leaves the label unchanged.
    ''' </summary>
    Private Sub cmb_panelCriteria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelCriteria_Gamma.SelectedIndexChanged

        If cmb_panelCriteria_Combination.SelectedIndex = 0 AndAlso MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU() > 0 Then


            Select Case cmb_panelCriteria_Gamma.SelectedIndex + 1
                Case 1
                    lbl_panelCriteria_Criteria.Text = Mots(30)
                Case 2
                    lbl_panelCriteria_Criteria.Text = Mots(31)
                Case 3
                    lbl_panelCriteria_Criteria.Text = Mots(32)
                Case 4
                    lbl_panelCriteria_Criteria.Text = Mots(33)
                Case 5
                    lbl_panelCriteria_Criteria.Text = Mots(34)
                Case 6
                    lbl_panelCriteria_Criteria.Text = Mots(35)
                Case 7
                    lbl_panelCriteria_Criteria.Text = Mots(36)
                Case 8
                    lbl_panelCriteria_Criteria.Text = Mots(37)
                Case 9
                    lbl_panelCriteria_Criteria.Text = Mots(38)
                Case 10
                    lbl_panelCriteria_Criteria.Text = Mots(39)
                Case 11
                    lbl_panelCriteria_Criteria.Text = Mots(40)
                Case 12
                    lbl_panelCriteria_Criteria.Text = Mots(41)
                Case 13
                    lbl_panelCriteria_Criteria.Text = Mots(42)
                Case 14
                    lbl_panelCriteria_Criteria.Text = Mots(43)
                Case 15
                    lbl_panelCriteria_Criteria.Text = Mots(47)
            End Select

        Else
            Select Case cmb_panelCriteria_Gamma.SelectedIndex + 1
                Case 1
                    lbl_panelCriteria_Criteria.Text = Mots(44)
                Case 2
                    lbl_panelCriteria_Criteria.Text = Mots(45)
            End Select
        End If

        img_Main.Invalidate()

    End Sub

    ''' <summary>
    ''' Drag start for the criteria panel; it works like the results panel and shares the same flag
    ''' and press point.
    ''' </summary>
    Private Sub split_panelCriteria_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelCriteria.MouseDown, lbl_panelCriteria.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            lMouseDown = True
            MousePos.X = e.X
            MousePos.Y = e.Y
        End If

    End Sub


    Private Sub split_panelCriteria_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelCriteria.MouseUp, lbl_panelCriteria.MouseUp
        lMouseDown = False
    End Sub

    ''' <summary>
    ''' Moves the criteria panel by the pointer offset, one axis at a time, refusing any step that
    ''' would leave split_Niveau4.Panel1.
    ''' </summary>
    Private Sub split_panelCriteria_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_panelCriteria.MouseMove, lbl_panelCriteria.MouseMove

        If Not lMouseDown Then Exit Sub

        Dim newX As Single = e.X - MousePos.X
        Dim NewY As Single = e.Y - MousePos.Y

        If panel_Criteria.Left + newX >= 0 AndAlso panel_Criteria.Left + newX + panel_Criteria.Width <= split_Niveau4.Panel1.Width Then
            With panel_Criteria
                .Left = .Left + newX
            End With
        End If

        If panel_Criteria.Top + NewY >= 0 AndAlso panel_Criteria.Top + NewY + panel_Criteria.Height <= split_Niveau4.Panel1.Height Then
            With panel_Criteria
                .Top = .Top + NewY
            End With
        End If

    End Sub

    ''' <summary>
    ''' Puts the focus on the criterion combo when the panel appears.
    ''' </summary>
    Private Sub panel_Criteria_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panel_Criteria.VisibleChanged
        If panel_Criteria.Visible Then cmb_panelCriteria_Gamma.Select()
    End Sub

    ''' <summary>
    ''' Loads the ELU or ELS criterion list to match the selected combination kind, sets the group
    ''' caption, then selects entry 0, which raises the criterion handler to fill the label.
    ''' </summary>
    Private Sub cmb_panelCriteria_Combination_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_panelCriteria_Combination.SelectedIndexChanged

        If cmb_panelCriteria_Combination.SelectedIndex = 0 AndAlso MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU() > 0 Then

            grp_panelCriteria.Text = "G"
            cmb_panelCriteria_Gamma.Items.Clear()
            cmb_panelCriteria_Gamma.Items.AddRange(str_CritereELU)

        Else
            cmb_panelCriteria_Gamma.Items.Clear()
            cmb_panelCriteria_Gamma.Items.AddRange(str_CritereELS)

            grp_panelCriteria.Text = String.Empty
        End If

        cmb_panelCriteria_Gamma.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' While the progress panel is visible, the menu bar, the main split panels and the title areas
    ''' of the floating panels are disabled; they are enabled again when it hides.
    ''' </summary>
    Private Sub panel_Avancement_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panel_Avancement.VisibleChanged

        BarreMenuMain.Enabled = Not panel_Avancement.Visible

        Split_Main.Panel1.Enabled = Not panel_Avancement.Visible

        Split_Niveau1.Panel2.Enabled = Not panel_Avancement.Visible
        Split_Niveau2.Panel2.Enabled = Not panel_Avancement.Visible
        Split_Niveau3.Panel1.Enabled = Not panel_Avancement.Visible

        split_Niveau4.Panel2.Enabled = Not panel_Avancement.Visible

        split_panelCriteria.Enabled = Not panel_Avancement.Visible
        split_panelLayers.Enabled = Not panel_Avancement.Visible

        split_panelResults.Enabled = Not panel_Avancement.Visible

    End Sub

    ''' <summary>
    ''' Asks for confirmation before hiding the progress panel; any answer but Yes keeps it visible.
    ''' The default dialog instance is disposed afterwards, so the next access through My.Forms
    ''' creates a new one.
    ''' </summary>
    Private Sub panelAvancement_btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panelAvancement_btn_Close.Click

        My.Forms.Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = Mots(46)
        My.Forms.Frm_MsgBoxYesNo.Text = InfoPORTAL.Titre
        If My.Forms.Frm_MsgBoxYesNo.ShowDialog() <> Windows.Forms.DialogResult.Yes Then
            panel_Avancement.Visible = True
        Else
            panel_Avancement.Visible = False
        End If
        My.Forms.Frm_MsgBoxYesNo.Dispose()

    End Sub

    ''' <summary>
    ''' Drag start for the progress panel, recorded in the same shared fields as the other panels.
    ''' </summary>
    Private Sub split_Avancement_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_Avancement.MouseDown, lbl_panelAvancement_Text.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            lMouseDown = True
            MousePos.X = e.X
            MousePos.Y = e.Y
        End If

    End Sub

    ''' <summary>
    ''' Releasing the button ends any drag, since all the panels share the one flag.
    ''' </summary>
    Private Sub split_Avancement_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_Avancement.MouseUp, lbl_panelAvancement_Text.MouseUp
        lMouseDown = False
    End Sub


End Class
