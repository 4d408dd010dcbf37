' Reads one structural element's cross-section and steel grade from a dictionary of text fields
' keyed by the element name plus a suffix such as " TYPE", " SECTION" or " GRADE", and fills a new
' cls_Section. The profile is resolved first: a welded profile from a PRS catalogue, a rolled one
' from the new section base, and otherwise from explicit HT/BF/TF/TW/RC dimensions. The steel is
' resolved second, by one of two paths chosen by file version: older files map an enumerated grade
' plus a HISTAR flag onto NewSteelBase, and newer files read grade, quality and reduction curve
' names directly. Three ByRef flags report the outcome to the caller, and any exception during
' reading is turned into invalid data.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Microsoft.VisualBasic
Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP
Imports FEM_2D_MULTI
Imports VB = Microsoft.VisualBasic

Imports System.Linq

Partial Public Class Cls_Portique


    ''' <summary>
    ''' Fills MySection and the three flags; the caller reads lDataIsValid for success and the two
    ''' "unrecognized" flags for warnings. MySteelStandardForVersionOlder112 is passed ByVal, so the
    ''' standard switches made below stay local. MyCataloguePRS is shared across calls and may gain
    ''' entries here.
    ''' </summary>
    Private Sub LoadSection(
Bloc As Dictionary(Of String, String), ByVal ElementName As String,
MyCataloguePRS As Dictionary(Of String, cls_Section),
MySteelStandardForVersionOlder112 As enu_NormeAcier, ByVal MyVersion As Double,
ByRef MySection As cls_Section,
ByRef lUnrecognizedProfile As Boolean, ByRef lUnrecognizedGrade As Boolean, ByRef lDataIsValid As Boolean)

        ' Holds the HISTAR flag on the old-version path and the USER flag on the new-version path;
        ' only one of the two is ever read in a call.
        Dim iFlag As Short
        ' Enumerated grade, used only by files whose version is at or below VERSIONS(4).
        Dim OldGrade As enu_NuanceAcier

        ' Always starts from a fresh section, so the caller never keeps an object from a previous
        ' element even when reading fails early.
        MySection = New cls_Section()

        ' Set only for the "S450" case, which makes the quality and curve reading further down be
        ' skipped.
        Dim NuanceAcierNonStandard As Boolean = False

        ' Every Bloc(...) lookup throws if its key is absent, and several catalogue lookups index
        ' dictionaries directly, so a missing field ends in the Catch.
        Try

            '----------------------------------------------------------------------------------------------------------------------
            '   LECTURE GENERALE
            '----------------------------------------------------------------------------------------------------------------------

            lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " TYPE"),
                                       True, True, 0, True, True, 2, 1, True, MySection.TypeOfProfile) = 0
            ' A zero return from ValideSaisieTextBox counts as success, and the parsed value lands
            ' in the last argument.
            If lDataIsValid Then
                '----------------------------------------------------------------------------------------------------------------------
                '   PROFIL DANS CATALOGUE PRS
                '----------------------------------------------------------------------------------------------------------------------
                MySection.Etiquette = Bloc(ElementName & " SECTION")
                ' The series is the text before the first space, so "HEA 200" gives "HEA". A label
                ' with no space makes IndexOf return -1, Substring(0, -1) throws, and the Catch
                ' marks the data invalid.
                MySection.Gamme = MySection.Etiquette.Substring(0, MySection.Etiquette.IndexOf(" "))
                lUnrecognizedProfile = False

                ' Only the ELNEVIK version or expert mode may use welded profiles from a
                ' catalogue; elsewhere they fall through to the dimension reading below.
                If MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions Then
                    '   PROFILE SOUDES DONT LE PROFIL EST FOURNI EN H-BF-TW-TF-RC
                    If (VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK OrElse InfoPORTAL.lExpert) Then
                        If MyCataloguePRS.ContainsKey(MySection.Etiquette) Then
                            ' Replaces the section with a copy of the catalogue entry, so from
                            ' here on all properties, including Etiquette, come from that entry.
                            MySection = New cls_Section(MyCataloguePRS(MySection.Etiquette))
                        Else
                            '   PROFIL INCONNU => ATTENTION, ATTENTION, ATTENTION
                            lUnrecognizedProfile = True
                        End If
                    Else
                        lUnrecognizedProfile = True
                    End If

                ElseIf MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Catalogue Then
                    '   PROFILE SOUDE FOURNI PAR NOM SIMILAIRE AU PRS
                    If (VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK OrElse InfoPORTAL.lExpert) Then
                        ' Looks the label up in two steps, first the series in CataloguePRS and
                        ' then the exact label within that series' PRS dictionary.
                        If CataloguePRS.ContainsKey(MySection.Gamme) Then
                            Dim MySeriePRS = CataloguePRS(MySection.Gamme)
                            If MySeriePRS.PRS.ContainsKey(MySection.Etiquette) Then
                                MySection.TransfertFromCataloguePRS()
                            Else

                                '   PROFIL INCONNU => ATTENTION, ATTENTION, ATTENTION
                                lUnrecognizedProfile = True
                            End If
                        Else
                            '   PROFIL INCONNU => ATTENTION, ATTENTION, ATTENTION
                            lUnrecognizedProfile = True

                        End If
                    Else
                        ' Outside ELNEVIK or expert mode, the section is read from its dimensions.
                        lUnrecognizedProfile = True
                    End If
                Else
                    '   UTILISATION DS PROFILES LAMINES 
                    If MyVersion <= VERSIONS(4) Then
                        ' Older files use previous names, so the series and label are mapped to
                        ' the new base before the lookup. Gamme must be mapped first, because
                        ' GammeInNewBase still receives the old label.
                        MySection.Gamme = GammeInNewBase(MySection.Gamme, MySection.Etiquette)
                        MySection.Etiquette = ProfileInNewBase(MySection.Etiquette)
                    End If
                    ' The lookup result is written into lDataIsValid. A failure does not end
                    ' reading; it sends the section to the dimension fallback.
                    MySection.TransfertFromNewBase(lDataIsValid)
                    If Not lDataIsValid Then lUnrecognizedProfile = True
                End If

                ' In the fallback, a rolled section that was not found can still be accepted. It
                ' then becomes Welded_Dimensions.
                If lUnrecognizedProfile Then
                    '----------------------------------------------------------------------------------------------------------------------
                    '   PROFIL INCONNU
                    '----------------------------------------------------------------------------------------------------------------------

                    lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " HT"),
                                        True, False, 0, True, True, Limits.MAXHT, kUnitLongueur(0), False, MySection.H) = 0
                    If lDataIsValid Then
                        lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " BF"),
                                        True, False, 0, True, True, Limits.MAXBF, kUnitLongueur(0), False, MySection.Bf) = 0
                        If lDataIsValid Then
                            lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " TF"),
                                        True, False, 0, True, True, Limits.MAXTF, kUnitLongueur(0), False, MySection.Tf) = 0
                            If lDataIsValid Then
                                lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " TW"),
                                        True, False, 0, True, True, Limits.MAXTW, kUnitLongueur(0), False, MySection.Tw) = 0
                                If lDataIsValid Then
                                    lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " RC"),
                                        True, True, 0, True, False, Limits.MAXBF / 2, kUnitLongueur(0), False, MySection.Rc) = 0
                                    ' Even when every field parses, SectionIsOK() can still reject
                                    ' the combination of dimensions.
                                    If lDataIsValid AndAlso MySection.SectionIsOK() Then
                                        lDataIsValid = True
                                    Else
                                        lDataIsValid = False
                                    End If
                                Else
                                    lDataIsValid = False
                                End If
                            Else
                                lDataIsValid = False
                            End If
                        Else
                            lDataIsValid = False
                        End If
                    Else
                        lDataIsValid = False
                    End If

                    If lDataIsValid Then
                        MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions
                        ' A copy is stored under the label, so a later element with the same label
                        ' is found by the ContainsKey check for Welded_Dimensions. The guard
                        ' prevents the ArgumentException that Add raises on a duplicate key.
                        If Not MyCataloguePRS.ContainsKey(MySection.Etiquette) Then
                            MyCataloguePRS.Add(MySection.Etiquette, New cls_Section(MySection))
                        End If

                        ' In other modes lUnrecognizedProfile stays True even though lDataIsValid
                        ' is True, so the caller can still warn.
                        If (VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK OrElse InfoPORTAL.lExpert) Then
                            '   ON CONSIDERE LE PROFIL CONNU UNE FOIS SA SAISIE REUSSIE
                            lUnrecognizedProfile = False
                        End If
                    End If
                End If

                If lDataIsValid Then
                    '----------------------------------------------------------------------------------------------------------------------
                    '   LECTURE NORMES ANTERIEURES A LA VERSION
                    '----------------------------------------------------------------------------------------------------------------------
                    If MyVersion <= VERSIONS(4) Then
                        '   LECTURE NUANCE ACIER
                        If lDataIsValid Then
                            ' Old files store the grade as an enumerated code, and the HISTAR flag
                            ' is read only after it.
                            lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " GRADE"),
                                            True, True, 0, True, True, 3, 1, True, OldGrade) = 0

                            If lDataIsValid Then
                                lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " HISTAR"),
                                                True, True, 0, True, True, 1, 1, True, iFlag) = 0
                            End If

                            If lDataIsValid Then
                                '   ACIER ANTERIEUR
                                Select Case OldGrade
                                    Case enu_NuanceAcier.S235
                                        MySection.AcierNew.Nuance = "S235"
                                    Case enu_NuanceAcier.S275
                                        MySection.AcierNew.Nuance = "S275"
                                    Case enu_NuanceAcier.S355
                                        MySection.AcierNew.Nuance = "S355"
                                    Case enu_NuanceAcier.S460
                                        MySection.AcierNew.Nuance = "S460"
                                End Select

                                '   CAS DES ACIERS LAMINES HISTAR USINES PEU EPAIS
                                If iFlag = 1 AndAlso
                                    MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                                    ' For HISTAR rolled steel, "S355" becomes "HISTAR S355" with
                                    ' quality "/ L" and the first curve listed for that quality.
                                    ' If the base lacks that grade or quality, the direct indexing
                                    ' throws and the Catch applies.
                                    MySection.AcierNew.Nuance = "HISTAR " & MySection.AcierNew.Nuance
                                    MySection.AcierNew.Qualite = "/ L"
                                    For Each itemRED In NewSteelBase.Grades(MySection.AcierNew.Nuance).Qualites("/ L").ReductionCurv
                                        MySection.AcierNew.Reduction = itemRED.Key
                                        Exit For
                                    Next
                                End If
                                ' Rejects any grade name that NewSteelBase does not hold,
                                ' including names produced by the HISTAR prefix.
                                If NewSteelBase.Grades.ContainsKey(MySection.AcierNew.Nuance) = False Then
                                    lDataIsValid = False
                                End If
                            End If

                            ' Records whether some quality of the grade offers an "EC3" curve.
                            Dim lqualOK As Boolean = False
                            '   5/ RECHERCHE DU PREMIER COUPLE QUALITE REDUCTION EN VERIFIANT DES ROND DU CATALOGUE DES ACIERS
                            If lDataIsValid AndAlso (iFlag = 0 OrElse MySection.TypeOfProfile <> enu_TypeOfProfile.Rolled) Then
                                '   TANT QUE LA NUANCE N EST PAS IDENTIFIEE.....................................................
                                If MySteelStandardForVersionOlder112 = enu_NormeAcier.EN1993_1_1 Then
                                    ' Takes the first quality, in dictionary order, that has an
                                    ' "EC3" curve. If both flanges and web are thicker than that
                                    ' curve allows, for example Tf = 20 and Tw = 12 against EpMax
                                    ' = 16, the larger value 20 exceeds 16 and the EN 10025-2
                                    ' search below runs too.
                                    For Each itemQUAL In NewSteelBase.Grades(MySection.AcierNew.Nuance).Qualites
                                        Dim MyQualite = itemQUAL.Value
                                        If MyQualite.ReductionCurv.ContainsKey("EC3") Then
                                            lqualOK = True
                                            MySection.AcierNew.Qualite = itemQUAL.Key
                                            MySection.AcierNew.Reduction = "EC3"
                                            With MySection.AcierNew
                                                .EpMax = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).EpMax
                                                If IsGreater(Math.Max(MySection.Tf, MySection.Tw), .EpMax) Then
                                                    MySteelStandardForVersionOlder112 = enu_NormeAcier.EN10025_2
                                                End If
                                            End With
                                            Exit For
                                        End If
                                    Next
                                    ' With no EC3 curve at all, the grade is flagged and the EN
                                    ' 10025-2 search is used instead.
                                    If Not lqualOK Then
                                        MySteelStandardForVersionOlder112 = enu_NormeAcier.EN10025_2
                                        lUnrecognizedGrade = True
                                    End If
                                End If
                                If MySteelStandardForVersionOlder112 = enu_NormeAcier.EN10025_2 Then
                                    ' For each quality, Reduction is first cleared. The curves
                                    ' whose name contains "EN 10025" or "EN10025" are then
                                    ' scanned, and the last match is kept unless an earlier one
                                    ' already covers the thickness. The first quality with any
                                    ' match ends the search, so a section too thick for every
                                    ' curve keeps the last matching curve of that quality.
                                    For Each itemQUAL In NewSteelBase.Grades(MySection.AcierNew.Nuance).Qualites
                                        MySection.AcierNew.Reduction = String.Empty
                                        For Each itemRED In itemQUAL.Value.ReductionCurv
                                            If itemRED.Key.IndexOf("EN 10025") > -1 OrElse itemRED.Key.IndexOf("EN10025") > -1 Then
                                                MySection.AcierNew.Qualite = itemQUAL.Key
                                                MySection.AcierNew.Reduction = itemRED.Key
                                                With MySection.AcierNew
                                                    .EpMax = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).EpMax
                                                    If IsSmallerOrEqual(Math.Max(MySection.Tf, MySection.Tw), .EpMax) Then
                                                        Exit For
                                                    End If
                                                End With
                                            End If
                                        Next
                                        If MySection.AcierNew.Reduction <> String.Empty Then
                                            Exit For
                                        End If
                                    Next
                                End If


                            End If
                            If lDataIsValid Then

                                ' Refreshes the derived steel data once the grade, quality and
                                ' curve are settled, and only on success.
                                MySection.AcierNew.MAJ_Info()
                            End If
                        End If
                    Else

                        ' Newer files carry a USER flag (1 means generic steel) and an imposed
                        ' yield strength.
                        lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " USER"),
                                            True, True, 0, True, True, 1, 1, True, iFlag) = 0

                        '   FY SI L ACIER EST DE TYPE HORS BASE
                        If lDataIsValid Then
                            lDataIsValid = ValideSaisieTextBox(Bloc(ElementName & " FY"),
                                                True, True, 0, True, True, Limits.FYMAX, 1, False, MySection.AcierNew.FyImpose) = 0
                        End If

                        '   1 =ACIER A LIMITE ELASTIQUE QUELCONQUE EST TROUVE DANS LA BASE OU NON
                        If lDataIsValid Then
                            '   ACIER DE TYPE GENERIQUE
                            MySection.AcierNew.lUser = (iFlag = 1)
                            ' A yield strength of zero is replaced by 235 in both version
                            ' branches.
                            If IsEqual(MySection.AcierNew.FyImpose, 0) Then
                                If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK Then
                                    MySection.AcierNew.FyImpose = 235
                                Else
                                    MySection.AcierNew.FyImpose = 235
                                End If
                            End If
                        End If

                        ' This block runs even when an earlier read failed. Its later steps check
                        ' lDataIsValid, but the grade assignment and the "S450" branch do not.
                        If Not MySection.AcierNew.lUser Then

                            '   ACIER D'UNE NORME CITEE - LECTURE IMMEDIATE DES CARACTERISTIQUES
                            lUnrecognizedGrade = False

                            With MySection.AcierNew
                                ' The field text is used directly as the key into
                                ' NewSteelBase.Grades.
                                .Nuance = Bloc(ElementName & " GRADE")

                                If .Nuance = "S450" OrElse .Nuance = "S 450" Then
                                    ' This loop leaves .Nuance at the last key in the base's
                                    ' enumeration order. It then takes that grade's first quality
                                    ' and first curve, and marks the grade as unrecognized.
                                    For Each itemNuance In NewSteelBase.Grades
                                        .Nuance = itemNuance.Key
                                    Next
                                    For Each itemQualite In NewSteelBase.Grades(.Nuance).Qualites
                                        .Qualite = itemQualite.Key
                                        Exit For
                                    Next
                                    For Each itemReduction In NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv
                                        .Reduction = itemReduction.Key
                                        Exit For
                                    Next
                                    NuanceAcierNonStandard = True
                                    lUnrecognizedGrade = True

                                Else

                                    '   ACIER ISSU D'UNE NORME
                                    lDataIsValid = lDataIsValid AndAlso NewSteelBase.Grades.ContainsKey(.Nuance)

                                End If

                                If lDataIsValid AndAlso Not NuanceAcierNonStandard Then
                                    .Qualite = Bloc(ElementName & " QUALITY")

                                    ' An incomplete quality is completed by its toughness letter,
                                    ' so a text containing "J" takes the first base quality that
                                    ' contains "J", and "M" works the same way. If nothing
                                    ' matches, .Qualite keeps the typed text and the curve lookup
                                    ' below throws into the Catch.
                                    If Not NewSteelBase.Grades(.Nuance).Qualites.ContainsKey(.Qualite) Then
                                        '   SAISIE VOLONTAIREMENT INCOMPLETE LIMITE A LA GRADE
                                        If .Qualite.Contains("J") Then
                                            For Each itemQualite In NewSteelBase.Grades(.Nuance).Qualites
                                                If itemQualite.Key.Contains("J") Then
                                                    .Qualite = itemQualite.Key
                                                    lUnrecognizedGrade = True
                                                    Exit For
                                                End If
                                            Next

                                        ElseIf .Qualite.Contains("M") Then
                                            For Each itemQualite In NewSteelBase.Grades(.Nuance).Qualites
                                                If itemQualite.Key.Contains("M") Then
                                                    .Qualite = itemQualite.Key
                                                    lUnrecognizedGrade = True
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            lDataIsValid = False

                                        End If
                                    End If

                                End If

                                If lDataIsValid AndAlso Not NuanceAcierNonStandard Then
                                    .Reduction = Bloc(ElementName & " CURVE")

                                    ' An unknown curve named after EN 10025 blocks reading. Any
                                    ' other unknown curve is replaced by the first curve of the
                                    ' quality and flagged.
                                    If Not NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv.ContainsKey(.Reduction) Then
                                        '   BLOCS INCOMPLETS POUR SIMPLIFIER => REDUCTION INCONNUE => PROFIL ROND => BLOCAGE
                                        If .Reduction.Contains("10025") Then
                                            lDataIsValid = False
                                        Else
                                            For Each itemReduction In NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv
                                                .Reduction = itemReduction.Key
                                                Exit For
                                            Next
                                            lUnrecognizedGrade = True
                                        End If
                                    End If

                                    ' The comparison ignores case. For a profile that is not
                                    ' rolled, the text after the first space of GRADE is used, so
                                    ' "HISTAR S355" gives "S355", together with that grade's first
                                    ' quality and first curve.
                                    If Bloc(ElementName & " QUALITY").ToUpper = "HISTAR" Then
                                        '   TOUTES LES COURBES SONT PLAUSIBLES QUAND ON AIT LECTURE 
                                        If MySection.TypeOfProfile <> enu_TypeOfProfile.Rolled Then
                                            lDataIsValid = False
                                            .Nuance = Bloc(ElementName & " GRADE").Substring(Bloc(ElementName & " GRADE").IndexOf(" ") + 1)
                                            lDataIsValid = NewSteelBase.Grades.ContainsKey(.Nuance)
                                            If lDataIsValid Then
                                                For Each itemQualite In NewSteelBase.Grades(.Nuance).Qualites
                                                    .Qualite = itemQualite.Key
                                                    For Each itemReduction In itemQualite.Value.ReductionCurv
                                                        .Reduction = itemReduction.Key
                                                        Exit For
                                                    Next
                                                    Exit For
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End With

                            If lDataIsValid Then
                                ' Derived steel data is refreshed only when the whole grade
                                ' reading succeeded.
                                MySection.AcierNew.MAJ_Info
                            End If
                        End If
                    End If

                End If
                '   FIN SI NUANCE CORRECTEMENT LUE
            End If

        Catch ex As Exception
            ' Any exception, such as a missing field, a label without a space or an absent
            ' catalogue entry, only marks the data invalid. MySection and the other flags keep
            ' whatever was set before the failure.
            lDataIsValid = False
        End Try
    End Sub


End Class
