' Loads the general data of a steel portal frame from one named block of a saved file into the
' members of Cls_Portique, checking each value against limits before storing it. The block is
' parsed into a key/value dictionary and then read in a fixed order: continuity factor and state
' flags (numbered frames only), columns, apexes, rafters with their eaves haunches, apex haunches,
' mid-span elements (numbered frames only), and both parapets. Later ranges depend on values read
' earlier, such as column positions, apex ratios and heights, and section depths, so this order
' must be kept. One lDataIsValid flag carries failure forward, and once it is cleared every
' remaining read is skipped. Sections for which LoadSection reports an unrecognised profile or a
' new grade are collected into the caller's lists.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class Cls_Portique

    '================================================================================================================================================================
    '                                                   OPEN THE PORTALFRAME : READ GENERAL DATA
    '================================================================================================================================================================
    Public Sub OpenPortique_General(ByVal FileName As String, _
                                    ByRef MyCataloguePRS As Dictionary(Of String, cls_Section), _
                                    ByVal MyHPoteaux As Double, _
                                    ByVal MySteelStandardForVersionOlder112 As enu_NormeAcier, _
                                    ByRef lDataIsValid As Boolean, _
                                    ByRef UnrecognizedProfilesPortique As List(Of String), _
                                    ByRef UnrecognizedGradesPortique As List(Of String), _
                                    ByRef NewGradesPortique As List(Of String), _
                                    ByVal MyVersion As Double, _
                                    Optional ByVal iPortique As Integer = -1)
        ' Reads one "GENERAL" block of the portal frame into this instance. lDataIsValid is both
        ' input and output: if it is False on entry, nothing is read, but the three lists are
        ' still cleared. iPortique = -1 selects the unnumbered block. Any other value selects
        ' frame iPortique + 1, together with its position, state flags and mid-span elements.
        Dim ibeam As Integer
        Dim ipotelet As Integer
        Dim compare As Double
        Dim compareApex As Double
        Dim x As Double
        Dim y As Double
        Dim hApex As Double
        Dim iCol As Integer
        Dim lNewGrade As Boolean
        Dim lUnrecognizedProfile As Boolean
        Dim iFlag As Short
        Dim tmp As Boolean
        Dim C As Cls_SteelNew

        ' Clearing first makes the three lists describe only this call's block. They are emptied
        ' even when lDataIsValid arrives False.
        UnrecognizedProfilesPortique.Clear() : UnrecognizedGradesPortique.Clear() : NewGradesPortique.Clear()
        ' tmp is True for a numbered frame. It gates the continuity factor and the state flags,
        ' and a later test on iPortique gates the mid-span elements in the same way.
        tmp = (iPortique <> -1)

        Dim v As String
        ' For iPortique = 2 the header is "#PORTALFRAME 3 GENERAL", and the default -1 gives
        ' "#PORTALFRAME GENERAL".
        If Not tmp Then
            v = "#PORTALFRAME GENERAL"
        Else
            v = "#PORTALFRAME " & CStr(iPortique + 1) & " GENERAL"
        End If
        Dim Data As New Dictionary(Of String, String)
        Dim bloc As New cls_LinesOfFile(FileName, v)
        ' Every later value is looked up by key in Data as filled here by CreationBloc. Data.Item
        ' throws on any absent key.
        bloc.CreationBloc(Data)

        Try
            ' Exit Try skips the continuity factor for the unnumbered block. This Try swallows
            ' every exception, so a missing CONTINUITY key leaves ContinuityFactor unchanged and
            ' lDataIsValid as it was.
            If Not tmp Then Exit Try
            If lDataIsValid Then
                ' ValideSaisieTextBox returns a non-zero code when the value is rejected. The file is then
                ' treated as invalid, and every later read is skipped by the lDataIsValid guards.
                If Mod_Outils.ValideSaisieTextBox(Data.Item("CONTINUITY"), True, True, Limits.CONTINUITYFACTORMIN, True, True, Limits.CONTINUITYFACTORMAX, 1.0#, False, ContinuityFactor) <> 0 Then lDataIsValid = False
            End If
        Catch e As Exception
        End Try

        ' Unlike the Try above, this one turns any exception into lDataIsValid = False.
        Try
            If tmp Then
                ' iFlag is shared by all four flags. Each Boolean member is set from it only after
                ' its own read succeeded, so a rejected flag never inherits the previous flag's
                ' value.
                If lDataIsValid AndAlso Mod_Outils.ValideSaisieTextBox(Data.Item("MODIFIED"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                If lDataIsValid Then lModified = (iFlag = 1)
                If lDataIsValid AndAlso Mod_Outils.ValideSaisieTextBox(Data.Item("POSITION"), True, True, 0.0#, False, False, 0.0#, 1.0#, False, Position) <> 0 Then lDataIsValid = False
                If lDataIsValid AndAlso Mod_Outils.ValideSaisieTextBox(Data.Item("DISPLAYED"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                If lDataIsValid Then lDisplayed = (iFlag = 1)
                If lDataIsValid AndAlso Mod_Outils.ValideSaisieTextBox(Data.Item("CALCULATED"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                If lDataIsValid Then lCalculated = (iFlag = 1)
                If lDataIsValid AndAlso Mod_Outils.ValideSaisieTextBox(Data.Item("VERIFIED"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                If lDataIsValid Then lVerified = (iFlag = 1)
            End If

            If lDataIsValid Then
                ' A numbered frame whose MODIFIED flag is 0 reads nothing more. Its columns,
                ' apexes, beams, mid-span elements and parapets keep the values they held before
                ' the call.
                If (iPortique = -1) OrElse (lModified) Then

                    If lDataIsValid Then
                        ' Columns are read first because their positions and section depths feed
                        ' the ranges checked for apexes, beams and haunches below.
                        For iCol = 0 To Poteaux.Count - 1
                            ' LoadSection receives the key prefix ("COLUMN 1", "COLUMN 2", ...)
                            ' and the section to fill. Its lUnrecognizedProfile and lNewGrade
                            ' results are tested right after, and it is also handed lDataIsValid.
                            If lDataIsValid Then LoadSection(Data, "COLUMN " & CStr(iCol + 1), MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, Poteaux.Item(iCol).Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)
                            If lDataIsValid Then
                                ' The raw SECTION text is added once per distinct name, so two
                                ' columns with the same unknown profile give a single entry.
                                If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("COLUMN " & CStr(iCol + 1) & " SECTION"))) Then
                                    UnrecognizedProfilesPortique.Add(Data.Item("COLUMN " & CStr(iCol + 1) & " SECTION"))
                                End If
                            End If
                            If lDataIsValid Then
                                If (lNewGrade) Then
                                    ' The duplicate test uses the file's GRADE, QUALITY and CURVE
                                    ' joined by single spaces, while NewGradesPortique receives
                                    ' the grade as now held by the section. Both lists are
                                    ' appended together, so entry i of one matches entry i of the
                                    ' other.
                                    If Not UnrecognizedGradesPortique.Contains(Data.Item("COLUMN " & CStr(iCol + 1) & " GRADE") & " " & Data.Item("COLUMN " & CStr(iCol + 1) & " QUALITY") & " " & Data.Item("COLUMN " & CStr(iCol + 1) & " CURVE")) Then
                                        UnrecognizedGradesPortique.Add(Data.Item("COLUMN " & CStr(iCol + 1) & " GRADE") & " " & Data.Item("COLUMN " & CStr(iCol + 1) & " QUALITY") & " " & Data.Item("COLUMN " & CStr(iCol + 1) & " CURVE"))

                                        C = Poteaux.Item(iCol).Section.AcierNew
                                        NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                        C = Nothing
                                    End If
                                End If
                            End If
                            ' Only interior columns have a POSITION key, so the first and last
                            ' keep their current positions, and with two columns none is read.
                            ' Columns go left to right, so iCol - 1 is already updated. Example:
                            ' previous column at 10 and last at 40 gives a range from 10 +
                            ' WIDTHMIN to the smaller of 10 + WIDTHMAX and 40 - WIDTHMIN, leaving
                            ' room for the remaining bays.
                            If iCol > 0 AndAlso iCol < Poteaux.Count - 1 Then
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("COLUMN " & CStr(iCol + 1) & " POSITION"), True, True, Poteaux.Item(iCol - 1).Position + Limits.WIDTHMIN, True, True, _
                                            Math.Min(Poteaux.Item(iCol - 1).Position + Limits.WIDTHMAX, Poteaux.Item(Poteaux.Count - 1).Position - Limits.WIDTHMIN), 1.0#, False, Poteaux.Item(iCol).Position) <> 0 Then lDataIsValid = False
                                End If
                            End If
                            If lDataIsValid Then
                                ' Support type is checked against 0 to 2. Stiffness is read only
                                ' when the type is accepted. A rejected type skips the stiffness
                                ' without clearing lDataIsValid, so the loop continues.
                                If Mod_Outils.ValideSaisieTextBox(Data.Item("COLUMN " & CStr(iCol + 1) & " SUPPORT TYPE"), True, True, 0.0#, True, True, 2.0#, 1.0#, True, AssPiedsPoteaux(iCol).Type) = 0 Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("COLUMN " & CStr(iCol + 1) & " SUPPORT STIFFNESS"), True, True, 0.0#, False, False, 0.0#, 1.0#, False, AssPiedsPoteaux(iCol).Rigidite) <> 0 Then lDataIsValid = False
                                End If
                            End If

                            ' Files older than VERSIONS(2) have no support level, so zPiedsPoteaux
                            ' keeps its current value for them.
                            If MyVersion >= VERSIONS(2) Then
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("COLUMN " & CStr(iCol + 1) & " SUPPORT LEVEL"), True, True, -Limits.COLUMNLEVEL, True, True, Limits.COLUMNLEVEL, 1.0#, False, zPiedsPoteaux(iCol)) <> 0 Then lDataIsValid = False
                                End If
                            End If

                            ' Leaving here keeps the length below from being set from a half-read
                            ' column.
                            If Not lDataIsValid Then Exit For

                            ' Length runs from the foot level to the eaves height. With MyHPoteaux
                            ' 6, a foot level of 0.5 gives 5.5 and a level of -0.5 gives 6.5.
                            Poteaux.Item(iCol).Longueur = MyHPoteaux - zPiedsPoteaux(iCol)
                        Next
                    End If

                    If lDataIsValid Then
                        ' There is one apex per bay, hence Count - 1 entries. The first read needs
                        ' no guard, because the loop starts only when valid and is left at the
                        ' first failure.
                        For iCol = 0 To Poteaux.Count - 2
                            If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(iCol + 1) & " POSITION"), True, True, Limits.PFAITAGEMIN, True, True, Limits.PFAITAGEMAX, 1.0#, False, pFaitage(iCol)) <> 0 Then lDataIsValid = False
                            If lDataIsValid Then
                                ' The height range uses the pFaitage just read and the positions
                                ' from the column loop. With MyHPoteaux 6, pFaitage 0.5 and a bay
                                ' 20 wide it runs from 6 to 16, a rise of at most 10 over the 10
                                ' from the column to the apex.
                                If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(iCol + 1) & " HEIGHT"), True, True, MyHPoteaux, True, True, MyHPoteaux + pFaitage(iCol) * (Poteaux.Item(iCol + 1).Position - Poteaux.Item(iCol).Position), 1.0#, False, HFaitage(iCol)) <> 0 Then lDataIsValid = False
                            End If
                            If lDataIsValid Then
                                If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(iCol + 1) & " CONNEXION TYPE"), True, True, 0.0#, True, True, 2.0#, 1.0#, True, AssFaitage(iCol).Type) = 0 Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(iCol + 1) & " CONNEXION STIFFNESS"), True, True, 0.0#, False, False, 0.0#, 1.0#, False, AssFaitage(iCol).Rigidite) <> 0 Then lDataIsValid = False
                                End If
                            End If
                            If Not lDataIsValid Then Exit For
                        Next
                    End If

                    If lDataIsValid Then
                        ' Beams come in pairs per bay: beam 2k is the left rafter of bay k and
                        ' beam 2k + 1 the right one. Int(ibeam / 2) maps beam index 3 to bay 1.
                        For ibeam = 0 To Poutres.Count - 1
                            If lDataIsValid Then LoadSection(Data, "BEAM " & CStr(ibeam + 1), MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, Poutres.Item(ibeam).Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)

                            If lDataIsValid Then
                                If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("BEAM " & CStr(ibeam + 1) & " SECTION"))) Then
                                    UnrecognizedProfilesPortique.Add(Data.Item("BEAM " & CStr(ibeam + 1) & " SECTION"))
                                End If
                            End If
                            If lDataIsValid Then
                                If (lNewGrade) Then
                                    If Not UnrecognizedGradesPortique.Contains(Data.Item("BEAM " & CStr(ibeam + 1) & " GRADE") & " " & Data.Item("BEAM " & CStr(ibeam + 1) & " QUALITY") & " " & Data.Item("BEAM " & CStr(ibeam + 1) & " CURVE")) Then
                                        UnrecognizedGradesPortique.Add(Data.Item("BEAM " & CStr(ibeam + 1) & " GRADE") & " " & Data.Item("BEAM " & CStr(ibeam + 1) & " QUALITY") & " " & Data.Item("BEAM " & CStr(ibeam + 1) & " CURVE"))

                                        C = Poutres.Item(ibeam).Section.AcierNew
                                        NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                        C = Nothing
                                    End If
                                End If
                            End If

                            If lDataIsValid Then
                                If lDataIsValid Then If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " HAUNCH ACTIVE"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                                If lDataIsValid Then Jarrets(ibeam).lJarret = (iFlag = 1)

                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " HAUNCH TYPE"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, Jarrets(ibeam).TypeJarret) <> 0 Then lDataIsValid = False
                                End If

                                ' x first holds the bay width, which scales the haunch length
                                ' limits, and is then reused for the slope below.
                                ipotelet = VB.Int(ibeam / 2)
                                x = Poteaux.Item(ipotelet + 1).Position - Poteaux.Item(ipotelet).Position
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " HAUNCH LENGTH"), True, True, Limits.MINLHAUNCH * x, True, True, Limits.MAXLHAUNCH * x, kUnitLongueur(0), False, Jarrets(ibeam).Lh) <> 0 Then lDataIsValid = False
                                End If

                                ' The rafter angle is taken from the inner face of the column
                                ' (position plus or minus half its depth) to the apex abscissa,
                                ' rising from MyHPoteaux to the apex height. Even beam example:
                                ' left column at 0 with depth 0.4, bay 20 wide, pFaitage 0.5 gives
                                ' x = 0.2 and y = 10. An apex at 7 with MyHPoteaux 6 then gives
                                ' atan(1 / 9.8).
                                If ibeam Mod 2 = 0 Then
                                    x = Poteaux(ipotelet).Position + Poteaux(ipotelet).Section.H / 2.0#
                                    y = Poteaux(ipotelet).Position + pFaitage(ipotelet) * (Poteaux(ipotelet + 1).Position - Poteaux(ipotelet).Position)
                                    compare = MyHPoteaux
                                    hApex = HFaitage(ipotelet)
                                    compare = Math.Atan((hApex - compare) / (y - x))
                                Else
                                    ' For the right rafter, x is the inner face of the right
                                    ' column and y is the same apex abscissa measured from the
                                    ' right, so y - x is negative. Right column at 20 with depth
                                    ' 0.4 gives x = 19.8 and y = 10, and negating atan(1 / -9.8)
                                    ' gives the same angle as the left rafter. Cos is even, so the
                                    ' depth limits do not depend on this sign.
                                    x = Poteaux.Item(ipotelet + 1).Position - Poteaux.Item(ipotelet + 1).Section.H / 2.0#
                                    y = Poteaux.Item(ipotelet + 1).Position - (1 - pFaitage(ipotelet)) * (Poteaux.Item(ipotelet + 1).Position - Poteaux.Item(ipotelet).Position)
                                    compare = MyHPoteaux
                                    hApex = HFaitage(ipotelet)
                                    compare = -Math.Atan((hApex - compare) / (y - x))
                                End If
                                If lDataIsValid Then
                                    ' The test covers the whole list built so far in this call
                                    ' (columns and earlier beams), not just this beam. Once any
                                    ' profile is unrecognised, the depth is not read but set to
                                    ' DHAUNCH times the beam depth divided by cos(angle).
                                    ' Otherwise the accepted range is the beam depth times 1 +
                                    ' MINDHAUNCH to 1 + MAXDHAUNCH, each divided by cos(angle).
                                    If UnrecognizedProfilesPortique.Count = 0 Then
                                        If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " HAUNCH DEPTH"), True, True, Poutres.Item(ibeam).Section.H * (1.0# + Limits.MINDHAUNCH) / Math.Cos(compare), True, True, Poutres.Item(ibeam).Section.H * (1.0# + Limits.MAXDHAUNCH) / Math.Cos(compare), kUnitLongueur(0), False, Jarrets(ibeam).Dh) <> 0 Then lDataIsValid = False
                                    Else
                                        Jarrets(ibeam).Dh = Mod_Declarations.Constants.DHAUNCH * Poutres.Item(ibeam).Section.H / Math.Cos(compare)
                                    End If
                                End If
                                If lDataIsValid Then
                                    ' Connection type and stiffness follow the same pattern as
                                    ' column supports: stiffness is read only when the type is
                                    ' accepted.
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " CONNEXION TYPE"), True, True, 0.0#, True, True, 2.0#, 1.0#, True, AssPoutrePoteau(ibeam).Type) = 0 Then
                                        If Mod_Outils.ValideSaisieTextBox(Data.Item("BEAM " & CStr(ibeam + 1) & " CONNEXION STIFFNESS"), True, True, 0.0#, False, False, 0.0#, 1.0#, False, AssPoutrePoteau(ibeam).Rigidite) <> 0 Then lDataIsValid = False
                                    End If
                                End If
                            End If
                            If Not lDataIsValid Then Exit For
                        Next
                    End If

                    If lDataIsValid Then
                        ' There is one apex haunch per bay. It uses the bay's left rafter
                        ' Poutres(2 * ipotelet) and the same angle as that rafter, which needs the
                        ' apex and beam data already read.
                        For ipotelet = 0 To Poteaux.Count - 2
                            If MyVersion >= VERSIONS(2) Then
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(ipotelet + 1) & " HAUNCH ACTIVE"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, iFlag) <> 0 Then lDataIsValid = False
                                    ' lJarret is set only after its own read succeeded, as with
                                    ' the state flags.
                                    If lDataIsValid Then JarretsFaitage(ipotelet).lJarret = (iFlag = 1)
                                End If
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(ipotelet + 1) & " HAUNCH TYPE"), True, True, 0.0#, True, True, 1.0#, 1.0#, True, JarretsFaitage(ipotelet).TypeJarret) <> 0 Then lDataIsValid = False
                                End If

                                x = Poteaux.Item(ipotelet + 1).Position - Poteaux.Item(ipotelet).Position
                                If lDataIsValid Then
                                    If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(ipotelet + 1) & " HAUNCH LENGTH"), True, True, Limits.MINLHAUNCH * x, True, True, Limits.MAXLHAUNCH * x, kUnitLongueur(0), False, JarretsFaitage(ipotelet).Lh) <> 0 Then lDataIsValid = False
                                End If

                                x = Poteaux(ipotelet).Position + Poteaux(ipotelet).Section.H / 2.0#
                                y = Poteaux(ipotelet).Position + pFaitage(ipotelet) * (Poteaux(ipotelet + 1).Position - Poteaux(ipotelet).Position)
                                compare = MyHPoteaux
                                hApex = HFaitage(ipotelet)
                                compareApex = Math.Atan((hApex - compare) / (y - x))
                                If lDataIsValid Then
                                    If UnrecognizedProfilesPortique.Count = 0 Then
                                        ' The depth range matches the left rafter's eaves haunch,
                                        ' but uses compareApex.
                                        If lDataIsValid Then If Mod_Outils.ValideSaisieTextBox(Data.Item("APEX " & CStr(ipotelet + 1) & " HAUNCH DEPTH"), True, True, Poutres.Item(2 * ipotelet).Section.H * (1.0# + Limits.MINDHAUNCH) / Math.Cos(compareApex), True, True, Poutres.Item(2 * ipotelet).Section.H * (1.0# + Limits.MAXDHAUNCH) / Math.Cos(compareApex), kUnitLongueur(0), False, JarretsFaitage(ipotelet).Dh) <> 0 Then lDataIsValid = False
                                    Else
                                        JarretsFaitage(ipotelet).Dh = Mod_Declarations.Constants.DHAUNCH * Poutres.Item(2 * ipotelet).Section.H / Math.Cos(compareApex)
                                    End If
                                End If
                            Else
                                ' Files before VERSIONS(2) read nothing here. Lh becomes LHAUNCH
                                ' times the bay width and Dh the default DHAUNCH formula, while
                                ' lJarret and TypeJarret keep their current values.
                                JarretsFaitage(ipotelet).Lh = Mod_Declarations.Constants.LHAUNCH * (Poteaux.Item(ipotelet + 1).Position - Poteaux.Item(ipotelet).Position)
                                x = Poteaux(ipotelet).Position + Poteaux(ipotelet).Section.H / 2.0#
                                y = Poteaux(ipotelet).Position + pFaitage(ipotelet) * (Poteaux(ipotelet + 1).Position - Poteaux(ipotelet).Position)
                                compare = MyHPoteaux
                                hApex = HFaitage(ipotelet)
                                compareApex = Math.Atan((hApex - compare) / (y - x))
                                JarretsFaitage(ipotelet).Dh = Mod_Declarations.Constants.DHAUNCH * Poutres.Item(2 * ipotelet).Section.H / Math.Cos(compareApex)
                            End If
                            If Not lDataIsValid Then Exit For
                        Next
                    End If

                    If lDataIsValid Then
                        If (iPortique <> -1) Then

                            ' The counters are reset before the loop. They grow only after a bay's
                            ' element has been fully read, because the loop exits before the
                            ' increment on failure.
                            nbPoteauxFaitage = 0 : nbPoutresPlancher = 0

                            For ipotelet = 0 To Poteaux.Count - 2
                                ' ELEMENT k accepts 0 to 2. Only PoteauFaitage and PoutrePlancher
                                ' load further data, and any other value leaves the bay with
                                ' nothing more to read.
                                If lDataIsValid Then If Mod_Outils.ValideSaisieTextBox(Data.Item("ELEMENT " & CStr(ipotelet + 1)), True, True, 0.0#, True, True, 2.0#, 1.0#, True, ElementEnTravee(ipotelet)) <> 0 Then lDataIsValid = False

                                If lDataIsValid AndAlso ElementEnTravee(ipotelet) = enu_ElementEnTravee.PoteauFaitage Then
                                    If lDataIsValid Then LoadSection(Data, "APEXCOL " & CStr(ipotelet + 1), MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, PoteauxFaitage(ipotelet).Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)

                                    If lDataIsValid Then
                                        If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("APEXCOL " & CStr(ipotelet + 1) & " SECTION"))) Then
                                            UnrecognizedProfilesPortique.Add(Data.Item("APEXCOL " & CStr(ipotelet + 1) & " SECTION"))
                                        End If
                                    End If
                                    If lDataIsValid Then
                                        If (lNewGrade) Then
                                            If Not UnrecognizedGradesPortique.Contains(Data.Item("APEXCOL " & CStr(ipotelet + 1) & " GRADE") & " " & Data.Item("APEXCOL " & CStr(ipotelet + 1) & " QUALITY") & " " & Data.Item("APEXCOL " & CStr(ipotelet + 1) & " CURVE")) Then
                                                UnrecognizedGradesPortique.Add(Data.Item("APEXCOL " & CStr(ipotelet + 1) & " GRADE") & " " & Data.Item("APEXCOL " & CStr(ipotelet + 1) & " QUALITY") & " " & Data.Item("APEXCOL " & CStr(ipotelet + 1) & " CURVE"))

                                                C = PoteauxFaitage(ipotelet).Section.AcierNew
                                                NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                                C = Nothing
                                            End If
                                        End If
                                    End If

                                    ' An apex column's support level exists only from VERSIONS(2)
                                    ' on, like the column support levels.
                                    If lDataIsValid AndAlso MyVersion >= VERSIONS(2) Then
                                        If lDataIsValid Then
                                            If Mod_Outils.ValideSaisieTextBox(Data.Item("APEXCOL " & CStr(ipotelet + 1) & " SUPPORT LEVEL"), True, True, -Limits.COLUMNLEVEL, True, True, Limits.COLUMNLEVEL, 1.0#, False, zPiedsPoteauxFaitage(ipotelet)) <> 0 Then lDataIsValid = False
                                        End If
                                    End If
                                End If

                                If lDataIsValid AndAlso (ElementEnTravee(ipotelet) = enu_ElementEnTravee.PoutrePlancher) Then
                                    If lDataIsValid Then LoadSection(Data, "FLOORBEAM " & CStr(ipotelet + 1), MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, PoutresPlancher(ipotelet).Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)

                                    If lDataIsValid Then
                                        If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " SECTION"))) Then
                                            UnrecognizedProfilesPortique.Add(Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " SECTION"))
                                        End If
                                    End If
                                    If lDataIsValid Then
                                        If (lNewGrade) Then
                                            If Not UnrecognizedGradesPortique.Contains(Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " GRADE") & " " & Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " QUALITY") & " " & Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " CURVE")) Then
                                                UnrecognizedGradesPortique.Add(Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " GRADE") & " " & Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " QUALITY") & " " & Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " CURVE"))

                                                C = PoutresPlancher(ipotelet).Section.AcierNew
                                                NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                                C = Nothing
                                            End If
                                        End If
                                    End If

                                    If lDataIsValid Then
                                        ' Floor beam level must lie between FLOORBEAMLEVELFOOT and
                                        ' MyHPoteaux minus FLOORBEAMLEVELSUMMIT.
                                        If Mod_Outils.ValideSaisieTextBox(Data.Item("FLOORBEAM " & CStr(ipotelet + 1) & " POSITION"), True, True, CDbl(Limits.FLOORBEAMLEVELFOOT), True, True, CDbl(MyHPoteaux - Limits.FLOORBEAMLEVELSUMMIT), kUnitLongueur(0), False, PoutresPlancher(ipotelet).Position) <> 0 Then lDataIsValid = False
                                    End If
                                End If
                                If Not lDataIsValid Then Exit For

                                If ElementEnTravee(ipotelet) = enu_ElementEnTravee.PoteauFaitage Then nbPoteauxFaitage += 1
                                If ElementEnTravee(ipotelet) = enu_ElementEnTravee.PoutrePlancher Then nbPoutresPlancher += 1
                            Next
                        End If
                    End If

                    If lDataIsValid Then

                        ' Parapets are read for every frame that reaches here, numbered or not.
                        ' Left comes before right, with the same profile and grade collection as
                        ' the columns.
                        If lDataIsValid Then LoadSection(Data, "PARAPET LEFT", MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, AcrotereGauche.Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)

                        If lDataIsValid Then
                            If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("PARAPET LEFT SECTION"))) Then
                                UnrecognizedProfilesPortique.Add(Data.Item("PARAPET LEFT SECTION"))
                            End If
                        End If
                        If lDataIsValid Then
                            If (lNewGrade) Then
                                If Not UnrecognizedGradesPortique.Contains(Data.Item("PARAPET LEFT GRADE") & " " & Data.Item("PARAPET LEFT QUALITY") & " " & Data.Item("PARAPET LEFT CURVE")) Then
                                    UnrecognizedGradesPortique.Add(Data.Item("PARAPET LEFT GRADE") & " " & Data.Item("PARAPET LEFT QUALITY") & " " & Data.Item("PARAPET LEFT CURVE"))

                                    C = AcrotereGauche.Section.AcierNew
                                    NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                    C = Nothing
                                End If
                            End If
                        End If

                        If lDataIsValid Then
                            If lDataIsValid Then LoadSection(Data, "PARAPET RIGHT", MyCataloguePRS, MySteelStandardForVersionOlder112, MyVersion, AcrotereDroite.Section, lUnrecognizedProfile, lNewGrade, lDataIsValid)

                            If lDataIsValid Then
                                If (lUnrecognizedProfile) AndAlso (Not UnrecognizedProfilesPortique.Contains(Data.Item("PARAPET RIGHT SECTION"))) Then
                                    UnrecognizedProfilesPortique.Add(Data.Item("PARAPET RIGHT SECTION"))
                                End If
                            End If
                            If lDataIsValid Then
                                If (lNewGrade) Then
                                    If Not UnrecognizedGradesPortique.Contains(Data.Item("PARAPET RIGHT GRADE") & " " & Data.Item("PARAPET RIGHT QUALITY") & " " & Data.Item("PARAPET RIGHT CURVE")) Then
                                        UnrecognizedGradesPortique.Add(Data.Item("PARAPET RIGHT GRADE") & " " & Data.Item("PARAPET RIGHT QUALITY") & " " & Data.Item("PARAPET RIGHT CURVE"))

                                        C = AcrotereDroite.Section.AcierNew
                                        NewGradesPortique.Add(C.Nuance & " " & C.Qualite & " " & C.Reduction)
                                        C = Nothing
                                    End If
                                End If
                            End If
                        End If

                    End If

                End If
            End If

        Catch e As Exception
            ' Any exception, such as a key missing from Data or an index past the end of a member
            ' list, marks the data invalid. Members assigned before the failure keep their new
            ' values, so a failed call can leave the frame partly loaded.
            lDataIsValid = False
        Finally
            ' Data is cleared whether the read succeeded or failed.
            If (Data IsNot Nothing) Then Data.Clear()
        End Try

    End Sub

End Class
