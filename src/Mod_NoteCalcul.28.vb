' Writes one section of the calculation note: a paginated table of the member resistance ratios
' for every element of one frame. After a title and legend come three header rows. Each element
' then gets a row of six ratio cells and a row naming the load combination behind each ratio. A
' ratio equal to the element's maximum is wrapped in the \G…\g markers, a ratio above 1 gets a
' trailing asterisk, and a ratio that is not positive shows a dash. When the page line count nears
' 56, the table is closed and reopened with the same headers on a new page. Footnotes explaining
' the asterisk and dash follow the table only if those marks were used.
Imports Elnevik_Analys2D_PTP.Mod_AsgardEnumerations

Partial Module Mod_NoteCalcul

#Region "Constantes"

    ''' <summary>
    ''' Hauteur de ligne dans le tableau de résultats
    ''' </summary>

#End Region


#Region "NdC"

#Region "Annexes"

#Region "Méthode Générale"

    ''' <summary>
    ''' Emits the resistance table for frame iPortique of MyBatiment; Langue picks the language of
    ''' the element names in the first column. Page handling depends on MyNote.nbLignes advancing as
    ''' rows are added, with 56 lines per page as the limit used throughout.
    ''' </summary>
    Private Sub EditeResistanceBarre(ByVal iPortique As Integer, ByVal Langue As String)
        'Titre de NdC = Résistance des barres
        AddTitreNdC(3, str(19))

        ' Replaced per element by that element's largest criterion ratio; every cell of the row is
        ' compared with it to decide highlighting.
        Dim gammaMax As Double = -1

        Dim Noeud As Integer
        Dim iRetour As Integer
        ' Filled by reference by Portique.DetermineElement on each pass of the loop.
        Dim LeElement As Cls_Element = Nothing

        ' annexe becomes True once any element has a maximum ratio above 1, and annexe2 once any
        ' criterion cell shows a dash; both survive across all elements and only decide which
        ' footnotes are written at the end.
        Dim annexe As Boolean = False
        Dim annexe2 As Boolean = False
        ' Holds the imperfection suffix appended to a combination name; it is assigned inside each
        ' Select Case before being used in the same column.
        Dim Imp As String = String.Empty
        Dim largeurtableau As Integer

        ' Column widths in the table's units; index 0 is a placeholder so that index n matches
        ' column n: element name (20) then six ratio columns of 12 each.
        Dim tabLarg() As Integer = {0, 20, 12, 12, 12, 12, 12, 12}
        Dim i As Integer

        largeurtableau = 0
        ' Summing from index 1 skips the placeholder: 20 + 6 × 12 = 92.
        For i = 1 To tabLarg.GetUpperBound(0)
            largeurtableau += tabLarg(i)
        Next

        If MyNote.nbLignes + 5.0F > 56 Then SautePageNdC()
        AddLegendeTableau(50, str(19) & ".", False)

        ' Centres the table on position 50: 50 − CInt(92 / 2) = 50 − 46 = 4, giving "\TABLEAU 04".
        ' CInt rounds half to even, so an odd total such as 91 would give 45.5 → 46.
        AddLigneNDC("\TABLEAU " & Format(50 - CInt(largeurtableau / 2), "00"))

        ' First of three header rows; the second argument takes the same values as in the data
        ' rows below, 7 then 5 then 13, with empty text except on the label row.
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(tabLarg(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, String.Empty)

        InitLigneTableauNdC(7, HLIGNETABLE)
        ' Column labels in the same order the data cells are filled: element, then the by, bz, LT,
        ' bMN1, bMN2 and op ratios.
        AddCellFondTableauNdC(tabLarg(1), 5, PositionTexteInCell.Centre, "\G" & Mots(9) & "\g")
        AddCellFondTableauNdC(tabLarg(2), 5, PositionTexteInCell.Centre, "\G\SG\s\-by\=\g")
        AddCellFondTableauNdC(tabLarg(3), 5, PositionTexteInCell.Centre, "\G\SG\s\-bz\=\g")
        AddCellFondTableauNdC(tabLarg(4), 5, PositionTexteInCell.Centre, "\G\SG\s\-LT\=\g")
        AddCellFondTableauNdC(tabLarg(5), 5, PositionTexteInCell.Centre, "\G\SG\s\-bMN1\=\g")
        AddCellFondTableauNdC(tabLarg(6), 5, PositionTexteInCell.Centre, "\G\SG\s\-bMN2\=\g")
        AddCellFondTableauNdC(tabLarg(7), 5, PositionTexteInCell.Centre, "\G\SG\s\-op\=\g")

        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(tabLarg(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(2), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(3), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(4), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(5), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(6), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(tabLarg(7), 13, PositionTexteInCell.Centre, String.Empty)

        ' The element count is taken with MyBatiment.lAcrotere, the same argument used in the
        ' page-break test, so both agree on which element is last.
        Dim Portique As Cls_Portique = MyBatiment.Portiques(iPortique)
        For Noeud = 0 To Portique.nbElements(MyBatiment.lAcrotere) - 1

            ' iRetour is filled here but not read afterwards in this method.
            Portique.DetermineElement(Noeud, LeElement, iRetour)
            ' Because highlighting uses IsEqual against this value, two criteria with the same
            ' maximum would both be highlighted in the row.
            gammaMax = LeElement.CriteresELU.CritereBarreMax()

            InitLigneTableauNdC(7, HLIGNETABLE)
            AddCellTableauNdC(tabLarg(1), 7, PositionTexteInCell.Centre, Portique.ListElementName(Langue)(Noeud))
            ' One element with a maximum above 1 is enough to print the (*) footnote.
            If IsGreater(gammaMax, 1.0) Then annexe = True
            'Flambement plan
            If IsGreater(LeElement.CriteresELU.FlambementEnPlan.Gammaby, 0) Then
                ' Each criterion cell follows the same four-way pattern. Example: gammaMax = 1.052
                ' coming from LT, with by = 0.800 and bz = 1.010. The LT cell becomes
                ' "\G1.052\g*", by becomes "0.800", and bz becomes "1.010*" without markers. A
                ' value of 0 or less gives "-".
                If IsEqual(LeElement.CriteresELU.FlambementEnPlan.Gammaby, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.FlambementEnPlan.Gammaby, 1.0) Then
                        AddCellTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.FlambementEnPlan.Gammaby, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.FlambementEnPlan.Gammaby, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.FlambementEnPlan.Gammaby, 1.0) Then
                        AddCellTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.FlambementEnPlan.Gammaby, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.FlambementEnPlan.Gammaby, "0.000"))
                    End If

                End If
            Else
                ' A dash marks a criterion with no positive ratio for this element and triggers
                ' the (-) footnote.
                annexe2 = True
                AddCellTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, "-")
            End If

            'Flambement hors plan bz
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, 0) Then
                ' The out-of-plane ratio is read from the ResistanceBarre entry indexed by
                ' Enu_CritereBarre.bz, not from the FlambementEnPlan object used for the previous
                ' column.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, 1.0) Then
                        AddCellTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, 1.0) Then
                        AddCellTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, "0.000"))
                    End If
                End If
            Else
                annexe2 = True
                AddCellTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, "-")
            End If

            'LT
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, 0) Then
                ' Lateral-torsional ratio, read from the ResistanceBarre entry indexed by
                ' Enu_CritereBarre.LT through its Deversement part.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, 1.0) Then
                        AddCellTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, 1.0) Then
                        AddCellTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, "0.000"))
                    End If
                End If
            Else
                annexe2 = True
                AddCellTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, "-")
            End If

            'M-N
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, 0) Then
                ' Both interaction columns read InteractionMN, each through its own
                ' ResistanceBarre entry: bMN1 gives GammabMN1 here, and bMN2 gives GammabMN2 in
                ' the next column.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, 1.0) Then
                        AddCellTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, 1.0) Then
                        AddCellTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, "0.000"))
                    End If
                End If
            Else
                annexe2 = True
                AddCellTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, "-")
            End If

            'M+N
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, 0) Then
                ' Same pattern as the bMN1 column, with the bMN2 entry and its GammabMN2 ratio.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, 1.0) Then
                        AddCellTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, 1.0) Then
                        AddCellTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, "0.000"))
                    End If
                End If
            Else
                annexe2 = True
                AddCellTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, "-")
            End If

            'Méthode générale
            If IsGreater(LeElement.CriteresELU.MethodeGenerale.Gammaop, 0) Then
                ' Global-method column; unlike the others it has a third case for a Gammaop of
                ' exactly -2.
                If IsEqual(LeElement.CriteresELU.MethodeGenerale.Gammaop, gammaMax) Then
                    If IsGreater(LeElement.CriteresELU.MethodeGenerale.Gammaop, 1.0) Then
                        AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.MethodeGenerale.Gammaop, "0.000") & "\g" & "*")
                    Else
                        AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, "\G" & Format(LeElement.CriteresELU.MethodeGenerale.Gammaop, "0.000") & "\g")
                    End If
                Else
                    If IsGreater(LeElement.CriteresELU.MethodeGenerale.Gammaop, 1.0) Then
                        AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.MethodeGenerale.Gammaop, "0.000") & "*")
                    Else
                        AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, Format(LeElement.CriteresELU.MethodeGenerale.Gammaop, "0.000"))
                    End If
                End If
            ElseIf IsEqual(LeElement.CriteresELU.MethodeGenerale.Gammaop, -2) Then
                ' A Gammaop of -2 prints the text str(71) instead of a ratio and, unlike the dash
                ' case, does not trigger the (-) footnote.
                AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, str(71))
            Else
                ' Any other non-positive Gammaop falls back to the dash and footnote like the
                ' other columns.
                annexe2 = True
                AddCellTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, "-")
            End If

            'ligne combinaison.
            InitLigneTableauNdC(7, HLIGNETABLE)
            ' Second row per element: the first cell holds str(73) in parentheses, and each
            ' criterion column names the ULS combination that produced the ratio above it.
            AddCellTableauNdC(tabLarg(1), 13, PositionTexteInCell.Centre, "(" & str(73) & ")")

            'Flambement plan
            If IsGreater(LeElement.CriteresELU.FlambementEnPlan.Gammaby, 0.0) Then
                ' Suffix for the imperfection sign used in that combination. Example: a
                ' combination with iName 7 and PlusPhi gives "(007, +ϕ)", or "(\G007, +ϕ\g)" when
                ' this ratio is the element maximum.
                Select Case LeElement.CriteresELU.FlambementEnPlan.TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select

                If IsEqual(LeElement.CriteresELU.FlambementEnPlan.Gammaby, gammaMax) Then
                    ' iComb indexes Portique.CombinaisonsELU; the printed number is that
                    ' combination's iName padded to three digits by "000", not the index itself.
                    AddCellTableauNdC(tabLarg(2), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.FlambementEnPlan.iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(2), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.FlambementEnPlan.iComb).iName, "000") & Imp & ")")
                End If
            Else
                ' An empty cell keeps seven cells in the row even when the ratio above showed a
                ' dash.
                AddCellTableauNdC(tabLarg(2), 13, PositionTexteInCell.Centre, String.Empty)
            End If

            'Flambement hors plan bz
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, 0) Then
                ' For the ResistanceBarre criteria, the imperfection type and combination index
                ' come from the ResistanceBarre entry itself, while the ratio comes from its
                ' nested part.
                Select Case LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select

                ' Highlighting of the combination name uses the same equality test as the ratio
                ' cell above, so the two rows stay consistent.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, gammaMax) Then
                    AddCellTableauNdC(tabLarg(3), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(3), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).iComb).iName, "000") & Imp & ")")
                End If
            Else
                AddCellTableauNdC(tabLarg(3), 13, PositionTexteInCell.Centre, String.Empty)
            End If

            'LT
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, 0) Then
                Select Case LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select

                ' LT combination, taken from the LT ResistanceBarre entry.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, gammaMax) Then
                    AddCellTableauNdC(tabLarg(4), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(4), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).iComb).iName, "000") & Imp & ")")
                End If
            Else
                AddCellTableauNdC(tabLarg(4), 13, PositionTexteInCell.Centre, String.Empty)
            End If

            'M-N
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, 0) Then
                Select Case LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select

                ' bMN1 combination, taken from the bMN1 ResistanceBarre entry.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, gammaMax) Then
                    AddCellTableauNdC(tabLarg(5), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(5), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).iComb).iName, "000") & Imp & ")")
                End If
            Else
                AddCellTableauNdC(tabLarg(5), 13, PositionTexteInCell.Centre, String.Empty)
            End If

            'M+N
            If IsGreater(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, 0) Then
                Select Case LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select

                ' bMN2 combination, taken from the bMN2 ResistanceBarre entry.
                If IsEqual(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, gammaMax) Then
                    AddCellTableauNdC(tabLarg(6), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(6), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).iComb).iName, "000") & Imp & ")")
                End If
            Else
                AddCellTableauNdC(tabLarg(6), 13, PositionTexteInCell.Centre, String.Empty)
            End If

            'Méthode générale
            If IsGreater(LeElement.CriteresELU.MethodeGenerale.Gammaop, 0) Then
                Select Case LeElement.CriteresELU.MethodeGenerale.TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        Imp = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        Imp = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        Imp = ", -ϕ"
                End Select
                ' Global-method combination; a Gammaop of -2 fails the positive test above and
                ' leaves this cell empty.
                If IsEqual(LeElement.CriteresELU.MethodeGenerale.Gammaop, gammaMax) Then
                    AddCellTableauNdC(tabLarg(7), 13, PositionTexteInCell.Centre, "(\G" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.MethodeGenerale.iComb).iName, "000") & Imp & "\g)")
                Else
                    AddCellTableauNdC(tabLarg(7), 13, PositionTexteInCell.Centre, "(" & Format(Portique.CombinaisonsELU(LeElement.CriteresELU.MethodeGenerale.iComb).iName, "000") & Imp & ")")
                End If
            Else
                ' Empty cell for a non-positive Gammaop, including the -2 case.
                AddCellTableauNdC(tabLarg(7), 13, PositionTexteInCell.Centre, String.Empty)

            End If

            ' Reserves 2 lines for the next element's two rows. The test is skipped after the last
            ' element, so a finished table never ends with a repeated header on a fresh page.
            If MyNote.nbLignes + 2.0F > 56 AndAlso Noeud < Portique.nbElements(MyBatiment.lAcrotere) - 1 Then
                FinTableauNdC()
                SautePageNdC()
                ' After the page break, the same 5-line check as at the start keeps the legend and
                ' headers together.
                If MyNote.nbLignes + 5.0F > 56 Then SautePageNdC()

                ' Same legend as the first page, with the last argument True instead of False.
                AddLegendeTableau(50, str(19) & ".", True)
                AddLigneNDC("\TABLEAU " & Format(50 - CInt(largeurtableau / 2), "00"))

                ' Repeats the three header rows exactly; any change to the headers above must be
                ' mirrored here, or continued pages will no longer match.
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(tabLarg(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(7), 7, PositionTexteInCell.Centre, String.Empty)

                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(tabLarg(1), 5, PositionTexteInCell.Centre, "\G" & Mots(9) & "\g")
                AddCellFondTableauNdC(tabLarg(2), 5, PositionTexteInCell.Centre, "\G\SG\s\-by\=\g")
                AddCellFondTableauNdC(tabLarg(3), 5, PositionTexteInCell.Centre, "\G\SG\s\-bz\=\g")
                AddCellFondTableauNdC(tabLarg(4), 5, PositionTexteInCell.Centre, "\G\SG\s\-LT\=\g")
                AddCellFondTableauNdC(tabLarg(5), 5, PositionTexteInCell.Centre, "\G\SG\s\-bMN1\=\g")
                AddCellFondTableauNdC(tabLarg(6), 5, PositionTexteInCell.Centre, "\G\SG\s\-bMN2\=\g")
                AddCellFondTableauNdC(tabLarg(7), 5, PositionTexteInCell.Centre, "\G\SG\s\-op\=\g")

                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(tabLarg(1), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(2), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(3), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(4), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(5), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(6), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(tabLarg(7), 13, PositionTexteInCell.Centre, String.Empty)
            End If

        Next

        ' Closes the table after the final element, whether or not a page break occurred inside
        ' the loop.
        FinTableauNdC()

        'Notes
        If annexe OrElse annexe2 Then
            ' Notes heading, written only when at least one footnote follows.
            AddLigneNDC("\TW2\I" & Mots(5) & "\i :")

            If annexe Then
                ' Explains the asterisk on ratios above 1.
                AddLigneNDC("\TW3(*) " & str(13))
            End If

            If annexe2 Then
                ' Explains the dash shown for criteria without a positive ratio.
                AddLigneNDC("\TW3(-) " & str(15))
            End If
        End If

        ' Clears only this local reference; the frame stays in MyBatiment.Portiques.
        Portique = Nothing

    End Sub

#End Region

#End Region

#End Region

End Module
