' Reads the load data of one portal frame from a keyed text block and rebuilds its load cases and
' the point and distributed loads on its columns, beams, apex columns, floor beams and both
' parapets. A cls_LinesOfFile object finds the block for the frame number and fills a string
' dictionary. Every value then goes through Mod_Outils.ValideSaisieTextBox, and a read counts only
' when that call returns 0. One ByRef Boolean gates every step, so the first failed read or
' exception blocks all later reading. Load cases come first because user cases inserted there
' shift the case indexes used later.
Option Strict Off
Option Explicit On

Partial Public Class Cls_Portique
    ''' <summary>
    ''' Ouvre l'ensemble des données de charges
    ''' </summary>
    ''' <param name="FileName">Fichier contenant les données</param>
    ''' <param name="lDataIsValid">Le bloc est-il valide</param>
    ''' <param name="iPortique">Indice du portique (de 0 à NbPortique-1)</param>
    ''' <param name="MyVersion">Version du fichier à lire</param>
    Public Sub OpenPortique_Charges(ByVal FileName As String, _
                                    ByRef lDataIsValid As Boolean, _
                                    ByVal iPortique As Integer, _
                                    ByVal MyVersion As Double)
        ' Reused scratch integer. The load-case loop first stores each case's TYPE code here, and
        ' the compatibility loop then stores each listed case number in it. Its value only means
        ' something right after the read that set it; the next read overwrites it, so code added
        ' between reads must not assume it still holds a type or a case number.
        Dim NbCasCharges As Integer
        ' Short that receives every 0/1 flag read in this method: first DEADWEIGHT, then the
        ' ACTIVE field of each load case and of each load. Every flag is compared with 1 and
        ' turned into a Boolean straight after its read, before the next read reuses the variable.
        ' A value read but not converted at once is lost.
        Dim lPoids As Short
        ' Count reused through the whole method. NBLOADCASES fills it for the load-case loop and
        ' the compatibility lists. Each later NBCONLOADS and NBDISLOADS read then overwrites it
        ' with the number of loads on one element. After the load-case section it no longer holds
        ' the number of cases, so new code there must not use it as that.
        Dim NbUserLoadCases As Integer
        ' Tokens of one COMPATIBLE field. The array is rebuilt for each load case, either by
        ' splitting on spaces or as a one-element array holding the whole field.
        Dim tabCompatible() As String
        ' Key/value pairs of the block, keyed by strings such as "LOADCASE 2 TYPE" or "BEAM 1
        ' CONLOAD 3 X". Every lookup goes through Item, and Dictionary.Item throws
        ' KeyNotFoundException for a missing key. The Catch below turns that into lDataIsValid =
        ' False, so an absent key fails the whole read instead of falling back to a default value.
        Dim Valeurs As New Dictionary(Of String, String)
        ' The block header comes from the zero-based frame index plus one. For example, iPortique
        ' 0 selects the block "#PORTALFRAME 1 LOADS", and iPortique 2 selects "#PORTALFRAME 3
        ' LOADS".
        Dim cDataOfBloc As New cls_LinesOfFile(FileName, "#PORTALFRAME " & CStr(iPortique + 1) & " LOADS")
        ' Number of user load cases inserted into CasCharges during this read, starting from 0.
        ' Each distributed-load section adds it to the case index of the loads already held by the
        ' element. It must therefore reach its final value in the load-case loop, before any of
        ' those sections run.
        Dim iCasCharge2 As Integer = 0
        ' Scratch objects that the With blocks fill field by field. The loops create a fresh one
        ' for each load, and each valid one is stored as a new object constructed from it. Values
        ' from one load therefore cannot carry over into the next.
        Dim ChargeConcentree As Cls_ChargesConcentrees = Nothing
        Dim ChargeRepartie As Cls_ChargesReparties = Nothing

        ' CreationBloc fills Valeurs before the Try starts. An exception raised inside it
        ' therefore goes to the caller and does not set lDataIsValid to False, and the Finally
        ' that empties Valeurs does not run for it.
        cDataOfBloc.CreationBloc(Valeurs)
        ' Everything up to End Try is guarded. Any exception, such as a key missing from Valeurs
        ' or an index past the end of a list, lands in the Catch. The Catch only sets the flag to
        ' False; changes already made to the model before the exception stay in place.
        Try
            '   Lecture du nombre de cas
            If lDataIsValid Then
                ' The caller's value of lDataIsValid is a precondition. If the caller passes
                ' False, nothing is parsed, no list changes and FindLoadsMax is not run. Across
                ' this method the ninth argument is True for counts, codes, flags and indexes, and
                ' False for Psi, phi, positions, forces, moments and intensities. NBLOADCASES
                ' passes False for the two flags that precede the upper bound, as every count read
                ' here does.
                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("NBLOADCASES"), _
                                                                True, _
                                                                True, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                0, _
                                                                1, _
                                                                True, _
                                                                NbUserLoadCases) = 0
                If lDataIsValid Then
                    ' DEADWEIGHT is a 0/1 flag, read with 0 and 1 as the bounds passed. It is only
                    ' kept in lPoids for now. It becomes lDeadWeight after both header values have
                    ' passed, which leaves the earlier value of lDeadWeight in place when the
                    ' header is rejected.
                    lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("DEADWEIGHT"), _
                                                                    True, _
                                                                    True, _
                                                                    0, _
                                                                    True, _
                                                                    True, _
                                                                    1, _
                                                                    1, _
                                                                    True, _
                                                                    lPoids) = 0
                End If
            End If


            If lDataIsValid Then
                ' lDeadWeight is True when the flag read is 1 and False when it is 0. It is later
                ' copied to the first one or two existing distributed loads of every element, so
                ' it must be assigned before those sections run.
                lDeadWeight = (lPoids = 1)
                ' Walks the load cases in file order. Keys are numbered from 1 while i counts from
                ' 0, so i = 0 reads "LOADCASE 1 ...". The order matters: an insertion at i moves
                ' every later case up one slot. The entries for i + 1 onward are then matched
                ' against the shifted list, so each file entry lines up with the slot of the same
                ' number.
                For i As Integer = 0 To NbUserLoadCases - 1
                    If lDataIsValid Then
                        ' TYPE is a code with 0 and 4 as the bounds passed. Only the value 0 is
                        ' tested below. Together with i > 0 it marks a user case that has to be
                        ' inserted into CasCharges. Any other code means the case at index i
                        ' already exists and keeps its own data.
                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " TYPE"), _
                                                                        True, _
                                                                        True, _
                                                                        0, _
                                                                        True, _
                                                                        True, _
                                                                        4, _
                                                                        1, _
                                                                        True, _
                                                                        NbCasCharges) = 0
                    End If
                    If lDataIsValid Then
                        ' ACTIVE is read and checked for every load case. Its value is applied
                        ' only to an inserted case or to an existing case at i > 0. For the first
                        ' case the value is validated and then discarded.
                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " ACTIVE"), _
                                                                        True, _
                                                                        True, _
                                                                        0, _
                                                                        True, _
                                                                        True, _
                                                                        1, _
                                                                        1, _
                                                                        True, _
                                                                        lPoids) = 0
                    End If
                    ' Two paths follow. A TYPE of 0 at a position after the first creates a new
                    ' user case from the block. Otherwise, the case already at index i is kept and
                    ' only its active state may change.
                    If lDataIsValid Then
                        '   Il s'agit d'un CDC non propre. On lit le fichier !
                        If NbCasCharges = 0 AndAlso _
                                i > 0 Then
                            '   Il s'agit d'un cas d'insertion
                            iCasCharge2 += 1
                            ' Insertion grows the list by one and moves entries up. For example,
                            ' with cases [A, B, C] and i = 1, Add makes four slots. The loop
                            ' copies C into slot 3 and then B into slot 2, giving [A, B, B, C].
                            ' The next statement replaces slot 1 with the new user case, giving
                            ' [A, U, B, C]. iCasCharge2 counts one more insertion.
                            CasCharges.Add(New Cls_CasDeCharges)
                            ' The loop runs downward so that each slot is copied before it is
                            ' overwritten; running upward would spread one entry into every slot
                            ' above i. When i is already the index of the new last slot, the loop
                            ' has nothing to move.
                            For j As Integer = CasCharges.Count - 1 To i + 1 Step -1
                                ' Each moved slot receives a new Cls_CasDeCharges constructed from
                                ' the entry below it. The two neighbouring slots therefore hold
                                ' separate objects rather than one reference stored twice.
                                CasCharges.Item(j) = New Cls_CasDeCharges(CasCharges.Item(j - 1))
                            Next j
                            ' The inserted case is typed User, and its notation and description
                            ' come straight from the NOTATION and DESCRIPTION keys. The four 1.0
                            ' arguments are only starting values. Psi0, Psi1 and Psi2 are
                            ' overwritten by the PSI reads a few steps later.
                            CasCharges.Item(i) = New Cls_CasDeCharges(Enu_TypeCasCharges.User, _
                                                                              Valeurs.Item("LOADCASE " & CStr(i + 1) & " NOTATION"), _
                                                                              Valeurs.Item("LOADCASE " & CStr(i + 1) & " DESCRIPTION"), _
                                                                              1.0, _
                                                                              1.0, _
                                                                              1.0, _
                                                                              1.0)
                            ' Notations must be unique. The new case is compared with every other
                            ' entry, including cases inserted earlier in this loop, and one match
                            ' fails the read. For example, inserting notation "Q" when another
                            ' case already has "Q" sets lDataIsValid to False, and the search
                            ' stops at that match.
                            For j As Integer = 0 To CasCharges.Count - 1
                                If (j <> i) AndAlso (CasCharges.Item(j).Notation = CasCharges.Item(i).Notation) Then
                                    lDataIsValid = False
                                    Exit For
                                End If
                            Next j
                            If lDataIsValid Then
                                ' The ACTIVE flag read above is applied to the inserted case only
                                ' after the uniqueness check passes. A case whose notation is
                                ' rejected keeps its starting active state.
                                CasCharges.Item(i).lActive = (lPoids = 1)
                            End If

                            If lDataIsValid Then
                                ' PSI0, PSI1 and PSI2 are read with 0 and 1 as the bounds passed,
                                ' straight into the new case. AndAlso stops at the first call that
                                ' does not return 0, so a bad PSI0 leaves PSI1 and PSI2 unread.
                                ' When a ByRef argument is a property, VB writes the result back
                                ' to it after the call.
                                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " PSI0"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                1, _
                                                                                1, _
                                                                                False, _
                                                                                CasCharges.Item(i).Psi0) = 0 AndAlso _
                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " PSI1"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                1, _
                                                                                1, _
                                                                                False, _
                                                                                CasCharges.Item(i).Psi1) = 0 AndAlso _
                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " PSI2"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                1, _
                                                                                1, _
                                                                                False, _
                                                                                CasCharges.Item(i).Psi2) = 0


                            End If
                        Else
                            '   Cas propre
                            If i > 0 Then
                                If lDataIsValid Then
                                    ' A case already present at index i keeps all of its data
                                    ' except its active state, which comes from the file. Index 0
                                    ' is left out, so the first case keeps whatever active state
                                    ' it had before this method was called.
                                    CasCharges.Item(i).lActive = (lPoids = 1)
                                End If
                            End If
                        End If
                    End If

                    '   Lecture des cas de charges compatibles
                    If lDataIsValid Then
                        ' COMPATIBLE lists the 1-based numbers of the cases that may be combined
                        ' with case i, separated by spaces, for example "1 3".
                        Dim tChaine As String = _
                                Valeurs.Item("LOADCASE " & CStr(i + 1) & " COMPATIBLE")

                        ' IndexOf returns 0 when the text starts with a space and -1 when it has
                        ' no space. Both values fall to the Else branch, which keeps the whole
                        ' field as one token. Only a space after the first character triggers the
                        ' split. For example, "1 3" gives {"1", "3"}, while "2" gives {"2"}.
                        If tChaine.IndexOf(" ") > 0 Then
                            ' String.Split on one space character keeps empty tokens between
                            ' consecutive spaces and after a trailing space. Every token, empty or
                            ' not, is still handed to the validator below.
                            tabCompatible = tChaine.Split(CType(" ", Char))
                        Else
                            ReDim tabCompatible(0)
                            tabCompatible(0) = tChaine
                        End If

                        ' The flag list is rebuilt from scratch for case i. It first holds one
                        ' False per load case, and the listed cases are then set to True, so any
                        ' case not named in the field ends up incompatible. Its length is
                        ' NbUserLoadCases, which at this point is still the NBLOADCASES count.
                        CasCharges.Item(i).CompatibleCases.Clear()
                        For j As Integer = 0 To NbUserLoadCases - 1
                            CasCharges.Item(i).CompatibleCases.Add(False)
                        Next j
                        ' Each token must lie between 1 and NbUserLoadCases, the bounds passed.
                        ' Its number is then turned into a zero-based slot. For example, with
                        ' three cases, the field "1 3" sets slots 0 and 2 to True and leaves slot
                        ' 1 False.
                        For j As Integer = 0 To tabCompatible.GetUpperBound(0)
                            If lDataIsValid Then
                                lDataIsValid = Mod_Outils.ValideSaisieTextBox(tabCompatible(j), _
                                                                                True, _
                                                                                True, _
                                                                                1, _
                                                                                True, _
                                                                                True, _
                                                                                NbUserLoadCases, _
                                                                                1, _
                                                                                True, _
                                                                                NbCasCharges) = 0
                            End If
                            ' Leaving before the assignment stops a rejected token from being used
                            ' as a slot number. NbCasCharges may still hold a stale number at that
                            ' point.
                            If Not lDataIsValid Then
                                Exit For
                            End If
                            ' The listed number minus one gives the slot. For example, token "3"
                            ' sets CompatibleCases(2).
                            CasCharges.Item(i).CompatibleCases.Item(NbCasCharges - 1) = True
                        Next j
                    End If
                    ' PHI is read only for files whose version is at least VERSIONS(10). For older
                    ' files, phi keeps whatever value the case already had. When read, it uses 0
                    ' and 1 as the bounds passed.
                    If MyVersion >= VERSIONS(10) Then
                        If lDataIsValid Then
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("LOADCASE " & CStr(i + 1) & " PHI"), True, _
                                                                            True, 0, True, True, 1, 1, False, CasCharges.Item(i).phi) = 0
                        End If
                    End If
                    ' A single failed field ends the load-case loop. The check that follows never
                    ' sets the flag back to True, so the failure stands.
                    If Not lDataIsValid Then
                        Exit For
                    End If
                Next i

                ' Checks the compatibility table over every entry of CasCharges, whether it was
                ' kept or inserted here. Two rules must hold. First, each case is compatible with
                ' itself. Second, compatibility is mutual: if case i lists case j, then case j
                ' must list case i.
                For i As Integer = 0 To CasCharges.Count - 1
                    ' Diagonal rule: case i must name itself. For example, if the field of case 2
                    ' (key "LOADCASE 2") reads "1 3", CompatibleCases(1) is False and the read
                    ' fails.
                    If Not CasCharges.Item(i).CompatibleCases.Item(i) Then
                        lDataIsValid = False
                    Else
                        ' Only pairs above the diagonal are compared, each pair once. With three
                        ' cases the pairs are (0,1), (0,2) and (1,2). For example, if case 0 lists
                        ' "1 2" but case 1 lists only "2", then case 0 claims case 1 while case 1
                        ' does not claim case 0, and the read fails.
                        If i < CasCharges.Count - 1 Then
                            For j As Integer = i + 1 To CasCharges.Count - 1
                                If CasCharges.Item(i).CompatibleCases.Item(j) <> _
                                    CasCharges.Item(j).CompatibleCases.Item(i) Then
                                    lDataIsValid = False
                                    Exit For
                                End If
                            Next j
                        End If
                    End If
                    ' Stops at the first broken rule. Since this loop only ever clears the flag,
                    ' an earlier failure in the load-case loop ends it after the first pass,
                    ' whatever the table holds.
                    If Not lDataIsValid Then
                        Exit For
                    End If
                Next i
            End If


            '   Lecture des cas de charges dûs aux poteaux
            If lDataIsValid Then
                ' One pass per column in Poteaux, with keys numbered iPot + 1, so Poteaux(0) reads
                ' "COLUMN 1 ...". Each pass reads the point-load count and the point loads, then
                ' the distributed-load count. It then remaps the kept distributed loads, sets
                ' their self-weight state and appends the user distributed loads.
                For iPot As Integer = 0 To Poteaux.Count - 1

                    If lDataIsValid Then
                        ' The column's point-load count overwrites NbUserLoadCases. From here on
                        ' that variable counts the loads of one element, not load cases.
                        lDataIsValid = _
                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " NBCONLOADS"), _
                                                            True, _
                                                            True, _
                                                            0, _
                                                            False, _
                                                            False, _
                                                            0, _
                                                            1, _
                                                            True, _
                                                            NbUserLoadCases) = 0
                    End If
                    '   Lecture des charges ponctuelles
                    If lDataIsValid Then
                        ' The column's point loads are rebuilt entirely from the file. The list is
                        ' emptied first, so a count of 0 leaves the column with no point loads at
                        ' all.
                        Poteaux.Item(iPot).ChargesConcentrees.Clear()
                        For iCas As Integer = 0 To NbUserLoadCases - 1
                            ' A new scratch object for each load keeps the fields of one load from
                            ' leaking into the next.
                            ChargeConcentree = New Cls_ChargesConcentrees
                            With ChargeConcentree
                                If lDataIsValid Then
                                    ' One AndAlso chain reads eight fields, stopping at the first
                                    ' failure. LOADCASE is a zero-based index bounded by
                                    ' CasCharges.Count - 1, which already counts inserted cases. X
                                    ' uses the factor kUnitLongueur(0). POSITION and SYSTEM are
                                    ' codes with 0 and 2 as bounds. FH and FV use kUnitForce(2),
                                    ' and M uses kUnitForce(2) * kUnitLongueur(0), a force times a
                                    ' length. ACTIVE is 0/1. FH, FV and M pass False for the first
                                    ' two flags.
                                    lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                    True, _
                                                                                    True, _
                                                                                    0.0, _
                                                                                    True, _
                                                                                    True, _
                                                                                    CasCharges.Count - 1.0, _
                                                                                    1.0, _
                                                                                    True, _
                                                                                    .iCasDeCharges) = 0 AndAlso _
                                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .x) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                                 True, _
                                                                                                 True, _
                                                                                                 0, _
                                                                                                 True, _
                                                                                                 True, _
                                                                                                 2, _
                                                                                                 1, _
                                                                                                 True, _
                                                                                                 .PositionVerticale) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                2, _
                                                                                                1, _
                                                                                                True, _
                                                                                                .Repere) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2), _
                                                                                                False, _
                                                                                                .Fh) = 0 AndAlso _
                                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2), _
                                                                                                False, _
                                                                                                .Fv) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) * kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .M) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                1, _
                                                                                                1, _
                                                                                                True, _
                                                                                                lPoids) = 0
                                End If
                                If lDataIsValid Then
                                    ' A point load is stored only when every field in its chain
                                    ' has passed. The list receives a new Cls_ChargesConcentrees
                                    ' constructed from the scratch object, and the next pass
                                    ' creates a fresh scratch object anyway.
                                    .lActive = (lPoids = 1)
                                    Poteaux.Item(iPot).ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                                End If
                            End With
                        Next iCas
                    End If
                    '   Lecture des charges réparties
                    If lDataIsValid Then
                        ' The distributed-load count replaces NbUserLoadCases again and sets how
                        ' many user distributed loads are appended below.
                        lDataIsValid = _
                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " NBDISLOADS"), _
                                                            True, _
                                                            True, _
                                                            0, _
                                                            False, _
                                                            False, _
                                                            0, _
                                                            1, _
                                                            True, _
                                                            NbUserLoadCases) = 0
                    End If
                    If lDataIsValid Then
                        ' Unlike the point loads, the distributed-load list is not emptied.
                        ' Entries already on the column are kept, and their case indexes move by
                        ' iCasCharge2 to follow the insertions. An entry moves only when the case
                        ' at the moved position is not of type User. For example, with one
                        ' insertion, an entry on case 2 is checked against CasCharges(3); if that
                        ' case is not User, the entry now points at 3.
                        For iCas As Integer = 0 To Poteaux.Item(iPot).ChargesReparties.Count - 1
                            If CasCharges.Item(Poteaux.Item(iPot).ChargesReparties.Item(iCas).iCasDeCharges + _
                                               iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                                With Poteaux.Item(iPot).ChargesReparties.Item(iCas)
                                    .iCasDeCharges += iCasCharge2
                                End With
                            End If
                        Next iCas
                    End If
                    If lDataIsValid Then
                        ' Entry 0 of the kept list takes the DEADWEIGHT flag, so every column must
                        ' already hold at least one distributed load. If it holds none, the Item
                        ' lookup throws and the Catch fails the read.
                        Poteaux.Item(iPot).ChargesReparties.Item(0).lActive = lDeadWeight
                        ' The first and last columns, at iPot 0 and Poteaux.Count - 1, also set
                        ' entry 1 from the dead-weight flag. These two columns therefore need at
                        ' least two kept entries, while inner columns need only one. With a single
                        ' column, both tests are true for iPot 0.
                        If iPot = 0 OrElse iPot = Poteaux.Count - 1 Then
                            Poteaux.Item(iPot).ChargesReparties.Item(1).lActive = lDeadWeight
                        End If

                        ' User distributed loads from the file are appended after the kept
                        ' entries, with a fresh scratch object for each load. Keys run from
                        ' "DISLOAD 1" up to the count just read.
                        For iCas As Integer = 0 To NbUserLoadCases - 1
                            ChargeRepartie = New Cls_ChargesReparties()
                            With ChargeRepartie
                                If lDataIsValid Then
                                    ' LOADCASE is the same zero-based index as for point loads,
                                    ' with 0 and CasCharges.Count - 1 as the bounds passed.
                                    lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                    True, _
                                                                                    True, _
                                                                                    0.0, _
                                                                                    True, _
                                                                                    True, _
                                                                                    CasCharges.Count - 1.0, _
                                                                                    1.0, _
                                                                                    True, _
                                                                                    .iCasDeCharges) = 0
                                End If
                                ' Geometry, intensities and ACTIVE are read only when the chosen
                                ' case is of type User. For any other case the load is still
                                ' appended below, but only its case index is set. Every other
                                ' field keeps the value the parameterless constructor gave it, and
                                ' no X1 to ACTIVE key is looked up.
                                If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                                    If lDataIsValid Then
                                        ' X1 and X2 use the length factor kUnitLongueur(0). QH1,
                                        ' QV1, QH2 and QV2 use kUnitForce(2) / kUnitLongueur(0), a
                                        ' force per length, so the four intensities share one
                                        ' unit. POSITION and SYSTEM are codes with 0 and 2 as
                                        ' bounds, as for point loads. The chain stops at its first
                                        ' failed field.
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .x1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .x2) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        2, _
                                                                                        1, _
                                                                                        True, _
                                                                                        .PositionVerticale) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        2, _
                                                                                        1, _
                                                                                        True, _
                                                                                        .Repere) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qh1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qv1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qh2) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qv2) = 0 AndAlso _
                                                    Mod_Outils.ValideSaisieTextBox(Valeurs.Item("COLUMN " & CStr(iPot + 1) & " DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        1, _
                                                                                        1, _
                                                                                        True, _
                                                                                        lPoids) = 0
                                    End If
                                    If lDataIsValid Then
                                        ' The 0/1 ACTIVE value becomes the load's active state
                                        ' only after the whole chain has succeeded. Loads on
                                        ' non-User cases never reach this step.
                                        .lActive = (lPoids = 1)
                                    End If
                                End If
                                If lDataIsValid Then
                                    ' Loads on User and non-User cases are appended alike, but
                                    ' only while lDataIsValid holds. A failed field in one load
                                    ' stops all further appends on this column.
                                    Poteaux.Item(iPot).ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                                End If
                            End With
                        Next iCas
                    End If
                    ' A failed column ends the column loop. Every later section starts by testing
                    ' lDataIsValid, so all of them are skipped as well.
                    If Not lDataIsValid Then
                        Exit For
                    End If
                Next iPot
            End If


            '   Lecture des cas de charges dûs aux poutres
            If lDataIsValid Then
                ' Beams follow the same sequence as columns, with keys "BEAM n ..." where n =
                ' iPoutre + 1. The difference lies in which kept distributed loads receive the
                ' dead-weight flag.
                For iPoutre As Integer = 0 To Poutres.Count - 1
                    If lDataIsValid Then
                        ' The beam's point-load count replaces NbUserLoadCases. It is read with
                        ' the same arguments as every other count in this method.
                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " NBCONLOADS"), _
                                                                        True, _
                                                                        True, _
                                                                        0, _
                                                                        False, _
                                                                        False, _
                                                                        0, _
                                                                        1, _
                                                                        True, _
                                                                        NbUserLoadCases) = 0
                    End If
                    '   Lecture des charges ponctuelles
                    If lDataIsValid Then
                        ' The beam's point loads are rebuilt from the file. After the list is
                        ' emptied, a count of 0 leaves the beam without point loads.
                        Poutres.Item(iPoutre).ChargesConcentrees.Clear()
                        For iCas As Integer = 0 To NbUserLoadCases - 1
                            ChargeConcentree = New Cls_ChargesConcentrees
                            With ChargeConcentree

                                If lDataIsValid Then
                                    ' Same eight-field chain as for columns. VB names are
                                    ' case-insensitive, so .X here and .x in the column section
                                    ' are the same member. LOADCASE is again bounded by the
                                    ' current CasCharges.Count - 1, so it may point at an inserted
                                    ' user case.
                                    lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                    True, _
                                                                                    True, _
                                                                                    0.0, _
                                                                                    True, _
                                                                                    True, _
                                                                                    CasCharges.Count - 1.0, _
                                                                                    1.0, _
                                                                                    True, _
                                                                                    .iCasDeCharges) = 0 AndAlso _
                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                kUnitLongueur(0), _
                                                                                False, _
                                                                                .X) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                2, _
                                                                                1, _
                                                                                True, _
                                                                                .PositionVerticale) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                2, _
                                                                                1, _
                                                                                True, _
                                                                                .Repere) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                kUnitForce(2), _
                                                                                False, _
                                                                                .Fh) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                kUnitForce(2), _
                                                                                False, _
                                                                                .Fv) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                False, _
                                                                                False, _
                                                                                0, _
                                                                                kUnitForce(2) * kUnitLongueur(0), _
                                                                                False, _
                                                                                .M) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                True, _
                                                                                True, _
                                                                                0, _
                                                                                True, _
                                                                                True, _
                                                                                1, _
                                                                                1, _
                                                                                True, _
                                                                                lPoids) = 0
                                End If
                                If lDataIsValid Then
                                    .lActive = (lPoids = 1)
                                    ' The beam stores a new object constructed from the scratch
                                    ' object, and only after the whole chain has passed. A load
                                    ' rejected midway is never added, and the flag stops the loop.
                                    Poutres.Item(iPoutre).ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                                End If
                            End With
                        Next iCas
                    End If

                    '   Lecture des charges réparties
                    If lDataIsValid Then
                        ' The beam's distributed-load count, written on two lines but with the
                        ' same arguments as the column version. It sets the number of user
                        ' distributed loads appended below.
                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " NBDISLOADS"), True, _
                                                                        True, 0, False, False, 0, 1, True, NbUserLoadCases) = 0
                    End If

                    If lDataIsValid Then
                        ' Kept distributed loads on the beam are remapped exactly as for columns.
                        ' An index k becomes k + iCasCharge2 only when CasCharges(k + iCasCharge2)
                        ' is not of type User. With no insertions the offset is 0 and the lookup
                        ' checks the entry's own case.
                        For iCas As Integer = 0 To Poutres.Item(iPoutre).ChargesReparties.Count - 1
                            If CasCharges.Item(Poutres.Item(iPoutre).ChargesReparties.Item(iCas).iCasDeCharges + _
                                               iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                                With Poutres.Item(iPoutre).ChargesReparties.Item(iCas)
                                    .iCasDeCharges += iCasCharge2
                                End With
                            End If
                        Next iCas
                    End If
                    If lDataIsValid Then
                        ' Every beam, not only the end ones, sets both entries 0 and 1 from the
                        ' dead-weight flag. Each beam must therefore already hold at least two
                        ' distributed loads; with fewer, the lookup throws and the read fails.
                        Poutres.Item(iPoutre).ChargesReparties.Item(0).lActive = lDeadWeight
                        Poutres.Item(iPoutre).ChargesReparties.Item(1).lActive = lDeadWeight

                        ' Appends the beam's user distributed loads, one fresh scratch object
                        ' each. Keys run from "BEAM n DISLOAD 1" up to the count read above.
                        For iCas As Integer = 0 To NbUserLoadCases - 1
                            ChargeRepartie = New Cls_ChargesReparties()
                            With ChargeRepartie
                                If lDataIsValid Then
                                    ' Zero-based case index of the beam's distributed load,
                                    ' checked against the current number of cases.
                                    lDataIsValid = _
                                             Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                True, _
                                                                                True, _
                                                                                0.0, _
                                                                                True, _
                                                                                True, _
                                                                                CasCharges.Count - 1.0, _
                                                                                1.0, _
                                                                                True, _
                                                                                .iCasDeCharges) = 0
                                End If
                                ' Only a User case brings geometry and intensities from the file.
                                ' A load on any other case is added with its case index alone.
                                If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                                    If lDataIsValid Then
                                        ' Same nine-field chain as for column distributed loads.
                                        ' .X2 and .x2 name the same member, since VB ignores case.
                                        ' The intensities use the force-per-length factor
                                        ' kUnitForce(2) / kUnitLongueur(0).
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .x1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .X2) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        2, _
                                                                                        1, _
                                                                                        True, _
                                                                                        .PositionVerticale) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        2, _
                                                                                        1, _
                                                                                        True, _
                                                                                        .Repere) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qh1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qv1) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qh2) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        False, _
                                                                                        False, _
                                                                                        0, _
                                                                                        kUnitForce(2) / kUnitLongueur(0), _
                                                                                        False, _
                                                                                        .qv2) = 0 AndAlso _
                                                     Mod_Outils.ValideSaisieTextBox(Valeurs.Item("BEAM " & CStr(iPoutre + 1) & " DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        1, _
                                                                                        1, _
                                                                                        True, _
                                                                                        lPoids) = 0
                                    End If
                                    If lDataIsValid Then
                                        ' The beam load's active state comes from its own ACTIVE
                                        ' field, not from the dead-weight flag, which only affects
                                        ' kept entries 0 and 1.
                                        .lActive = (lPoids = 1)
                                    End If
                                End If
                                If lDataIsValid Then
                                    ' The load is added for User and non-User cases alike, as long
                                    ' as no field has failed.
                                    Poutres.Item(iPoutre).ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                                End If
                            End With
                        Next iCas
                    End If
                    ' The first failed beam ends the beam loop, and every later section is then
                    ' skipped.
                    If Not lDataIsValid Then
                        Exit For
                    End If
                Next iPoutre
            End If


            '   Lecture des cas de charges dûs aux appuis
            If lDataIsValid Then
                ' Walks the spans between consecutive columns: n columns give indexes 0 to n - 2.
                ' Index i selects ElementEnTravee(i), PoteauxFaitage(i) and PoutresPlancher(i),
                ' while keys use i + 1, so the span after the first column reads "APEXCOL 1" or
                ' "FLOORBEAM 1". A span whose element is neither kind reads nothing.
                For i As Integer = 0 To Poteaux.Count - 2
                    '   Un point d'appui en moins en cas de poteau faîtage
                    '   Si le poteau i est en travée i+1
                    If ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        If lDataIsValid Then
                            ' The apex column's point-load count, read only for spans flagged
                            ' PoteauFaitage. The key "APEXCOL n" uses the span number, not a count
                            ' of apex columns, so n can skip values.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " NBCONLOADS"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            1, _
                                                                            True, _
                                                                            NbUserLoadCases) = 0
                        End If
                        '   Lecture des charges ponctuelles
                        If lDataIsValid Then
                            ' The apex column's point loads are rebuilt from the file. After the
                            ' list is emptied, a count of 0 leaves it empty.
                            PoteauxFaitage(i).ChargesConcentrees.Clear()
                            For iCas As Integer = 0 To NbUserLoadCases - 1
                                ChargeConcentree = New Cls_ChargesConcentrees
                                With ChargeConcentree
                                    If lDataIsValid Then
                                        ' Same eight-field chain as for column point loads.
                                        ' LOADCASE is a zero-based index up to CasCharges.Count -
                                        ' 1. FH and FV use the force factor, and M uses force
                                        ' times length.
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0.0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            CasCharges.Count - 1.0, _
                                                                                            1.0, _
                                                                                            True, _
                                                                                            .iCasDeCharges) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                                               True, _
                                                                                               True, _
                                                                                               0, _
                                                                                               False, _
                                                                                               False, _
                                                                                               0, _
                                                                                               kUnitLongueur(0), _
                                                                                               False, _
                                                                                               .X) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                             True, _
                                                                                             True, _
                                                                                             0, _
                                                                                             True, _
                                                                                             True, _
                                                                                             2, _
                                                                                             1, _
                                                                                             True, _
                                                                                             .PositionVerticale) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            2, _
                                                                                            1, _
                                                                                            True, _
                                                                                            .Repere) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2), _
                                                                                            False, _
                                                                                            .Fh) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2), _
                                                                                            False, _
                                                                                            .Fv) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2) * kUnitLongueur(0), _
                                                                                            False, _
                                                                                            .M) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            1, _
                                                                                            1, _
                                                                                            True, _
                                                                                            lPoids) = 0
                                    End If
                                    If lDataIsValid Then
                                        .lActive = (lPoids = 1)
                                        ' The apex column stores a new object constructed from the
                                        ' scratch object, and only after every field has passed.
                                        PoteauxFaitage(i).ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                                    End If
                                End With
                            Next iCas
                        End If
                        '   Lecture des charges réparties
                        If lDataIsValid Then
                            ' The apex column's distributed-load count replaces NbUserLoadCases
                            ' for the append loop below.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " NBDISLOADS"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            1, _
                                                                            True, _
                                                                            NbUserLoadCases) = 0
                        End If

                        If lDataIsValid Then
                            ' Kept distributed loads on the apex column get the same iCasCharge2
                            ' remap as columns and beams. The type test looks at the case found
                            ' after the shift.
                            For iCas As Integer = 0 To PoteauxFaitage(i).ChargesReparties.Count - 1
                                If CasCharges.Item(PoteauxFaitage(i).ChargesReparties.Item(iCas).iCasDeCharges + _
                                                   iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                                    With PoteauxFaitage(i).ChargesReparties.Item(iCas)
                                        .iCasDeCharges += iCasCharge2
                                    End With
                                End If
                            Next iCas
                        End If
                        If lDataIsValid Then
                            ' Apex columns set only entry 0 from the dead-weight flag, so one kept
                            ' distributed load is enough here.
                            PoteauxFaitage(i).ChargesReparties.Item(0).lActive = lDeadWeight

                            ' Appends the apex column's user distributed loads read from the file,
                            ' one fresh scratch object each.
                            For iCas As Integer = 0 To NbUserLoadCases - 1
                                ChargeRepartie = New Cls_ChargesReparties()
                                With ChargeRepartie
                                    If lDataIsValid Then
                                        ' Zero-based case index of the apex column's distributed
                                        ' load, with 0 and CasCharges.Count - 1 as the bounds
                                        ' passed.
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0.0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        CasCharges.Count - 1.0, _
                                                                                        1.0, _
                                                                                        True, _
                                                                                        .iCasDeCharges) = 0
                                    End If
                                    ' Loads on non-User cases skip the geometry and ACTIVE reads
                                    ' and keep the constructor's values.
                                    If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                                        If lDataIsValid Then
                                            ' X1 and X2 use the length factor, and the four
                                            ' intensities use force per length. As for every chain
                                            ' in this method, the first failing field stops the
                                            ' chain.
                                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .X1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                               True, _
                                                                                               True, _
                                                                                               0, _
                                                                                               False, _
                                                                                               False, _
                                                                                               0, _
                                                                                               kUnitLongueur(0), _
                                                                                               False, _
                                                                                               .X2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                             True, _
                                                                                             True, _
                                                                                             0, _
                                                                                             True, _
                                                                                             True, _
                                                                                             2, _
                                                                                             1, _
                                                                                             True, _
                                                                                             .PositionVerticale) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                2, _
                                                                                                1, _
                                                                                                True, _
                                                                                                .Repere) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qh1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qv1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qh2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qv2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("APEXCOL " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                1, _
                                                                                                1, _
                                                                                                True, _
                                                                                                lPoids) = 0
                                        End If
                                        If lDataIsValid Then
                                            ' The apex column load's active state comes from its
                                            ' own ACTIVE field, applied only after the chain has
                                            ' succeeded.
                                            .lActive = (lPoids = 1)
                                        End If
                                    End If
                                    If lDataIsValid Then
                                        ' The apex column load is added whatever its case type, as
                                        ' long as every read so far has passed.
                                        PoteauxFaitage(i).ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                                    End If
                                End With
                            Next iCas
                        End If
                    End If

                    '   Si le point d'appui i est en travée i+1
                    If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                        If lDataIsValid Then
                            ' The floor beam's point-load count, read only for spans flagged
                            ' PoutrePlancher. It uses the "FLOORBEAM n" key with the span number
                            ' as n.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " NBCONLOADS"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            1, _
                                                                            True, _
                                                                            NbUserLoadCases) = 0
                        End If
                        '   Lecture des charges ponctuelles
                        If lDataIsValid Then
                            ' The floor beam's point loads are rebuilt from the file. Emptying the
                            ' list first means the file alone decides what remains.
                            PoutresPlancher(i).ChargesConcentrees.Clear()
                            For iCas As Integer = 0 To NbUserLoadCases - 1
                                ChargeConcentree = New Cls_ChargesConcentrees
                                With ChargeConcentree

                                    If lDataIsValid Then
                                        ' Same eight-field chain as the other point loads. The
                                        ' case index is zero-based and counts inserted cases, and
                                        ' M uses kUnitForce(2) * kUnitLongueur(0).
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0.0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            CasCharges.Count - 1.0, _
                                                                                            1.0, _
                                                                                            True, _
                                                                                            .iCasDeCharges) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                                           True, _
                                                                                           True, _
                                                                                           0, _
                                                                                           False, _
                                                                                           False, _
                                                                                           0, _
                                                                                           kUnitLongueur(0), _
                                                                                           False, _
                                                                                           .X) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                         True, _
                                                                                         True, _
                                                                                         0, _
                                                                                         True, _
                                                                                         True, _
                                                                                         2, _
                                                                                         1, _
                                                                                         True, _
                                                                                         .PositionVerticale) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            2, _
                                                                                            1, _
                                                                                            True, _
                                                                                            .Repere) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2), _
                                                                                            False, _
                                                                                            .Fh) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2), _
                                                                                            False, _
                                                                                            .Fv) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            kUnitForce(2) * kUnitLongueur(0), _
                                                                                            False, _
                                                                                            .M) = 0 AndAlso _
                                                        Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0, _
                                                                                            True, _
                                                                                            True, _
                                                                                            1, _
                                                                                            1, _
                                                                                            True, _
                                                                                            lPoids) = 0
                                    End If
                                    If lDataIsValid Then
                                        .lActive = (lPoids = 1)
                                        ' The floor beam stores a new object constructed from the
                                        ' scratch object, and only after the whole chain has
                                        ' passed.
                                        PoutresPlancher(i).ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                                    End If
                                End With
                            Next iCas
                        End If
                        '   Lecture des charges réparties
                        If lDataIsValid Then

                            ' The floor beam's distributed-load count now drives the append loop
                            ' below.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " NBDISLOADS"), _
                                                                                            True, _
                                                                                            True, _
                                                                                            0, _
                                                                                            False, _
                                                                                            False, _
                                                                                            0, _
                                                                                            1, _
                                                                                            True, _
                                                                                            NbUserLoadCases) = 0
                        End If

                        If lDataIsValid Then
                            ' Kept distributed loads on the floor beam move by iCasCharge2 when
                            ' the case at the shifted index is not a User case.
                            For iCas As Integer = 0 To PoutresPlancher(i).ChargesReparties.Count - 1
                                If CasCharges.Item(PoutresPlancher(i).ChargesReparties.Item(iCas).iCasDeCharges + _
                                                   iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                                    With PoutresPlancher(i).ChargesReparties.Item(iCas)
                                        .iCasDeCharges += iCasCharge2
                                    End With
                                End If
                            Next iCas
                        End If
                        If lDataIsValid Then
                            ' As for apex columns, only entry 0 follows the dead-weight flag, so
                            ' one kept distributed load is enough.
                            PoutresPlancher(i).ChargesReparties.Item(0).lActive = lDeadWeight
                            ' Appends the floor beam's user distributed loads, one fresh scratch
                            ' object each.
                            For iCas As Integer = 0 To NbUserLoadCases - 1
                                ChargeRepartie = New Cls_ChargesReparties()
                                With ChargeRepartie
                                    If lDataIsValid Then
                                        ' Zero-based case index of the floor beam's distributed
                                        ' load, checked against the current number of cases.
                                        lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                                        True, _
                                                                                        True, _
                                                                                        0.0, _
                                                                                        True, _
                                                                                        True, _
                                                                                        CasCharges.Count - 1.0, _
                                                                                        1.0, _
                                                                                        True, _
                                                                                        .iCasDeCharges) = 0
                                    End If
                                    ' Loads on non-User cases are added with only their case index
                                    ' set.
                                    If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                                        If lDataIsValid Then
                                            ' Reads the geometry and intensities of a floor beam
                                            ' distributed load. Lengths are scaled by
                                            ' kUnitLongueur(0), and intensities by kUnitForce(2) /
                                            ' kUnitLongueur(0).
                                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .X1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                               True, _
                                                                                               True, _
                                                                                               0, _
                                                                                               False, _
                                                                                               False, _
                                                                                               0, _
                                                                                               kUnitLongueur(0), _
                                                                                               False, _
                                                                                               .X2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                             True, _
                                                                                             True, _
                                                                                             0, _
                                                                                             True, _
                                                                                             True, _
                                                                                             2, _
                                                                                             1, _
                                                                                             True, _
                                                                                             .PositionVerticale) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                2, _
                                                                                                1, _
                                                                                                True, _
                                                                                                .Repere) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qh1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qv1) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qh2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                False, _
                                                                                                False, _
                                                                                                0, _
                                                                                                kUnitForce(2) / kUnitLongueur(0), _
                                                                                                False, _
                                                                                                .qv2) = 0 AndAlso _
                                                            Mod_Outils.ValideSaisieTextBox(Valeurs.Item("FLOORBEAM " & CStr(i + 1) & " DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                                True, _
                                                                                                True, _
                                                                                                0, _
                                                                                                True, _
                                                                                                True, _
                                                                                                1, _
                                                                                                1, _
                                                                                                True, _
                                                                                                lPoids) = 0
                                        End If
                                        If lDataIsValid Then
                                            ' The floor beam load's active state comes from its
                                            ' own ACTIVE field, applied only after the chain has
                                            ' succeeded.
                                            .lActive = (lPoids = 1)
                                        End If
                                    End If
                                    If lDataIsValid Then
                                        ' The floor beam load is added for any case type while the
                                        ' read is still valid.
                                        PoutresPlancher(i).ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                                    End If
                                End With
                            Next iCas
                        End If
                    End If

                    ' A failure on the apex column or the floor beam of span i ends the span loop
                    ' before the parapets are read.
                    If Not lDataIsValid Then
                        Exit For
                    End If
                Next i
            End If


            '   Charges sur l'acrotère gauche
            If lDataIsValid Then
                ' Each parapet is a single element, so its keys carry no element number, for
                ' example "PARAPET LEFT CONLOAD 2 X". The factor here is written 1.0 rather than
                ' 1, which is the same value.
                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT NBCONLOADS"), _
                                                                True, _
                                                                True, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                0, _
                                                                1.0, _
                                                                True, _
                                                                NbUserLoadCases) = 0
            End If
            '   Lecture des charges ponctuelles
            If lDataIsValid Then
                ' The left parapet's point loads are rebuilt from the file; a count of 0 leaves
                ' the list empty.
                AcrotereGauche.ChargesConcentrees.Clear()
                For iCas As Integer = 0 To NbUserLoadCases - 1
                    ChargeConcentree = New Cls_ChargesConcentrees
                    With ChargeConcentree
                        If lDataIsValid Then
                            ' Same eight-field chain as the other point loads. LOADCASE is
                            ' zero-based and bounded by CasCharges.Count - 1. FH and FV use the
                            ' force factor, and M uses force times length.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                              True, _
                                                                              True, _
                                                                              0.0, _
                                                                              True, _
                                                                              True, _
                                                                              CasCharges.Count - 1.0, _
                                                                              1.0, _
                                                                              True, _
                                                                              .iCasDeCharges) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitLongueur(0), _
                                                                            False, _
                                                                            .X) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            2, _
                                                                            1, _
                                                                            True, _
                                                                            .PositionVerticale) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            2, _
                                                                            1, _
                                                                            True, _
                                                                            .Repere) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2), _
                                                                            False, _
                                                                            .Fh) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2), _
                                                                            False, _
                                                                            .Fv) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2) * kUnitLongueur(0), _
                                                                            False, _
                                                                            .M) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            1, _
                                                                            1, _
                                                                            True, _
                                                                            lPoids) = 0
                        End If
                        If lDataIsValid Then
                            .lActive = (lPoids = 1)
                            ' The left parapet stores a new object constructed from the scratch
                            ' object, and only after every field has passed.
                            AcrotereGauche.ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                        End If
                    End With
                Next iCas
            End If
            '   Lecture des charges réparties
            If lDataIsValid Then
                ' The left parapet's distributed-load count replaces NbUserLoadCases for the
                ' append loop below.
                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT NBDISLOADS"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            1.0, _
                                                                            True, _
                                                                            NbUserLoadCases) = 0
            End If


            If lDataIsValid Then
                ' Kept distributed loads on the left parapet get the same remap by iCasCharge2,
                ' applied only when the shifted case is not of type User.
                For iCas As Integer = 0 To AcrotereGauche.ChargesReparties.Count - 1
                    If CasCharges.Item(AcrotereGauche.ChargesReparties.Item(iCas).iCasDeCharges + _
                                       iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                        With AcrotereGauche.ChargesReparties.Item(iCas)
                            .iCasDeCharges += iCasCharge2
                        End With
                    End If
                Next iCas
            End If
            If lDataIsValid Then
                ' Both entries 0 and 1 of the left parapet take the dead-weight flag, so the
                ' parapet must already hold at least two distributed loads.
                AcrotereGauche.ChargesReparties.Item(0).lActive = lDeadWeight
                AcrotereGauche.ChargesReparties.Item(1).lActive = lDeadWeight

                ' Appends the left parapet's user distributed loads after its kept entries.
                For iCas As Integer = 0 To NbUserLoadCases - 1
                    ChargeRepartie = New Cls_ChargesReparties()
                    With ChargeRepartie
                        If lDataIsValid Then
                            ' Zero-based case index of the left parapet's distributed load, with 0
                            ' and CasCharges.Count - 1 as the bounds passed.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                              True, _
                                                                              True, _
                                                                              0.0, _
                                                                              True, _
                                                                              True, _
                                                                              CasCharges.Count - 1.0, _
                                                                              1.0, _
                                                                              True, _
                                                                              .iCasDeCharges) = 0
                        End If
                        ' Geometry and ACTIVE are read only for User cases; any other case adds a
                        ' load with just its index set.
                        If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                            If lDataIsValid Then
                                ' Reads the nine fields of the left parapet's distributed load.
                                ' Lengths use the length factor, and intensities use force per
                                ' length.
                                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .X1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .X2) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  2, _
                                                                                  1, _
                                                                                  True, _
                                                                                  .PositionVerticale) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  2, _
                                                                                  1, _
                                                                                  True, _
                                                                                  .Repere) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qh1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qv1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qh2) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qv2) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET LEFT DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  1, _
                                                                                  1, _
                                                                                  True, _
                                                                                  lPoids) = 0
                            End If
                            If lDataIsValid Then
                                ' The left parapet load's active state comes from its own ACTIVE
                                ' field, after a fully successful chain.
                                .lActive = (lPoids = 1)
                            End If
                        End If
                        If lDataIsValid Then
                            ' The left parapet load is added whatever its case type, as long as
                            ' the read is still valid.
                            AcrotereGauche.ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                        End If
                    End With
                Next iCas
            End If

            '   Charges sur l'acrotère droit
            If lDataIsValid Then
                ' The right parapet repeats the left parapet's sequence under keys "PARAPET RIGHT
                ' ...", starting with its point-load count.
                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT NBCONLOADS"), _
                                                                True, _
                                                                True, _
                                                                0, _
                                                                False, _
                                                                False, _
                                                                0, _
                                                                1.0, _
                                                                True, _
                                                                NbUserLoadCases) = 0
            End If
            '   Lecture des charges ponctuelles
            If lDataIsValid Then
                ' The right parapet's point loads are rebuilt from the file, starting from an
                ' empty list.
                AcrotereDroite.ChargesConcentrees.Clear()
                For iCas As Integer = 0 To NbUserLoadCases - 1
                    ChargeConcentree = New Cls_ChargesConcentrees
                    With ChargeConcentree
                        If lDataIsValid Then
                            ' Same eight-field chain as the left parapet. The case index is
                            ' zero-based and counts any inserted user cases.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                              True, _
                                                                              True, _
                                                                              0.0, _
                                                                              True, _
                                                                              True, _
                                                                              CasCharges.Count - 1.0, _
                                                                              1.0, _
                                                                              True, _
                                                                              .iCasDeCharges) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " X"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitLongueur(0), _
                                                                            False, _
                                                                            .X) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            2, _
                                                                            1, _
                                                                            True, _
                                                                            .PositionVerticale) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            2, _
                                                                            1, _
                                                                            True, _
                                                                            .Repere) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " FH"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2), _
                                                                            False, _
                                                                            .Fh) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " FV"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2), _
                                                                            False, _
                                                                            .Fv) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " M"), _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            kUnitForce(2) * kUnitLongueur(0), _
                                                                            False, _
                                                                            .M) = 0 AndAlso _
                                           Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT CONLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            True, _
                                                                            True, _
                                                                            1, _
                                                                            1, _
                                                                            True, _
                                                                            lPoids) = 0
                        End If
                        If lDataIsValid Then
                            .lActive = (lPoids = 1)
                            ' The right parapet stores a new object constructed from the scratch
                            ' object, and only when the whole chain has passed.
                            AcrotereDroite.ChargesConcentrees.Add(New Cls_ChargesConcentrees(ChargeConcentree))
                        End If
                    End With
                Next iCas
            End If
            '   Lecture des charges réparties
            If lDataIsValid Then
                ' The right parapet's distributed-load count sets the length of the append loop
                ' below.
                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT NBDISLOADS"), _
                                                                            True, _
                                                                            True, _
                                                                            0, _
                                                                            False, _
                                                                            False, _
                                                                            0, _
                                                                            1.0, _
                                                                            True, _
                                                                            NbUserLoadCases) = 0
            End If

            If lDataIsValid Then
                ' Kept distributed loads on the right parapet are remapped by iCasCharge2 when the
                ' case at the shifted index is not a User case.
                For iCas As Integer = 0 To AcrotereDroite.ChargesReparties.Count - 1
                    If CasCharges.Item(AcrotereDroite.ChargesReparties.Item(iCas).iCasDeCharges + _
                                       iCasCharge2).Type <> Enu_TypeCasCharges.User Then
                        With AcrotereDroite.ChargesReparties.Item(iCas)
                            .iCasDeCharges += iCasCharge2
                        End With
                    End If
                Next iCas
            End If
            If lDataIsValid Then
                ' As on the left, entries 0 and 1 both take the dead-weight flag, so two kept
                ' entries must already exist.
                AcrotereDroite.ChargesReparties.Item(0).lActive = lDeadWeight
                AcrotereDroite.ChargesReparties.Item(1).lActive = lDeadWeight

                ' Appends the right parapet's user distributed loads after its kept entries.
                For iCas As Integer = 0 To NbUserLoadCases - 1
                    ChargeRepartie = New Cls_ChargesReparties()
                    With ChargeRepartie
                        If lDataIsValid Then
                            ' Zero-based case index of the right parapet's distributed load,
                            ' checked against the current number of cases.
                            lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " LOADCASE"), _
                                                                              True, _
                                                                              True, _
                                                                              0.0, _
                                                                              True, _
                                                                              True, _
                                                                              CasCharges.Count - 1.0, _
                                                                              1.0, _
                                                                              True, _
                                                                              .iCasDeCharges) = 0
                        End If
                        ' Only User cases read geometry, intensities and ACTIVE. Any other case
                        ' keeps the constructor's values apart from its index.
                        If lDataIsValid AndAlso CasCharges.Item(.iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                            If lDataIsValid Then
                                ' Nine-field chain for the right parapet's distributed load, with
                                ' the same scale factors and bounds as the left parapet.
                                lDataIsValid = Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " X1"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .X1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " X2"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .X2) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " POSITION"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  2, _
                                                                                  1, _
                                                                                  True, _
                                                                                  .PositionVerticale) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " SYSTEM"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  2, _
                                                                                  1, _
                                                                                  True, _
                                                                                  .Repere) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " QH1"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qh1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " QV1"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qv1) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " QH2"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qh2) = 0 AndAlso _
                                               Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " QV2"), _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  False, _
                                                                                  False, _
                                                                                  0, _
                                                                                  kUnitForce(2) / kUnitLongueur(0), _
                                                                                  False, _
                                                                                  .qv2) = 0 AndAlso _
                                              Mod_Outils.ValideSaisieTextBox(Valeurs.Item("PARAPET RIGHT DISLOAD " & CStr(iCas + 1) & " ACTIVE"), _
                                                                                  True, _
                                                                                  True, _
                                                                                  0, _
                                                                                  True, _
                                                                                  True, _
                                                                                  1, _
                                                                                  1, _
                                                                                  True, _
                                                                                  lPoids) = 0
                            End If
                            If lDataIsValid Then
                                ' The right parapet load's active state comes from its own ACTIVE
                                ' field once every field has passed.
                                .lActive = (lPoids = 1)
                            End If
                        End If
                        If lDataIsValid Then
                            ' The right parapet load is added for any case type while the read is
                            ' still valid. This is the last model change made by the method.
                            AcrotereDroite.ChargesReparties.Add(New Cls_ChargesReparties(ChargeRepartie))
                        End If
                    End With
                Next iCas
            End If

        Catch ex As Exception
            ' Every exception raised in the Try ends here, whether a missing key, a collection
            ' index out of range or a null element. Changes made before the exception stay:
            ' emptied point-load lists, inserted cases, remapped indexes and lDeadWeight are not
            ' restored.
            lDataIsValid = False
        Finally
            ' Valeurs is emptied whether the read succeeded or not; nothing after this point uses
            ' it.
            Valeurs.Clear()
        End Try
        ' The follow-up runs only after a fully successful read, so FindLoadsMax never runs on a
        ' model that was left half-read.
        If lDataIsValid Then
            For i As Integer = 0 To CasCharges.Count - 1
                ' User cases are always passed to FindLoadsMax; other cases only when
                ' Mod_Declarations.lSHOWALLLOADCASES is True. The index i is the case's position
                ' in CasCharges after all insertions.
                If Mod_Declarations.lSHOWALLLOADCASES OrElse CasCharges.Item(i).Type = Enu_TypeCasCharges.User Then
                    FindLoadsMax(i)
                End If
            Next i
        End If
    End Sub
End Class
