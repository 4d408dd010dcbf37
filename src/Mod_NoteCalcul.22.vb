' Writes the resistance and stability section of the calculation note for one portal frame. It
' appends formatted lines through AddTitreNdC, AddLigneNDC and SauteLigneNdC, and hands each
' per-element check to an Edite*Element routine. InfoPORTAL.DetailNDC decides whether the section
' shrinks to a single line, covers only the elements flagged in ElementsSelectionnes, or covers
' every element. InfoPORTAL.AffichageNDC picks the layout: either each check heading is followed
' by all elements, or each element heading is followed by all thirteen checks. In both layouts a
' running index walks columns, beams, span columns, span floor beams and parapets in one fixed
' order, and ListElementName and ElementsSelectionnes must be laid out in that same order. The
' shared flag lSautePage links this section to its neighbours: it is read to decide on a page
' break, and is left set or cleared for the section that follows.
Option Strict Off
Option Explicit On

Partial Module Mod_NoteCalcul

    ''' <summary>
    ''' Writes the resistance part of the note for the portal at MyBatiment.Portiques(iPortique).
    ''' Langue selects which name list ListElementName returns, so element headings appear in the
    ''' requested language. Nothing is returned. The lasting effects are the lines appended to the
    ''' note and the value left in lSautePage: False after the one-line short form, True after the
    ''' full section.
    ''' </summary>
    Private Sub EditeResistance(ByVal iPortique As Integer, ByVal Langue As String)

        ' Running position shared by ListElementName(Langue) and ElementsSelectionnes. It is set
        ' to -1 before each pass over the elements, so the first increment yields position 0. It
        ' advances once per element visited, whether or not that element is then written.
        Dim i As Integer

        ' Each check section in the by-check layout has its own group of four loop counters, one
        ' per element family: column, beam, span column, span floor beam. They carry nothing
        ' between sections. Only the shared index i links a loop position to a name and a
        ' selection flag.
        Dim iPoteauN As Integer
        Dim iPoutreN As Integer
        ' The iFaitage* counters run over span positions (0 to Poteaux.Count - 2), not over a list
        ' of span columns. They therefore index PoteauxFaitage by span, and only spans marked
        ' PoteauFaitage are used.
        Dim iFaitageN As Integer
        ' The iPlancher* counters also run over span positions and index PoutresPlancher by span.
        ' Only spans whose ElementEnTravee value is PoutrePlancher are visited.
        Dim iPlancherN As Integer

        Dim iPoteauV As Integer
        Dim iPoutreV As Integer
        Dim iFaitageV As Integer
        Dim iPlancherV As Integer

        Dim iPoteauM As Integer
        Dim iPoutreM As Integer
        Dim iFaitageM As Integer
        Dim iPlancherM As Integer

        Dim iPoteauMN As Integer
        Dim iPoutreMN As Integer
        Dim iFaitageMN As Integer
        Dim iPlancherMN As Integer

        Dim iPoteauMV As Integer
        Dim iPoutreMV As Integer
        Dim iFaitageMV As Integer
        Dim iPlancherMV As Integer

        Dim iPoteauMNV As Integer
        Dim iPoutreMNV As Integer
        Dim iFaitageMNV As Integer
        Dim iPlancherMNV As Integer

        Dim iPoteauVb As Integer
        Dim iPoutreVb As Integer
        Dim iFaitageVb As Integer
        Dim iPlancherVb As Integer

        Dim iPoteauMNVb As Integer
        Dim iPoutreMNVb As Integer
        Dim iFaitageMNVb As Integer
        Dim iPlancherMNVb As Integer

        Dim iPoteauFlY As Integer
        Dim iPoutreFlY As Integer
        Dim iFaitageFlY As Integer
        Dim iPlancherFlY As Integer

        Dim iPoteauFlZ As Integer
        Dim iPoutreFlZ As Integer
        Dim iFaitageFlZ As Integer
        Dim iPlancherFlZ As Integer

        Dim iPoteauDev As Integer
        Dim iPoutreDev As Integer
        Dim iFaitageDev As Integer
        Dim iPlancherDev As Integer

        Dim iPoteauInt As Integer
        Dim iPoutreInt As Integer
        Dim iFaitageInt As Integer
        Dim iPlancherInt As Integer

        Dim iPoteauMG As Integer
        Dim iPoutreMG As Integer
        Dim iFaitageMG As Integer
        Dim iPlancherMG As Integer

        ' Counters for the by-element layout. Each element family is walked once there, and all
        ' thirteen checks are written for an element before moving to the next, so one counter per
        ' family is enough.
        Dim iPoteau As Integer
        Dim iPoutre As Integer
        Dim iFaitage As Integer
        Dim iPlancher As Integer


        ' In synthesis mode the whole section collapses to the single line built from str(74), and
        ' nothing else in this routine runs, including the legend and the displacement check.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            ' Cleared so that the next section does not force a page break after this one short
            ' line. It then continues on the current page.
            lSautePage = False
            AddLigneNDC("\TW2\G" & str(74) & "\g")
            Exit Sub
        Else
            ' In a personalised note with no element selected, the output is the same one-line
            ' form as in synthesis mode. The selection count is read from the portal at
            ' iPortiqueEnCours.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                ' The negated test is true whenever nbElementsSelectionnes returns zero or less.
                ' Any positive count lets the full section be written.
                If Not MyBatiment.Portiques(iPortiqueEnCours).nbElementsSelectionnes() > 0 Then
                    lSautePage = False
                    AddLigneNDC("\TW2\G" & str(74) & "\g")
                    Exit Sub
                End If
            End If
        End If


        ' A page break is inserted only if the previously written section left lSautePage True. A
        ' preceding short form that cleared it keeps this title on the same page.
        If lSautePage Then SautePageNdC()
        ' Set after the break decision, so whatever section is written next starts on a new page
        ' unless something clears the flag first.
        lSautePage = True

        ' --- titre
        ' ----------
        AddTitreNdC(2, Mots(12))

        ' Legend of the symbols used in the tables below. Each line pairs a symbol with a label
        ' from str, and the indices are the same ones used for the section headings further down.
        ' The legend and the headings therefore read with identical wording.
        AddLigneNDC("\TW3\I\SG\s\-N\=\i : \T50" & str(2))
        AddLigneNDC("\TW3\I\SG\s\-V\=\i : \T50" & str(3))
        AddLigneNDC("\TW3\I\SG\s\-M\=\i : \T50" & str(4))
        AddLigneNDC("\TW3\I\SG\s\-MN\=\i : \T50" & str(5))
        AddLigneNDC("\TW3\I\SG\s\-MV\=\i : \T50" & str(6))
        AddLigneNDC("\TW3\I\SG\s\-MNV\=\i : \T50" & str(7))
        ' The two shear-buckling symbols use compound labels: str(14) joined with str(16) or
        ' str(17) by " - ". These are exactly the strings used for the corresponding headings in
        ' both layouts.
        AddLigneNDC("\TW3\I\SG\s\-Vb\=\i : \T50" & str(14) & " - " & str(16))
        AddLigneNDC("\TW3\I\SG\s\-MNVb\=\i : \T50" & str(14) & " - " & str(17))
        ' by, bz and LT take the labels str(20), str(21) and str(22). These are the headings of
        ' the buckling sections about y-y and z-z and of the lateral-torsional buckling section.
        AddLigneNDC("\TW3\I\SG\s\-by\=\i : \T50" & str(20))
        AddLigneNDC("\TW3\I\SG\s\-bz\=\i : \T50" & str(21))
        AddLigneNDC("\TW3\I\SG\s\-LT\=\i : \T50" & str(22))

        ' The two interaction symbols share the label str(23) and differ only in the equation
        ' number written after str(34): 6.61 for the first and 6.62 for the second. Both belong to
        ' the single interaction section headed str(23).
        AddLigneNDC("\TW3\I\SG\s\-bMN1\=\i : \T50" & str(23) & " (" & str(34) & " 6.61)")
        AddLigneNDC("\TW3\I\SG\s\-bMN2\=\i : \T50" & str(23) & " (" & str(34) & " 6.62)")
        ' The last symbol uses the general-method label str(66), citing equation 6.63. That label
        ' is also the heading of the final check in both layouts.
        AddLigneNDC("\TW3\I\SG\s\-op\=\i : \T50" & str(66) & " (" & str(34) & " 6.63)")

        ' Blank line between the legend and the displacement-limitation output, which is written
        ' before any element check.
        SauteLigneNdC()

        ' --- Resistance et limitation des deplacements
        ' ---------------------------------------------
        EditeLimitationDeplacements(iPortique)

        ' Blank line after the displacement output, so the first check heading, or the first
        ' element heading in the other layout, stands apart.
        SauteLigneNdC()

        ' Layout switch. With ElementParElement the code below groups by check: one heading per
        ' check, then every element under it. Any other value of AffichageNDC falls to the Else
        ' branch, which groups by element instead.
        If InfoPORTAL.AffichageNDC = Enu_AffichageNDC.ElementParElement Then

            ' This With block covers the eight cross-section checks, from compression through the
            ' combined check with shear buckling. The later buckling and interaction sections each
            ' open their own With on the same portal.
            With MyBatiment.Portiques(iPortique)

                ' --- Compression
                AddTitreNdC(2, str(2))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauN = 0 To .Poteaux.Count - 1
                    ' Columns take the first positions, 0 to Poteaux.Count - 1. The index is
                    ' incremented before the selection filter, so an unselected column still uses
                    ' up its slot and later elements keep their positions.
                    i = i + 1
                    ' Outside personalised mode every element is written. OrElse short-circuits,
                    ' so ElementsSelectionnes is indexed only in personalised mode. In this layout
                    ' the third argument is the element name, because the check itself is already
                    ' named by the heading above.
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        ' Compression check for one column. The name comes from the same position
                        ' i that the selection flag was read from.
                        EditeResistanceGammaNElement(iPortique, .Poteaux(iPoteauN), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreN = 0 To .Poutres.Count - 1
                    ' Beams continue straight after the columns. With 3 columns, the first beam is
                    ' at position 3 and the second at 4.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaNElement(iPortique, .Poutres(iPoutreN), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageN = 0 To .Poteaux.Count - 2
                    ' One span position per gap between consecutive columns: 3 columns give spans
                    ' 0 and 1. With one column or none, the upper bound is below zero and the loop
                    ' does not run.
                    If .ElementEnTravee(iFaitageN) = enu_ElementEnTravee.PoteauFaitage Then
                        ' The index moves only when the span holds a PoteauFaitage. The name and
                        ' selection lists must therefore contain entries only for spans that
                        ' actually have one; a span of another kind uses no slot.
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaNElement(iPortique, .PoteauxFaitage(iFaitageN), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherN = 0 To .Poteaux.Count - 2
                    ' Second pass over the same spans, this time for floor beams. All span columns
                    ' are numbered before any span floor beam, whatever the span order. For
                    ' example, with 3 columns, 2 beams and spans {PoutrePlancher, PoteauFaitage},
                    ' the span column in span 1 gets 5 and the floor beam in span 0 gets 6.
                    If .ElementEnTravee(iPlancherN) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaNElement(iPortique, .PoutresPlancher(iPlancherN), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets come last, left then right, and take two slots only when
                    ' MyBatiment.lAcrotere is set. For example, 3 columns, 2 beams, one span
                    ' column, one span floor beam and parapets give positions 0-2, 3-4, 5, 6, 7
                    ' and 8: nine entries in all.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaNElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    ' The right parapet always takes the slot right after the left one, even when
                    ' the left one was skipped by the selection filter.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaNElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If

                ' --- Cisaillement
                AddTitreNdC(2, str(3))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauV = 0 To .Poteaux.Count - 1
                    ' The index was reset above, so the shear section lists the same elements at
                    ' the same positions as compression. Every section must keep this exact
                    ' traversal order, or names and selection flags would shift onto the wrong
                    ' elements.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        ' Shear check for one column, under the heading str(3). As in compression,
                        ' the element name is passed as the label.
                        EditeResistanceGammaVElement(iPortique, .Poteaux(iPoteauV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreV = 0 To .Poutres.Count - 1
                    ' With no beams, this loop does not run, and the span loops continue from the
                    ' last column position.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVElement(iPortique, .Poutres(iPoutreV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageV = 0 To .Poteaux.Count - 2
                    ' The same span test as in compression. Both sections must classify spans
                    ' identically so that the index stays aligned with the name list.
                    If .ElementEnTravee(iFaitageV) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaVElement(iPortique, .PoteauxFaitage(iFaitageV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherV = 0 To .Poteaux.Count - 2
                    ' A span whose ElementEnTravee is neither PoutrePlancher nor PoteauFaitage is
                    ' skipped by both span loops and adds no entry.
                    If .ElementEnTravee(iPlancherV) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaVElement(iPortique, .PoutresPlancher(iPlancherV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapet slots are taken only when the building has parapets. Without them
                    ' the total element count is columns + beams + span elements.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If


                ' --- Moment de flexion
                AddTitreNdC(2, str(4))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauM = 0 To .Poteaux.Count - 1
                    ' Bending section, headed str(4) to match the M symbol in the legend. It
                    ' starts again at position 0 with the first column.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMElement(iPortique, .Poteaux(iPoteauM), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreM = 0 To .Poutres.Count - 1
                    ' Beams in the bending section, at the positions that follow the columns.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMElement(iPortique, .Poutres(iPoutreM), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageM = 0 To .Poteaux.Count - 2
                    ' Span columns for bending. PoteauxFaitage is indexed by span position, so the
                    ' collection is expected to hold an element at every span marked
                    ' PoteauFaitage.
                    If .ElementEnTravee(iFaitageM) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMElement(iPortique, .PoteauxFaitage(iFaitageM), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherM = 0 To .Poteaux.Count - 2
                    ' Span floor beams for bending. PoutresPlancher is likewise indexed by span
                    ' position.
                    If .ElementEnTravee(iPlancherM) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMElement(iPortique, .PoutresPlancher(iPlancherM), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Left then right parapet for bending, in the same two trailing slots as in
                    ' every other section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If

                ' --- Moment de flexion et effort normal
                AddTitreNdC(2, str(5))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauMN = 0 To .Poteaux.Count - 1
                    ' Bending with axial force, headed str(5) to match the MN symbol. The
                    ' traversal is unchanged, so positions equal those of the earlier sections.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNElement(iPortique, .Poteaux(iPoteauMN), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreMN = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNElement(iPortique, .Poutres(iPoutreMN), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageMN = 0 To .Poteaux.Count - 2
                    ' Span columns in the bending-with-axial-force section.
                    If .ElementEnTravee(iFaitageMN) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNElement(iPortique, .PoteauxFaitage(iFaitageMN), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherMN = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherMN) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNElement(iPortique, .PoutresPlancher(iPlancherMN), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the bending-with-axial-force section, written only when
                    ' lAcrotere is set.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If

                ' --- Moment de flexion et effort tranchant
                AddTitreNdC(2, str(6))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauMV = 0 To .Poteaux.Count - 1
                    ' Bending with shear, headed str(6) to match the MV symbol. The index restarts
                    ' at the first column.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMVElement(iPortique, .Poteaux(iPoteauMV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreMV = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMVElement(iPortique, .Poutres(iPoutreMV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageMV = 0 To .Poteaux.Count - 2
                    ' Span columns in the bending-with-shear section.
                    If .ElementEnTravee(iFaitageMV) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMVElement(iPortique, .PoteauxFaitage(iFaitageMV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherMV = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherMV) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMVElement(iPortique, .PoutresPlancher(iPlancherMV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the bending-with-shear section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMVElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMVElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If

                ' --- Flexion, effort normal et effort tranchant
                AddTitreNdC(2, str(7))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauMNV = 0 To .Poteaux.Count - 1
                    ' Bending, axial force and shear together, headed str(7) to match the MNV
                    ' symbol.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVElement(iPortique, .Poteaux(iPoteauMNV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreMNV = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVElement(iPortique, .Poutres(iPoutreMNV), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageMNV = 0 To .Poteaux.Count - 2
                    ' Span columns in the combined bending, axial force and shear section.
                    If .ElementEnTravee(iFaitageMNV) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNVElement(iPortique, .PoteauxFaitage(iFaitageMNV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherMNV = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherMNV) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNVElement(iPortique, .PoutresPlancher(iPlancherMNV), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the combined bending, axial force and shear section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If


                ' --- Cisaillement : voilement par cisaillement
                AddTitreNdC(2, str(14) & " - " & str(16))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauVb = 0 To .Poteaux.Count - 1
                    ' Shear buckling, headed by the compound label str(14) - str(16), the same
                    ' string used for the Vb legend line and by the other layout.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVbElement(iPortique, .Poteaux(iPoteauVb), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreVb = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVbElement(iPortique, .Poutres(iPoutreVb), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageVb = 0 To .Poteaux.Count - 2
                    ' Span columns in the shear-buckling section.
                    If .ElementEnTravee(iFaitageVb) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaVbElement(iPortique, .PoteauxFaitage(iFaitageVb), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherVb = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherVb) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaVbElement(iPortique, .PoutresPlancher(iPlancherVb), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the shear-buckling section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVbElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaVbElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If

                ' --- Flexion, effort normal et effort tranchant : voilement par cisaillement
                AddTitreNdC(2, str(14) & " - " & str(17))

                ' --- traitement element par element
                i = -1
                ' poteaux
                For iPoteauMNVb = 0 To .Poteaux.Count - 1
                    ' Combined bending, axial force and shear with shear buckling, headed str(14)
                    ' - str(17) to match the MNVb legend line. It is the last check inside the
                    ' first With block.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVbElement(iPortique, .Poteaux(iPoteauMNVb), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreMNVb = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVbElement(iPortique, .Poutres(iPoutreMNVb), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageMNVb = 0 To .Poteaux.Count - 2
                    ' Span columns in the combined check with shear buckling.
                    If .ElementEnTravee(iFaitageMNVb) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNVbElement(iPortique, .PoteauxFaitage(iFaitageMNVb), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherMNVb = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherMNVb) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeResistanceGammaMNVbElement(iPortique, .PoutresPlancher(iPlancherMNVb), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets close the combined check with shear buckling, and the first With
                    ' block ends after them.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVbElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeResistanceGammaMNVbElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

            ' --- Flambement par flexion autour de l'axe y-y
            AddTitreNdC(2, str(20))

            ' --- traitement element par element
            i = -1
            ' From here each section writes its heading outside the With and then reopens it on
            ' the same portal. The index reset just before keeps position 0 on the first column.
            With MyBatiment.Portiques(iPortique)
                ' poteaux
                For iPoteauFlY = 0 To .Poteaux.Count - 1
                    ' Flexural buckling about y-y, called once per element with its name. The
                    ' positions are those of the cross-section checks above.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementYElement(iPortique, .Poteaux(iPoteauFlY), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreFlY = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementYElement(iPortique, .Poutres(iPoutreFlY), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageFlY = 0 To .Poteaux.Count - 2
                    ' Span columns in the y-y buckling section.
                    If .ElementEnTravee(iFaitageFlY) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeFlambementYElement(iPortique, .PoteauxFaitage(iFaitageFlY), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherFlY = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherFlY) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeFlambementYElement(iPortique, .PoutresPlancher(iPlancherFlY), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the y-y buckling section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementYElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementYElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

            ' --- Flambement par flexion autour de l'axe z-z
            AddTitreNdC(2, str(21))

            ' Reset before the comment and the With rather than after. Its place does not matter
            ' as long as it comes before the first increment of the z-z buckling pass.
            i = -1
            ' --- traitement element par element
            With MyBatiment.Portiques(iPortique)
                ' poteaux
                For iPoteauFlZ = 0 To .Poteaux.Count - 1
                    ' Flexural buckling about z-z, headed str(21), with the same per-element name
                    ' labels.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementZElement(iPortique, .Poteaux(iPoteauFlZ), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreFlZ = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementZElement(iPortique, .Poutres(iPoutreFlZ), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageFlZ = 0 To .Poteaux.Count - 2
                    ' Span columns in the z-z buckling section.
                    If .ElementEnTravee(iFaitageFlZ) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeFlambementZElement(iPortique, .PoteauxFaitage(iFaitageFlZ), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherFlZ = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherFlZ) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeFlambementZElement(iPortique, .PoutresPlancher(iPlancherFlZ), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the z-z buckling section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementZElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeFlambementZElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

            ' --- Deversement
            AddTitreNdC(2, str(22))

            ' Before the elements, the lateral-torsional buckling section states which clause of
            ' EN 1993-1-1 was used and whether the modification factor option is on.
            SauteLigneNdC()
            If MyBatiment.Parameters.LTBuckling = enu_LTBuckling.Clause6322 Then
                AddLigneNDC(TABW2 & str(37) & " : EN 1993-1-1 §6.3.2.2")
            ElseIf MyBatiment.Parameters.Standard = Enu_Reglements.EurocodeANFrance Then
                AddLigneNDC(TABW2 & str(37) & " : EN 1993-1-1 §6.3.2.3" & " + " & str(45))
            Else
                AddLigneNDC(TABW2 & str(37) & " : EN 1993-1-1 §6.3.2.3")
            End If
            SauteLigneNdC()
            ' lFactorF only selects between two fixed sentences, str(46) when set and str(47) when
            ' not. No value is printed here.
            If MyBatiment.Parameters.lFactorF Then
                AddLigneNDC(TABW2 & str(46))
            Else
                AddLigneNDC(TABW2 & str(47))
            End If
            SauteLigneNdC()

            ' Index reset for the lateral-torsional buckling pass. Its element order is identical
            ' to the one used above.
            i = -1
            ' --- traitement element par element
            With MyBatiment.Portiques(iPortique)

                ' poteaux
                For iPoteauDev = 0 To .Poteaux.Count - 1
                    ' Columns in the lateral-torsional buckling section, written after the method
                    ' lines so each element table follows its method statement.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeDeversementElement(iPortique, .Poteaux(iPoteauDev), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreDev = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeDeversementElement(iPortique, .Poutres(iPoutreDev), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageDev = 0 To .Poteaux.Count - 2
                    ' Span columns in the lateral-torsional buckling section.
                    If .ElementEnTravee(iFaitageDev) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeDeversementElement(iPortique, .PoteauxFaitage(iFaitageDev), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherDev = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherDev) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeDeversementElement(iPortique, .PoutresPlancher(iPlancherDev), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the lateral-torsional buckling section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeDeversementElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeDeversementElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

            ' --- Flexion composée avec compression ou traction
            AddTitreNdC(2, str(23))

            ' The interaction section first states which annex of EN 1993-1-1 supplies the
            ' interaction factors kij.
            SauteLigneNdC()
            ' Only AnnexA prints "A". Every other value of FactorsKij prints "B", so any further
            ' enum value would also be reported as annex B.
            If MyBatiment.Parameters.FactorsKij = enu_FactorsKij.AnnexA Then
                AddLigneNDC(TABW2 & str(48) & " : " & str(49) & " A" & " - EN 1993-1-1")
            Else
                AddLigneNDC(TABW2 & str(48) & " : " & str(49) & " B" & " - EN 1993-1-1")
            End If
            SauteLigneNdC()

            ' Index reset for the interaction pass over the same elements.
            i = -1
            ' --- traitement element par element
            With MyBatiment.Portiques(iPortique)

                ' poteaux
                For iPoteauInt = 0 To .Poteaux.Count - 1
                    ' The interaction check covers both equations named in the legend under the
                    ' one heading str(23).
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeInteractionMNElement(iPortique, .Poteaux(iPoteauInt), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreInt = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeInteractionMNElement(iPortique, .Poutres(iPoutreInt), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageInt = 0 To .Poteaux.Count - 2
                    ' Span columns in the interaction section.
                    If .ElementEnTravee(iFaitageInt) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeInteractionMNElement(iPortique, .PoteauxFaitage(iFaitageInt), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherInt = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherInt) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeInteractionMNElement(iPortique, .PoutresPlancher(iPlancherInt), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets in the interaction section.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeInteractionMNElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeInteractionMNElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

            ' --- Méthode générale
            AddTitreNdC(2, str(66))

            ' Blank line between the general-method heading and its first element. No method
            ' statement is written for this section.
            SauteLigneNdC()

            ' Index reset for the last pass of this layout.
            i = -1
            ' --- traitement element par element
            With MyBatiment.Portiques(iPortique)

                ' poteaux
                For iPoteauMG = 0 To .Poteaux.Count - 1
                    ' General method, cited as equation 6.63 in the legend. It is the final
                    ' section of the by-check layout.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeMethodeGeneraleElement(iPortique, .Poteaux(iPoteauMG), .ListElementName(Langue)(i))
                    End If
                Next
                ' poutres
                For iPoutreMG = 0 To .Poutres.Count - 1
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeMethodeGeneraleElement(iPortique, .Poutres(iPoutreMG), .ListElementName(Langue)(i))
                    End If
                Next
                ' poteaux en travée
                For iFaitageMG = 0 To .Poteaux.Count - 2
                    ' Span columns in the general-method section.
                    If .ElementEnTravee(iFaitageMG) = enu_ElementEnTravee.PoteauFaitage Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeMethodeGeneraleElement(iPortique, .PoteauxFaitage(iFaitageMG), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres en travée
                For iPlancherMG = 0 To .Poteaux.Count - 2
                    If .ElementEnTravee(iPlancherMG) = enu_ElementEnTravee.PoutrePlancher Then
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            EditeMethodeGeneraleElement(iPortique, .PoutresPlancher(iPlancherMG), .ListElementName(Langue)(i))
                        End If
                    End If
                Next
                ' poutres acrotere
                If MyBatiment.lAcrotere Then
                    ' Parapets end the general-method section and the by-check layout.
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeMethodeGeneraleElement(iPortique, .AcrotereGauche, .ListElementName(Langue)(i))
                    End If
                    i = i + 1
                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                        EditeMethodeGeneraleElement(iPortique, .AcrotereDroite, .ListElementName(Langue)(i))
                    End If
                End If
            End With

        Else

            ' --- affichage traverse par traverse
            i = -1

            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Synthese OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lVerification_ULS) Then

                ' In the by-element layout every family is walked once inside one With. The index
                ' was set to -1 only once, before the test, because each element is visited a
                ' single time.
                With MyBatiment.Portiques(iPortique)

                    ' Poteaux
                    For iPoteau = 0 To .Poteaux.Count - 1
                        ' As in the other layout, the index moves before the filter, so unselected
                        ' elements still use up their positions.
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            ' Each element gets its own heading with its name. The checks then
                            ' receive section labels instead of names, using the same str indices
                            ' as the headings of the by-check layout.
                            AddTitreNdC(2, .ListElementName(Langue)(i))
                            ' The thirteen checks run in the same order as the sections of the
                            ' by-check layout: cross-section checks, then buckling,
                            ' lateral-torsional buckling, interaction and general method.
                            EditeResistanceGammaNElement(iPortique, .Poteaux(iPoteau), str(2))
                            EditeResistanceGammaVElement(iPortique, .Poteaux(iPoteau), str(3))
                            EditeResistanceGammaMElement(iPortique, .Poteaux(iPoteau), str(4))
                            EditeResistanceGammaMNElement(iPortique, .Poteaux(iPoteau), str(5))
                            EditeResistanceGammaMVElement(iPortique, .Poteaux(iPoteau), str(6))
                            EditeResistanceGammaMNVElement(iPortique, .Poteaux(iPoteau), str(7))
                            EditeResistanceGammaVbElement(iPortique, .Poteaux(iPoteau), str(14) & " - " & str(16))
                            EditeResistanceGammaMNVbElement(iPortique, .Poteaux(iPoteau), str(14) & " - " & str(17))
                            EditeFlambementYElement(iPortique, .Poteaux(iPoteau), str(20))
                            EditeFlambementZElement(iPortique, .Poteaux(iPoteau), str(21))
                            EditeDeversementElement(iPortique, .Poteaux(iPoteau), str(22))
                            ' In this layout the interaction check is written without the annex
                            ' statement that the by-check layout prints before its elements.
                            EditeInteractionMNElement(iPortique, .Poteaux(iPoteau), str(23))
                            ' General method last for each column, matching its place in the
                            ' legend.
                            EditeMethodeGeneraleElement(iPortique, .Poteaux(iPoteau), str(66))
                        End If
                    Next

                    ' Poutres 
                    For iPoutre = 0 To .Poutres.Count - 1
                        ' Beams follow the columns. The positions match those of the by-check
                        ' layout, so the same selection flags apply.
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            ' Beam heading from the name list, then the same thirteen labelled
                            ' checks.
                            AddTitreNdC(2, .ListElementName(Langue)(i))
                            EditeResistanceGammaNElement(iPortique, .Poutres(iPoutre), str(2))
                            EditeResistanceGammaVElement(iPortique, .Poutres(iPoutre), str(3))
                            EditeResistanceGammaMElement(iPortique, .Poutres(iPoutre), str(4))
                            EditeResistanceGammaMNElement(iPortique, .Poutres(iPoutre), str(5))
                            EditeResistanceGammaMVElement(iPortique, .Poutres(iPoutre), str(6))
                            EditeResistanceGammaMNVElement(iPortique, .Poutres(iPoutre), str(7))
                            EditeResistanceGammaVbElement(iPortique, .Poutres(iPoutre), str(14) & " - " & str(16))
                            EditeResistanceGammaMNVbElement(iPortique, .Poutres(iPoutre), str(14) & " - " & str(17))
                            EditeFlambementYElement(iPortique, .Poutres(iPoutre), str(20))
                            EditeFlambementZElement(iPortique, .Poutres(iPoutre), str(21))
                            EditeDeversementElement(iPortique, .Poutres(iPoutre), str(22))
                            EditeInteractionMNElement(iPortique, .Poutres(iPoutre), str(23))
                            EditeMethodeGeneraleElement(iPortique, .Poutres(iPoutre), str(66))
                        End If
                    Next

                    ' poteaux en travée
                    For iFaitage = 0 To .Poteaux.Count - 2
                        ' Span columns are found by the same span test as in the by-check layout,
                        ' and only matching spans advance the index.
                        If .ElementEnTravee(iFaitage) = enu_ElementEnTravee.PoteauFaitage Then
                            i = i + 1
                            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                                ' Span-column heading; the check sequence matches the one used for
                                ' columns and beams.
                                AddTitreNdC(2, .ListElementName(Langue)(i))
                                EditeResistanceGammaNElement(iPortique, .PoteauxFaitage(iFaitage), str(2))
                                EditeResistanceGammaVElement(iPortique, .PoteauxFaitage(iFaitage), str(3))
                                EditeResistanceGammaMElement(iPortique, .PoteauxFaitage(iFaitage), str(4))
                                EditeResistanceGammaMNElement(iPortique, .PoteauxFaitage(iFaitage), str(5))
                                EditeResistanceGammaMVElement(iPortique, .PoteauxFaitage(iFaitage), str(6))
                                EditeResistanceGammaMNVElement(iPortique, .PoteauxFaitage(iFaitage), str(7))
                                EditeResistanceGammaVbElement(iPortique, .PoteauxFaitage(iFaitage), str(14) & " - " & str(16))
                                EditeResistanceGammaMNVbElement(iPortique, .PoteauxFaitage(iFaitage), str(14) & " - " & str(17))
                                EditeFlambementYElement(iPortique, .PoteauxFaitage(iFaitage), str(20))
                                EditeFlambementZElement(iPortique, .PoteauxFaitage(iFaitage), str(21))
                                EditeDeversementElement(iPortique, .PoteauxFaitage(iFaitage), str(22))
                                EditeInteractionMNElement(iPortique, .PoteauxFaitage(iFaitage), str(23))
                                EditeMethodeGeneraleElement(iPortique, .PoteauxFaitage(iFaitage), str(66))
                            End If
                        End If
                    Next

                    ' poutres en travée
                    For iPlancher = 0 To .Poteaux.Count - 2
                        ' Span floor beams come after all span columns, preserving the numbering
                        ' used everywhere else.
                        If .ElementEnTravee(iPlancher) = enu_ElementEnTravee.PoutrePlancher Then
                            i = i + 1
                            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                                ' Span-floor-beam heading, followed by the full set of checks.
                                AddTitreNdC(2, .ListElementName(Langue)(i))
                                EditeResistanceGammaNElement(iPortique, .PoutresPlancher(iPlancher), str(2))
                                EditeResistanceGammaVElement(iPortique, .PoutresPlancher(iPlancher), str(3))
                                EditeResistanceGammaMElement(iPortique, .PoutresPlancher(iPlancher), str(4))
                                EditeResistanceGammaMNElement(iPortique, .PoutresPlancher(iPlancher), str(5))
                                EditeResistanceGammaMVElement(iPortique, .PoutresPlancher(iPlancher), str(6))
                                EditeResistanceGammaMNVElement(iPortique, .PoutresPlancher(iPlancher), str(7))
                                EditeResistanceGammaVbElement(iPortique, .PoutresPlancher(iPlancher), str(14) & " - " & str(16))
                                EditeResistanceGammaMNVbElement(iPortique, .PoutresPlancher(iPlancher), str(14) & " - " & str(17))
                                EditeFlambementYElement(iPortique, .PoutresPlancher(iPlancher), str(20))
                                EditeFlambementZElement(iPortique, .PoutresPlancher(iPlancher), str(21))
                                EditeDeversementElement(iPortique, .PoutresPlancher(iPlancher), str(22))
                                EditeInteractionMNElement(iPortique, .PoutresPlancher(iPlancher), str(23))
                                EditeMethodeGeneraleElement(iPortique, .PoutresPlancher(iPlancher), str(66))
                            End If
                        End If
                    Next

                    ' poutres acrotere
                    If MyBatiment.lAcrotere Then

                        ' Left parapet slot, taken only when MyBatiment.lAcrotere is set.
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            ' Left-parapet heading, followed by all thirteen checks.
                            AddTitreNdC(2, .ListElementName(Langue)(i))
                            EditeResistanceGammaNElement(iPortique, .AcrotereGauche, str(2))
                            EditeResistanceGammaVElement(iPortique, .AcrotereGauche, str(3))
                            EditeResistanceGammaMElement(iPortique, .AcrotereGauche, str(4))
                            EditeResistanceGammaMNElement(iPortique, .AcrotereGauche, str(5))
                            EditeResistanceGammaMVElement(iPortique, .AcrotereGauche, str(6))
                            EditeResistanceGammaMNVElement(iPortique, .AcrotereGauche, str(7))
                            EditeResistanceGammaVbElement(iPortique, .AcrotereGauche, str(14) & " - " & str(16))
                            EditeResistanceGammaMNVbElement(iPortique, .AcrotereGauche, str(14) & " - " & str(17))
                            EditeFlambementYElement(iPortique, .AcrotereGauche, str(20))
                            EditeFlambementZElement(iPortique, .AcrotereGauche, str(21))
                            EditeDeversementElement(iPortique, .AcrotereGauche, str(22))
                            EditeInteractionMNElement(iPortique, .AcrotereGauche, str(23))
                            EditeMethodeGeneraleElement(iPortique, .AcrotereGauche, str(66))
                        End If

                        ' Right parapet in the last slot. With all families present this is the
                        ' highest position in the name and selection lists.
                        i = i + 1
                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .ElementsSelectionnes(i).lSelected Then
                            ' Right-parapet heading, followed by all thirteen checks.
                            AddTitreNdC(2, .ListElementName(Langue)(i))
                            EditeResistanceGammaNElement(iPortique, .AcrotereDroite, str(2))
                            EditeResistanceGammaVElement(iPortique, .AcrotereDroite, str(3))
                            EditeResistanceGammaMElement(iPortique, .AcrotereDroite, str(4))
                            EditeResistanceGammaMNElement(iPortique, .AcrotereDroite, str(5))
                            EditeResistanceGammaMVElement(iPortique, .AcrotereDroite, str(6))
                            EditeResistanceGammaMNVElement(iPortique, .AcrotereDroite, str(7))
                            EditeResistanceGammaVbElement(iPortique, .AcrotereDroite, str(14) & " - " & str(16))
                            EditeResistanceGammaMNVbElement(iPortique, .AcrotereDroite, str(14) & " - " & str(17))
                            EditeFlambementYElement(iPortique, .AcrotereDroite, str(20))
                            EditeFlambementZElement(iPortique, .AcrotereDroite, str(21))
                            EditeDeversementElement(iPortique, .AcrotereDroite, str(22))
                            EditeInteractionMNElement(iPortique, .AcrotereDroite, str(23))
                            EditeMethodeGeneraleElement(iPortique, .AcrotereDroite, str(66))
                        End If
                    End If
                End With
            End If
        End If

    End Sub

End Module
