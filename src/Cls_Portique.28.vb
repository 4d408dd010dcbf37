' Loads the restraint positions of one portal frame from a keyword block of a file and merges them
' into the frame's columns, base beams, apex columns or floor beams, and left and right parapets.
' A cls_LinesOfFile built on the "#PORTALFRAME n RESTRAINTS" header fills a keyword dictionary.
' Each element section then reads a restraint count and derives a minimum spacing from the
' element's existing restraint list. For each restraint it reads a position, a type and an
' optional DEFAULT flag, stores the restraint unless it is flagged, and calls the element's
' CheckRestraints. Every step shares the ByRef lDataIsValid flag: a read runs only while the flag
' is True, and the first failed read, failed check or exception leaves it False and stops further
' reading.
Partial Public Class Cls_Portique

    ' --------------------------------------------------------------------------------
    '   LECTURE D'UN PORTIQUE
    ' --------------------------------------------------------------------------------
    Public Sub OpenPortique_Maintiens( _
    ByVal FileName As String, _
    ByRef lDataIsValid As Boolean, _
    ByVal iPortique As Integer)
        Dim strKeyWord As String
        ' Keyword-to-value table given to CreationBloc; every later read looks up its key here,
        ' and the Finally block empties it once reading ends.
        Dim dicDescriptors As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim Index As Integer

        Dim iBlocView As cls_LinesOfFile

        ' The header number is iPortique + 1, so frame index 0 reads the block headed
        ' "#PORTALFRAME 1 RESTRAINTS".
        iBlocView = New cls_LinesOfFile(FileName, "#PORTALFRAME " & iPortique + 1 & " RESTRAINTS")
        ' This call runs before the Try, so an exception raised here is not turned into
        ' lDataIsValid = False by the handler below and goes straight to the caller.
        Call iBlocView.CreationBloc(dicDescriptors)

        Try
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim l As Integer
            Dim m As Integer
            Dim n As Integer
            Dim o As Integer
            Dim p As Integer
            Dim q As Integer
            ' Holds the slot of the column's restraint list after which the new restraint is
            ' inserted, or -1 when no gap strictly contains its position.
            Dim NbMaintienFaitage As Integer

            Dim NbRestraints As Integer
            Dim dist As Double

            ' Scratch restraint that is refilled for each entry read. The lists receive New
            ' Cls_Maintien(Maintien) built from it, not this object.
            Dim Maintien As Cls_Maintien = Nothing

            '*================*
            '* LES PORTEAUX   *
            '*================*
            '   MAINTIENS
            If lDataIsValid Then

                ' Columns are numbered from 1 in the keys, so Poteaux(0) reads "COLUMN 1 ..."
                ' entries.
                For i = 0 To Poteaux.Count - 1

                    'Nombre de maintien : 
                    If lDataIsValid Then
                        strKeyWord = "COLUMN " & i + 1 & " NBRESTRAINTS"
                        ' ValideSaisieTextBox returns 0 for an accepted value and fills its last
                        ' argument. The count is read with 0 and Limits.NBRESTRAINTSMAX as its
                        ' range arguments. A missing key makes Dictionary.Item throw
                        ' KeyNotFoundException, which the Catch turns into lDataIsValid = False.
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                          True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                          NbRestraints) = 0)
                    End If

                    'Calcul maintien intermediaire
                    If lDataIsValid Then
                        ' Minimum gap between restraints, taken from the second entry of the
                        ' column's list before any restraint is added. For example, with
                        ' Maintiens(1) at 6.0 and a limit of 5, dist is 6.0 / 6 = 1.0. The list
                        ' must already hold at least two entries, or the index throws and the
                        ' Catch marks the data invalid.
                        dist = (Poteaux(i).Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
                    End If

                    If lDataIsValid Then
                        ' A count of 0 skips this loop and leaves the column's list unchanged, but
                        ' the CheckRestraints call below still runs.
                        For j = 1 To NbRestraints
                            Maintien = New Cls_Maintien

                            ' Lecture de la position en X
                            If lDataIsValid Then
                                strKeyWord = "COLUMN " & i + 1 & " RESTRAINT " & j & " X"
                                ' Accepted positions lie between Maintiens(j - 1).Position + dist
                                ' and the last entry's Position - dist. Each restraint must
                                ' therefore sit at least dist beyond slot j - 1 of the list as it
                                ' stands after the previous inserts, and at least dist before the
                                ' far end.
                                lDataIsValid = (ValideSaisieTextBox( _
                                                dicDescriptors.Item(strKeyWord), _
                                                                  True, True, (Poteaux(i).Maintiens((j - 1)).Position) + dist, True, True, (Poteaux(i)).Maintiens(Poteaux(i).Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                                  Maintien.Position) = 0)
                            End If

                            ' Lecture du type de maintien
                            If lDataIsValid Then
                                strKeyWord = "COLUMN " & i + 1 & " RESTRAINT " & j & " TYPE"
                                ' The type accepts values from 0 to 2 under the same range
                                ' arguments pattern as the count.
                                lDataIsValid = (ValideSaisieTextBox( _
                                                dicDescriptors.Item(strKeyWord), _
                                                                    True, True, 0, True, True, 2, 1, True, _
                                                                    Maintien.Type) = 0)
                            End If

                            'Lecture DEFAULT
                            Index = 0
                            ' Index was reset to 0 just above on every pass, so a DEFAULT of 1 on
                            ' one restraint does not carry over to the next.
                            If lDataIsValid Then
                                ' The DEFAULT key is optional, and when it is absent Index stays
                                ' 0. When present it must be 0 or 1; a value of 1 means the
                                ' restraint is validated but not added to the list.
                                If dicDescriptors.ContainsKey("COLUMN " & i + 1 & " RESTRAINT " & j & " " & "DEFAULT") Then
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item("COLUMN " & i + 1 & " RESTRAINT " & j & " " & "DEFAULT"), _
                                                                        True, True, 0, True, True, 1, 1, True, Index) = 0)

                                End If
                            End If

                            'Classement du maintient simple 
                            If lDataIsValid AndAlso Index = 0 Then
                                ' Columns place the new restraint by position rather than by read
                                ' order. The loop below looks for the first pair of neighbours
                                ' whose positions enclose the new one.
                                NbMaintienFaitage = -1

                                For k = 0 To Poteaux(i).Maintiens.Count - 2
                                    ' Both comparisons are strict, so a position equal to an
                                    ' existing entry matches no gap. For example, positions 0, 4
                                    ' and 10 with a new restraint at 6 stop at k = 1, and the
                                    ' restraint is inserted at slot 2, giving 0, 4, 6, 10.
                                    If Poteaux(i).Maintiens(k).Position < Maintien.Position AndAlso Poteaux(i).Maintiens(k + 1).Position > Maintien.Position Then
                                        NbMaintienFaitage = k
                                        Exit For
                                    End If
                                Next
                                ' When no gap is found, the restraint is dropped without marking
                                ' the data invalid.
                                If NbMaintienFaitage > -1 Then
                                    Poteaux(i).Maintiens.Insert( _
                                    NbMaintienFaitage + 1, _
                                    New Cls_Maintien(Maintien))
                                End If
                            End If

                            ' Stops this column's restraint loop at the first failed read; the
                            ' flag then skips the check below and ends the column loop.
                            If Not lDataIsValid Then Exit For
                        Next
                    End If

                    ' CheckRestraints runs once per column, after all its restraints are merged.
                    ' AndAlso skips it when a read has already failed.
                    lDataIsValid = (lDataIsValid AndAlso Poteaux(i).CheckRestraints())
                    If Not lDataIsValid Then Exit For
                Next
            End If

            '*============================*
            '* LES POUTRES AU NIVEAU FOND *
            '*============================*
            If lDataIsValid Then
                ' Base beams use the same key pattern with "BEAM", but they store restraints in
                ' read order instead of searching for a gap.
                For l = 0 To Poutres.Count - 1

                    'Nombre de maintien : 
                    If lDataIsValid Then
                        strKeyWord = "BEAM " & l + 1 & " NBRESTRAINTS"
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                        True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                        NbRestraints) = 0)
                    End If

                    'Calcul maintien intermediaire
                    If lDataIsValid Then
                        ' Same spacing rule as for columns, taken from the beam's list before it
                        ' is extended.
                        dist = (Poutres(l).Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
                    End If

                    If lDataIsValid Then
                        For m = 1 To NbRestraints
                            Maintien = New Cls_Maintien

                            ' Lecture de la position en X
                            If lDataIsValid Then
                                strKeyWord = "BEAM " & l + 1 & " RESTRAINT " & m & " X"
                                ' Restraint m fills slot m below, so slot m - 1 is the previous
                                ' restraint, or the list's first entry when m = 1. Positions must
                                ' therefore rise by at least dist from one restraint to the next
                                ' and stay dist short of the last entry.
                                lDataIsValid = (ValideSaisieTextBox( _
                                                dicDescriptors.Item(strKeyWord), _
                                                                    True, True, (Poutres(l).Maintiens(m - 1).Position) + dist, True, True, (Poutres(l)).Maintiens(Poutres(l).Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                                    Maintien.Position) = 0)
                            End If

                            ' Lecture du type de maintien
                            If lDataIsValid Then
                                strKeyWord = "BEAM " & l + 1 & " RESTRAINT " & m & " TYPE"
                                lDataIsValid = (ValideSaisieTextBox( _
                                                dicDescriptors.Item(strKeyWord), _
                                                                    True, True, 0, True, True, 2, 1, True, _
                                                                    Maintien.Type) = 0)
                            End If

                            'Lecture DEFAULT
                            Index = 0
                            If lDataIsValid Then
                                If dicDescriptors.ContainsKey("BEAM " & l + 1 & " RESTRAINT " & m & " " & "DEFAULT") Then
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item("BEAM " & l + 1 & " RESTRAINT " & m & " " & "DEFAULT"), _
                                                                        True, True, 0, True, True, 1, 1, True, Index) = 0)

                                End If
                            End If

                            'Classement du maintient simple 
                            If lDataIsValid AndAlso Index = 0 Then
                                ' A copy of the current last entry is appended, then slot m is
                                ' overwritten with the new restraint. When every restraint is
                                ' stored, starting from [start, end] the first restraint gives
                                ' [start, end, end] and then [start, N1, end], and the second
                                ' gives [start, N1, N2, end].
                                Poutres(l).Maintiens.Add(New Cls_Maintien(Poutres(l).Maintiens(Poutres(l).Maintiens.Count - 1)))
                                Poutres(l).Maintiens(m) = New Cls_Maintien(Maintien)
                            End If

                            If Not lDataIsValid Then Exit For
                        Next

                    End If
                    ' Unlike the later sections, the beam check runs once per beam, after its
                    ' restraint loop.
                    lDataIsValid = (lDataIsValid AndAlso Poutres(l).CheckRestraints())
                    If Not lDataIsValid Then Exit For
                Next
            End If

            '*============================*
            '* LES POTEAUX AU FAITAGE     *
            '*============================*
            If lDataIsValid Then
                ' Runs over indexes 0 to Poteaux.Count - 2, one fewer than there are columns, and
                ' the keys use m + 1. ElementEnTravee(m) chooses which of the two readers below
                ' runs for each index.
                For m = 0 To Poteaux.Count - 2
                    ' The two type tests are separate Ifs, but they compare against different enum
                    ' values, so each index takes at most one branch. An index of any other type
                    ' reads nothing.
                    If ElementEnTravee(m) = enu_ElementEnTravee.PoteauFaitage Then

                        'Nombre de maintien : 
                        If lDataIsValid Then
                            strKeyWord = "APEXCOL " & m + 1 & " NBRESTRAINTS"
                            lDataIsValid = (ValideSaisieTextBox( _
                                            dicDescriptors.Item(strKeyWord), _
                                                            True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                            NbRestraints) = 0)
                        End If

                        'Calcul maintien intermediaire
                        If lDataIsValid Then
                            ' PoteauxFaitage is indexed by the same m as ElementEnTravee, so it
                            ' needs an entry at every index flagged as an apex column; otherwise
                            ' the exception ends reading through the Catch.
                            dist = (PoteauxFaitage(m).Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
                        End If

                        If lDataIsValid Then
                            For n = 1 To NbRestraints

                                Maintien = New Cls_Maintien

                                ' Lecture de la position en X
                                If lDataIsValid Then
                                    strKeyWord = "APEXCOL " & m + 1 & " RESTRAINT " & n & " X"
                                    ' Same bounds rule as for beams: at least dist above slot n -
                                    ' 1 and at least dist below the last entry.
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item(strKeyWord), _
                                                                        True, True, (PoteauxFaitage(m).Maintiens(n - 1).Position) + dist, True, True, (PoteauxFaitage(m)).Maintiens(PoteauxFaitage(m).Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                                        Maintien.Position) = 0)
                                End If

                                ' Lecture du type de maintien
                                If lDataIsValid Then
                                    strKeyWord = "APEXCOL " & m + 1 & " RESTRAINT " & n & " TYPE"
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item(strKeyWord), _
                                                                        True, True, 0, True, True, 2, 1, True, _
                                                                        Maintien.Type) = 0)
                                End If

                                'Lecture DEFAULT
                                Index = 0
                                If lDataIsValid Then
                                    If dicDescriptors.ContainsKey("APEXCOL " & m + 1 & " RESTRAINT " & n & " " & "DEFAULT") Then
                                        lDataIsValid = (ValideSaisieTextBox( _
                                                        dicDescriptors.Item("APEXCOL " & m + 1 & " RESTRAINT " & n & " " & "DEFAULT"), _
                                                                            True, True, 0, True, True, 1, 1, True, Index) = 0)

                                    End If
                                End If

                                'Classement du maintient simple 
                                If lDataIsValid AndAlso Index = 0 Then
                                    ' Same append-then-overwrite scheme as for beams, so stored
                                    ' restraints take slots 1 to n in read order ahead of the end
                                    ' entry.
                                    PoteauxFaitage(m).Maintiens.Add(New Cls_Maintien(PoteauxFaitage(m).Maintiens(PoteauxFaitage(m).Maintiens.Count - 1)))
                                    PoteauxFaitage(m).Maintiens(n) = New Cls_Maintien(Maintien)
                                End If

                                ' Here the check runs after each restraint rather than once per
                                ' element. With a count of 0, CheckRestraints is not called for
                                ' this apex column.
                                lDataIsValid = (lDataIsValid AndAlso PoteauxFaitage(m).CheckRestraints())
                                If Not lDataIsValid Then Exit For
                            Next
                        End If
                    End If
                    ' Floor beams repeat the apex-column sequence, using "FLOORBEAM" keys and the
                    ' PoutresPlancher list, which is also indexed by m.
                    If ElementEnTravee(m) = enu_ElementEnTravee.PoutrePlancher Then

                        'Nombre de maintien : 
                        If lDataIsValid Then
                            strKeyWord = "FLOORBEAM " & m + 1 & " NBRESTRAINTS"
                            lDataIsValid = (ValideSaisieTextBox( _
                                            dicDescriptors.Item(strKeyWord), _
                                                                True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                                NbRestraints) = 0)
                        End If

                        'Calcul maintien intermediaire
                        If lDataIsValid Then
                            ' Minimum spacing from the floor beam's second list entry, taken
                            ' before any restraint is added.
                            dist = (PoutresPlancher(m).Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
                        End If

                        If lDataIsValid Then
                            For o = 1 To NbRestraints

                                Maintien = New Cls_Maintien

                                ' Lecture de la position en X
                                If lDataIsValid Then
                                    strKeyWord = "FLOORBEAM " & m + 1 & " RESTRAINT " & o & " X"
                                    ' Bounds are slot o - 1 plus dist and the last entry minus
                                    ' dist, as in the other ordered sections.
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item(strKeyWord), _
                                                                        True, True, (PoutresPlancher(m).Maintiens(o - 1).Position) + dist, True, True, (PoutresPlancher(m)).Maintiens(PoutresPlancher(m).Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                                        Maintien.Position) = 0)
                                End If

                                ' Lecture du type de maintien
                                If lDataIsValid Then
                                    strKeyWord = "FLOORBEAM " & m + 1 & " RESTRAINT " & o & " TYPE"
                                    lDataIsValid = (ValideSaisieTextBox( _
                                                    dicDescriptors.Item(strKeyWord), _
                                                                        True, True, 0, True, True, 2, 1, True, _
                                                                        Maintien.Type) = 0)
                                End If

                                'Lecture DEFAULT
                                Index = 0
                                If lDataIsValid Then
                                    If dicDescriptors.ContainsKey("FLOORBEAM " & m + 1 & " RESTRAINT " & o & " " & "DEFAULT") Then
                                        lDataIsValid = (ValideSaisieTextBox( _
                                                        dicDescriptors.Item("FLOORBEAM " & m + 1 & " RESTRAINT " & o & " " & "DEFAULT"), _
                                                                            True, True, 0, True, True, 1, 1, True, Index) = 0)

                                    End If
                                End If

                                'Classement du maintient simple 
                                If lDataIsValid AndAlso Index = 0 Then
                                    ' Appends a copy of the last entry, then places restraint o at
                                    ' slot o.
                                    PoutresPlancher(m).Maintiens.Add(New Cls_Maintien(PoutresPlancher(m).Maintiens(PoutresPlancher(m).Maintiens.Count - 1)))
                                    PoutresPlancher(m).Maintiens(o) = New Cls_Maintien(Maintien)
                                End If

                                ' Checked after each restraint, whether stored or skipped by
                                ' DEFAULT, as for apex columns.
                                lDataIsValid = (lDataIsValid AndAlso PoutresPlancher(m).CheckRestraints())
                                If Not lDataIsValid Then Exit For
                            Next
                        End If

                    End If

                    ' Ends the index loop on the first failure from either branch.
                    If Not lDataIsValid Then Exit For
                Next
            End If

            '*====================*
            '* L'ACROTERE GAUCHE *
            '*====================*
            If lDataIsValid Then
                'Nombre de maintien : 
                strKeyWord = "PARAPET LEFT NBRESTRAINTS"
                ' The parapets are single elements, so their keys carry no element number, only
                ' the restraint number, as in "PARAPET LEFT RESTRAINT p X".
                lDataIsValid = (ValideSaisieTextBox( _
                                dicDescriptors.Item(strKeyWord), _
                                                    True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                    NbRestraints) = 0)
            End If

            'Calcul maintien intermediaire
            If lDataIsValid Then
                ' Same spacing rule applied to the left parapet's list, which must already hold at
                ' least two entries.
                dist = (AcrotereGauche.Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
            End If

            If lDataIsValid Then
                For p = 1 To NbRestraints

                    Maintien = New Cls_Maintien

                    ' Lecture de la position en X
                    If lDataIsValid Then
                        strKeyWord = "PARAPET LEFT RESTRAINT " & p & " X"
                        ' Bounds as for beams: at least dist above slot p - 1 and at least dist
                        ' below the last entry.
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                        True, True, (AcrotereGauche.Maintiens(p - 1).Position) + dist, True, True, (AcrotereGauche).Maintiens(AcrotereGauche.Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                        Maintien.Position) = 0)
                    End If

                    ' Lecture du type de maintien
                    If lDataIsValid Then
                        strKeyWord = "PARAPET LEFT RESTRAINT " & p & " TYPE"
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                            True, True, 0, True, True, 2, 1, True, _
                                                            Maintien.Type) = 0)
                    End If

                    'Lecture DEFAULT
                    Index = 0
                    If lDataIsValid Then
                        If dicDescriptors.ContainsKey("PARAPET LEFT RESTRAINT " & p & " " & "DEFAULT") Then
                            lDataIsValid = (ValideSaisieTextBox( _
                                            dicDescriptors.Item("PARAPET LEFT RESTRAINT " & p & " " & "DEFAULT"), _
                                                                True, True, 0, True, True, 1, 1, True, Index) = 0)
                        End If
                    End If

                    'Classement du maintient simple 
                    If lDataIsValid AndAlso Index = 0 Then
                        ' Same append-then-overwrite ordering as for beams.
                        AcrotereGauche.Maintiens.Add(New Cls_Maintien(AcrotereGauche.Maintiens(AcrotereGauche.Maintiens.Count - 1)))
                        AcrotereGauche.Maintiens(p) = New Cls_Maintien(Maintien)
                    End If


                    ' Per-restraint check, as in the apex-column and floor-beam sections.
                    lDataIsValid = (lDataIsValid AndAlso AcrotereGauche.CheckRestraints())
                    If Not lDataIsValid Then Exit For
                Next
            End If
            '*====================*
            '* L'ACROTERE DROITE *
            '*====================*
            If lDataIsValid Then
                'Nombre de maintien : 
                strKeyWord = "PARAPET RIGHT NBRESTRAINTS"
                ' The right parapet repeats the left-parapet sequence with "PARAPET RIGHT" keys
                ' and AcrotereDroite.
                lDataIsValid = (ValideSaisieTextBox( _
                                dicDescriptors.Item(strKeyWord), _
                                                    True, True, 0, True, True, Limits.NBRESTRAINTSMAX, 1, True, _
                                                    NbRestraints) = 0)
            End If

            'Calcul maintien intermediaire
            If lDataIsValid Then
                ' Minimum spacing from AcrotereDroite's second entry, taken before any restraint
                ' is added.
                dist = (AcrotereDroite.Maintiens(1).Position) / (Limits.NBRESTRAINTSMAX + 1)
            End If

            If lDataIsValid Then
                For q = 1 To NbRestraints

                    Maintien = New Cls_Maintien

                    ' Lecture de la position en X
                    If lDataIsValid Then
                        strKeyWord = "PARAPET RIGHT RESTRAINT " & q & " X"
                        ' Bounds as for the left parapet: at least dist above slot q - 1 and at
                        ' least dist below the last entry.
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                        True, True, (AcrotereDroite.Maintiens(q - 1).Position) + dist, True, True, (AcrotereDroite).Maintiens(AcrotereDroite.Maintiens.Count - 1).Position - dist, kUnitLongueur(0), False, _
                                                        Maintien.Position) = 0)
                    End If

                    ' Lecture du type de maintien
                    If lDataIsValid Then
                        strKeyWord = "PARAPET RIGHT RESTRAINT " & q & " TYPE"
                        lDataIsValid = (ValideSaisieTextBox( _
                                        dicDescriptors.Item(strKeyWord), _
                                                            True, True, 0, True, True, 2, 1, True, _
                                                            Maintien.Type) = 0)
                    End If

                    'Lecture DEFAULT
                    Index = 0
                    If lDataIsValid Then
                        If dicDescriptors.ContainsKey("PARAPET RIGHT RESTRAINT " & q & " " & "DEFAULT") Then
                            lDataIsValid = (ValideSaisieTextBox( _
                                            dicDescriptors.Item("PARAPET RIGHT RESTRAINT " & q & " " & "DEFAULT"), _
                                                                True, True, 0, True, True, 1, 1, True, Index) = 0)
                        End If
                    End If

                    'Classement du maintient simple 
                    If lDataIsValid AndAlso Index = 0 Then
                        ' Appends a copy of the last entry, then places restraint q at slot q.
                        AcrotereDroite.Maintiens.Add(New Cls_Maintien(AcrotereDroite.Maintiens(AcrotereDroite.Maintiens.Count - 1)))
                        AcrotereDroite.Maintiens(q) = New Cls_Maintien(Maintien)
                    End If


                    ' Per-restraint check; a failure ends the loop and the method.
                    lDataIsValid = (lDataIsValid AndAlso AcrotereDroite.CheckRestraints())
                    If Not lDataIsValid Then Exit For
                Next
            End If

            '--- Gestion d'erreur de lecture
        Catch ex As Exception
            ' Any exception inside the Try ends reading with the flag False, such as a missing
            ' key, a list index out of range, or an error inside a called method. Restraints
            ' already added to element lists stay in place.
            lDataIsValid = False
        Finally

            ' Runs on success and on failure alike, so the keyword table is emptied whenever the
            ' Try is left.
            dicDescriptors.Clear()
        End Try
    End Sub
    '=> END-Function OpenPortique_Maintiens
End Class
