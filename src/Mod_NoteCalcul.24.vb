' Writes, into the note held by MyNote, a table of section-resistance ratios for every element of
' one portique. Each element yields two table rows. The first row shows the ratio for each of
' eight criteria: N, V, M, MN, MV, MNV, Vb and MNVb. The second row shows the ELU combination and
' imperfection sign behind each ratio. The element's largest ratio (CritereSectionMax) is wrapped
' in \G...\g, ratios above 1 get a star and ratios not above 0 print as a dash. Two flags gathered
' while writing choose the footnotes after the table, and a line-count check restarts the table
' with its headers on a new page when it would run past 56 lines.
Option Strict Off
Option Explicit On

Partial Module Mod_NoteCalcul

#Region "EditeResistanceSection"

    ''' <summary>
    ''' Takes the index of a portique in MyBatiment.Portiques and a language key used to pick the
    ''' element names. The output order is fixed: title, legend, \TABLEAU marker, three header rows,
    ''' two rows per element, FinTableauNdC, then footnotes. Each row opens with
    ''' InitLigneTableauNdC(9, ...) followed by nine cell calls in the same column order as nbLig.
    ''' </summary>
    Private Sub EditeResistanceSection(ByVal iPortique As Integer, ByVal Langue As String)

        'En-tete colonne
        AddTitreNdC(3, str(1)) 'Verification en fonction de la capacité portante résiduelle (ELU) et de la stabilité (ELU)

        ' Largest ratio of the current element, reloaded from CritereSectionMax on every pass.
        ' Each criterion cell compares its own ratio with it to decide on the \G...\g wrapping.
        ' The -1 set before the loop is overwritten before it is ever compared.
        Dim valmax As Double
        Dim istat As Integer

        ' Set when any of the eight ratios of any element is not above zero. It adds the (-)
        ' footnote and the shared notes heading, and nothing clears it, so one dash anywhere in
        ' the table is enough.
        Dim calERR As Boolean
        Dim Element As Cls_Element
        ' Suffix appended to a combination number in the second row. It is shared by all criteria
        ' and elements, so a TypeImperfection value outside the three handled cases keeps whatever
        ' suffix the previous criterion left.
        Dim sImperfection As String
        Dim i As Integer
        ' Zero-based index of the element being written. It also picks the element's name from
        ' ListElementName and tells whether more elements follow before a page break.
        Dim Contrev As Integer

        'Elements, puis coefficients de Ruine
        Dim nbLig() As Integer = {0, 20, 9, 9, 9, 9, 9, 9, 9, 9}
        Dim tot As Integer = 0
        ' Sums entries 1 to 9 only, skipping index 0: 20 + 8 × 9 = 92.
        For i = 1 To nbLig.GetUpperBound(0)
            tot += nbLig(i)
        Next i

        ' Breaks the page first when the current line count plus 5 exceeds 56. For example, at 52
        ' lines the sum 57 triggers the break, while at 51 lines the sum 56 does not.
        If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
        End If

        ' The legend joins str(1) and str(14). Its 50 matches the 50 used in the \TABLEAU offset,
        ' and its False differs from the True passed when the legend is repeated after a page
        ' break.
        AddLegendeTableau(50, str(1) & " - " & str(14) & ".", False)
        ' The number after \TABLEAU is 50 minus half the summed sizes, on two digits. With tot =
        ' 92, CInt(46.0) = 46 and the marker reads "\TABLEAU 04". CInt rounds a .5 to the even
        ' integer, so an odd total such as 93 would also give 46.
        AddLigneNDC("\TABLEAU " & Format(50 - CInt(tot / 2), "00"))

        'Titre des colonnes du tableau
        '-----------------------------
        'Titre colonnes 1 et 2
        InitLigneTableauNdC(9, HLIGNETABLE)
        ' First header row: nine empty background cells, one per column, all with 7 as second
        ' argument, the value the first data row of each element also uses.
        AddCellFondTableauNdC(nbLig(1), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, "")

        'Titre colonnes 3, 4 et 5
        InitLigneTableauNdC(9, HLIGNETABLE)
        ' Second header row holds the labels: Mots(9) over the element column, then one label per
        ' criterion. The labels' order must match the order in which each data row writes its
        ' criteria, since nothing else ties a value to its header.
        AddCellFondTableauNdC(nbLig(1), 5, PositionTexteInCell.Centre, "\G" & Mots(9) & "\g")
        AddCellFondTableauNdC(nbLig(2), 5, PositionTexteInCell.Centre, "\G\SG\s\-N\=\g")
        AddCellFondTableauNdC(nbLig(3), 5, PositionTexteInCell.Centre, "\G\SG\s\-V\=\g")
        AddCellFondTableauNdC(nbLig(4), 5, PositionTexteInCell.Centre, "\G\SG\s\-M\=\g")
        AddCellFondTableauNdC(nbLig(5), 5, PositionTexteInCell.Centre, "\G\SG\s\-MN\=\g")
        AddCellFondTableauNdC(nbLig(6), 5, PositionTexteInCell.Centre, "\G\SG\s\-MV\=\g")
        AddCellFondTableauNdC(nbLig(7), 5, PositionTexteInCell.Centre, "\G\SG\s\-MNV\=\g")
        AddCellFondTableauNdC(nbLig(8), 5, PositionTexteInCell.Centre, "\G\SG\s\-Vb\=\g")
        AddCellFondTableauNdC(nbLig(9), 5, PositionTexteInCell.Centre, "\G\SG\s\-MNVb\=\g")

        'Titre colonne 4
        InitLigneTableauNdC(9, HLIGNETABLE)
        ' Third header row: nine empty background cells with 13 as second argument, the same value
        ' used by the second data row of each element.
        AddCellFondTableauNdC(nbLig(1), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(2), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(3), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(4), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(5), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(6), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(7), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(8), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(nbLig(9), 13, PositionTexteInCell.Centre, "")


        ' DetermineElement fills Element on every pass. When the portique has no element, the loop
        ' body never runs, the table closes with only its headers and no footnote is written.
        Element = Nothing
        Dim CalERNDC As Boolean

        'Resistance des sections critiques
        '*********************************
        CalERNDC = False
        ' sImperfection starts empty, so a first combination whose TypeImperfection is outside the
        ' handled cases gets no suffix.
        sImperfection = String.Empty
        calERR = False
        valmax = -1

        ' The With block targets the portique being written. ListElementName, CombinaisonsELU and
        ' nbElements are all read from it, and DetermineElement is called on the same object
        ' through its full path.
        With MyBatiment.Portiques(iPortique)

            ' One pass per element, from 0 to nbElements(MyBatiment.lAcrotere) - 1. The same upper
            ' bound is checked inside the loop to spot the last element.
            For Contrev = 0 To .nbElements(MyBatiment.lAcrotere) - 1

                ' Loads into Element the element with index Contrev. Its CriteresELU supplies
                ' every ratio and combination index read below.
                MyBatiment.Portiques(iPortique).DetermineElement(Contrev, Element, istat)
                ' A criterion whose ratio matches this value through IsEqual gets the \G...\g
                ' wrapping. Several criteria of one element can receive it when their ratios tie.
                valmax = Element.CriteresELU.CritereSectionMax

                '1ere ligne
                InitLigneTableauNdC(9, HLIGNETABLE)
                ' The first data row starts with the element name taken from the list for Langue,
                ' at position Contrev.
                AddCellTableauNdC(nbLig(1), 7, PositionTexteInCell.Centre, .ListElementName(Langue)(Contrev))

                ' Each of the eight criterion blocks makes the same choices on its ratio. A ratio
                ' not above 0 prints "-" and sets calERR. A ratio equal to valmax is wrapped in
                ' \G...\g, and a ratio above 1 gets "*" appended. Values always show three
                ' decimals: 1.0427 prints as 1.043*, or as \G1.043\g* when it is also the
                ' element's maximum.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, valmax) Then
                        ' Within the maximum branch, a ratio above 1 also sets CalERNDC, which
                        ' later adds the (*) footnote. The non-maximum branch below appends the
                        ' star without touching the flag.
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, 1) Then
                            AddCellTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, 1) Then
                            AddCellTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, "0.000"))

                        End If
                    End If
                Else
                    ' A ratio of 0 or below has no value to show. The cell gets a dash matching
                    ' the (-) footnote, and calERR records that this footnote is needed.
                    AddCellTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion V, written into the third column (nbLig(3)) with the same choices as
                ' N.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, 1) Then
                            AddCellTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, 1) Then
                            AddCellTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, "0.000"))
                        End If
                    End If
                Else
                    AddCellTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion M, fourth column (nbLig(4)), same choices.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, 1) Then
                            AddCellTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, 1) Then
                            AddCellTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, "0.000"))
                        End If
                    End If
                Else
                    AddCellTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion MN, fifth column (nbLig(5)). Pairing the wrong enum value with a
                ' column index here would show a ratio under the wrong header without any error.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, 1) Then
                            AddCellTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, 1) Then
                            AddCellTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, "0.000"))
                        End If
                    End If
                Else
                    AddCellTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion MV, sixth column (nbLig(6)).
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, 1) Then
                            AddCellTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, 1) Then
                            AddCellTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, "0.000"))
                        End If
                    End If
                Else
                    AddCellTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion MNV, seventh column (nbLig(7)).
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, 1) Then
                            AddCellTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, 1) Then
                            AddCellTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, "0.000"))
                        End If
                    End If
                Else
                    AddCellTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, "-")
                    calERR = True
                End If

                ' Criterion Vb, eighth column. Here calERR is set before the dash is written,
                ' which gives the same result as the other blocks.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, 1) Then
                            AddCellTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, 1) Then
                            AddCellTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, "0.000"))
                        End If
                    End If
                Else
                    calERR = True
                    AddCellTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, "-")
                End If

                ' Criterion MNVb, last column (nbLig(9)). After it, the row holds all nine cells.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, 0) Then
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, valmax) Then
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, 1) Then
                            AddCellTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, "0.000") & "\g*")
                            CalERNDC = True
                        Else
                            AddCellTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, "\G" & Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, "0.000") & "\g")
                        End If
                    Else
                        If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, 1) Then
                            AddCellTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, "0.000") & "*")
                        Else
                            AddCellTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, Format(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, "0.000"))
                        End If
                    End If
                Else
                    calERR = True
                    AddCellTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, "-")
                End If

                '2eme ligne
                InitLigneTableauNdC(9, HLIGNETABLE)
                ' Second data row, using the same column sizes. The element column shows str(73)
                ' in parentheses, and each criterion column shows the ELU combination that gave
                ' the ratio above it.
                AddCellTableauNdC(nbLig(1), 13, PositionTexteInCell.Centre, "(" & str(73) & ")")

                ' Repeats the ratio test of the first row on the same value. A dash above
                ' therefore always has an empty cell below it, and a shown ratio always has its
                ' combination below it.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, 0) Then
                    ' Chooses the suffix after the combination number: empty for Sans, ", +ϕ" for
                    ' PlusPhi, ", -ϕ" for MoinsPhi.
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    ' Uses the same IsEqual test against valmax as the first row, so the \G...\g
                    ' wrapping covers both rows of the same column.
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, valmax) Then
                        ' iComb indexes the portique's CombinaisonsELU, and its iName prints on
                        ' three digits. For example, iName 7 with PlusPhi gives "(007, +ϕ)", shown
                        ' inside \G...\g for the maximum.
                        AddCellTableauNdC(nbLig(2), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(2), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.N).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    ' Setting calERR again here changes nothing, because the first row already set
                    ' it for the same ratio.
                    AddCellTableauNdC(nbLig(2), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' Combination cell for V. The suffix is recomputed from this criterion's own
                ' TypeImperfection.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, valmax) Then
                        AddCellTableauNdC(nbLig(3), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(3), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.V).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(3), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' Combination cell for M, fourth column.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, valmax) Then
                        AddCellTableauNdC(nbLig(4), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(4), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.M).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(4), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' Combination cell for MN, fifth column.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, valmax) Then
                        AddCellTableauNdC(nbLig(5), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(5), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MN).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(5), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' Combination cell for MV, sixth column.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, valmax) Then
                        AddCellTableauNdC(nbLig(6), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(6), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MV).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(6), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' Combination cell for MNV, seventh column.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select

                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, valmax) Then
                        AddCellTableauNdC(nbLig(7), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(7), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(7), 13, PositionTexteInCell.Centre, String.Empty)
                    calERR = True
                End If

                ' For Vb and MNVb, the empty-cell branch does not set calERR. The flag's final
                ' value is unchanged, because the first row has already set it under the same
                ' condition.
                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, valmax) Then
                        AddCellTableauNdC(nbLig(8), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(8), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    AddCellTableauNdC(nbLig(8), 13, PositionTexteInCell.Centre, String.Empty)
                End If

                If IsGreater(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, 0) Then
                    Select Case Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sImperfection = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sImperfection = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sImperfection = ", -ϕ"
                    End Select
                    If IsEqual(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, valmax) Then
                        AddCellTableauNdC(nbLig(9), 13, PositionTexteInCell.Centre, "(" & "\G" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).iComb).iName, "000") & sImperfection & "\g)")
                    Else
                        AddCellTableauNdC(nbLig(9), 13, PositionTexteInCell.Centre, "(" & Format(.CombinaisonsELU(Element.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).iComb).iName, "000") & sImperfection & ")")
                    End If
                Else
                    ' Empty cell under a dash, keeping the row at nine cells.
                    AddCellTableauNdC(nbLig(9), 13, PositionTexteInCell.Centre, String.Empty)
                End If

                ' After an element's two rows, checks whether two more lines would pass 56. If so
                ' and another element follows, the table is closed and restarted on a new page, so
                ' the next element's two rows begin there. For the last element no break is made,
                ' and FinTableauNdC after the loop closes the table.
                If (MyNote.nbLignes + 2) > 56 Then
                    If Contrev < .nbElements(MyBatiment.lAcrotere) - 1 Then
                        ' Closes the current table before the page break. A fresh legend, a
                        ' \TABLEAU marker with the same offset and the three header rows follow,
                        ' so the continued table has the same layout.
                        FinTableauNdC()
                        SautePageNdC()
                        ' Same check as before the first table: one more page break if the line
                        ' count plus 5 still exceeds 56.
                        If MyNote.nbLignes + 5 > 56 Then
                            SautePageNdC()
                        End If
                        ' Repeats the legend with True as last argument, unlike the False passed
                        ' for the first table.
                        AddLegendeTableau(50, str(1) & " - " & str(14) & ".", True)
                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(tot / 2), "00"))
                        ' These three header rows copy the ones written before the loop cell for
                        ' cell. Any change to the headers above must be repeated here, or the
                        ' continued pages will differ.
                        InitLigneTableauNdC(9, HLIGNETABLE)
                        AddCellFondTableauNdC(nbLig(1), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(2), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(3), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(4), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(5), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(6), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(7), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(8), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(9), 7, PositionTexteInCell.Centre, "")

                        InitLigneTableauNdC(9, HLIGNETABLE)
                        AddCellFondTableauNdC(nbLig(1), 5, PositionTexteInCell.Centre, "\G" & Mots(9) & "\g")
                        AddCellFondTableauNdC(nbLig(2), 5, PositionTexteInCell.Centre, "\G\SG\s\-N\=\g")
                        AddCellFondTableauNdC(nbLig(3), 5, PositionTexteInCell.Centre, "\G\SG\s\-V\=\g")
                        AddCellFondTableauNdC(nbLig(4), 5, PositionTexteInCell.Centre, "\G\SG\s\-M\=\g")
                        AddCellFondTableauNdC(nbLig(5), 5, PositionTexteInCell.Centre, "\G\SG\s\-MN\=\g")
                        AddCellFondTableauNdC(nbLig(6), 5, PositionTexteInCell.Centre, "\G\SG\s\-MV\=\g")
                        AddCellFondTableauNdC(nbLig(7), 5, PositionTexteInCell.Centre, "\G\SG\s\-MNV\=\g")
                        AddCellFondTableauNdC(nbLig(8), 5, PositionTexteInCell.Centre, "\G\SG\s\-Vb\=\g")
                        AddCellFondTableauNdC(nbLig(9), 5, PositionTexteInCell.Centre, "\G\SG\s\-MNVb\=\g")

                        InitLigneTableauNdC(9, HLIGNETABLE)
                        AddCellFondTableauNdC(nbLig(1), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(2), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(3), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(4), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(5), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(6), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(7), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(8), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(nbLig(9), 13, PositionTexteInCell.Centre, "")
                    End If
                End If

            Next Contrev
        End With

        ' Closes the last or only table before any footnote is written.
        FinTableauNdC()

        ' Writes one shared notes heading from Mots(5) when at least one footnote follows.
        If CalERNDC = True Or calERR = True Then
            AddLigneNDC("\TW2\I" & Mots(5) & "\i :")
        End If
        ' The (*) note appears when CalERNDC is set, and the (-) note when calERR is set. Each is
        ' added separately, so both can appear, with (*) first.
        If CalERNDC = True Then AddLigneNDC("\TW3(*) " & str(13))
        If calERR = True Then AddLigneNDC("\TW3(-) " & str(15))
    End Sub

#End Region

End Module
