' Writes the ultimate-limit-state section resistance part of the calculation note for one element,
' with one routine per criterion: bending with shear, bending with axial force and shear, web
' shear gated by the hw/tw limit 72ε/η, and bending with axial force and shear buckling. Each
' routine reads the stored Cls_ResistancesSection entry for its criterion from
' MyElement.CriteresELU. When a check applies, it asks the frame in MyBatiment for the
' internal-force arrays of the governing combination, imperfection sign, FE case and bar. It then
' writes a heading, the design forces at the governing section, optional intermediate values and a
' conclusion through AddTitreNdC, AddLigneNDC and SauteLigneNdC. Intermediate values appear only
' when InfoPORTAL.DetailNDC is Detaillee or Personalisee. Apart from the position x, the web limit
' and one moment ratio, the routines only format results already stored on the element.
Imports System.Runtime.CompilerServices
Imports CTICM_LTBN_PTP
Imports CTICM_MODAL2D_NET
Imports CTICM_SECTIONS_PTP
Imports CTICM_ANALYS2D_PTP

Partial Module Mod_NoteCalcul



#Region "Initialisation des variables"


#End Region

#Region "Edition rapport"

#Region "Edition de la note de calcul - Redressement élément en ELU"

    ''' <summary>
    ''' Writes the bending-with-shear (MV) check. When GammaMV is zero or negative, nothing is
    ''' fetched from the frame and only the title and a zero-moment statement are written. Titre is
    ''' used verbatim as the heading, and the combination label is appended only in the active
    ''' branch.
    ''' </summary>
    Private Sub EditeResistanceGammaMVElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        Dim iSection As Integer
        Dim xElem As Double
        Dim ResSect As Cls_ResistancesSection

        ' The MV entry supplies the governing combination index, imperfection type, FE case, bar
        ' and section index used below, so every later lookup depends on these fields being
        ' consistent with each other.
        ResSect = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV)

        If IsGreater(ResSect.GammaMV, 0) Then

            ' Suffix for the combination label. It stays empty without imperfection, and otherwise
            ' is a sign followed by a symbol for a positive or negative imperfection. Any other
            ' TypeImperfection value leaves it empty.
            Dim StrCombi As String = String.Empty

            ' These arrays start as Nothing and are filled by the Sollicitations call. Only Fx1,
            ' Tz and My are read afterwards in this routine.
            Dim Deplacement() As PointD = Nothing
            Dim Fx1() As Double = Nothing
            Dim My() As Double = Nothing
            Dim Tz() As Double = Nothing
            Dim Nx() As Double = Nothing
            Dim Vy() As Double = Nothing
            Dim Mz() As Double = Nothing
            Dim TNT() As Double = Nothing
            Dim TNC() As Double = Nothing

            Select Case ResSect.TypeImperfection
                Case Enu_TypeImperfections.Sans
                    StrCombi = String.Empty
                Case Enu_TypeImperfections.PlusPhi
                    StrCombi = ", +" & ChrW(966)
                Case Enu_TypeImperfections.MoinsPhi
                    StrCombi = ", -" & ChrW(966)
            End Select

            ' Recomputes the internal forces along bar iBarreEF for the governing combination. It
            ' uses that combination's own analysis type and the stored imperfection sign, so the
            ' printed forces are those of the case the ratio was taken from.
            MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).TypeAnalyse, ResSect.TypeImperfection, ResSect.iCasEF, ResSect.iBarreEF, Deplacement, Fx1, Nx, Tz, My, Vy, Mz, TNT, TNC, False)

            ' Heading: the title, then Mots(13), Mots(10) and the combination number padded to
            ' three digits (iName 7 gives 007), then the imperfection suffix.
            AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).iName, "000") & StrCombi & ") :")

            iSection = ResSect.iSection

            ' Abscissa of the governing section along the whole element: the start of the FE bar
            ' within the element plus the local position Fx1. The force arrays are read at
            ' iSection + 1, so they are offset by one from the stored section index.
            xElem = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(ResSect.iBarreEF, MyElement.ElementsEF) + Fx1(iSection + 1)

            ' The position is scaled by ALPHACRLIM before being printed with a cm unit. Forces are
            ' divided by 1000 and labelled kN, so Tz = 45250 prints as 45.250 kN.
            AddLigneNDC(TABW3 & Str(9) & " (x = " & Format(xElem * ALPHACRLIM, "0.0") & " cm):" & ChrW(92) & "T50 V" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Tz(iSection + 1) / 1000, "0.000") & " kN")
            AddLigneNDC(ChrW(92) & "T50 M" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(My(iSection + 1) / 1000, "0.000") & " kN.m")
            SauteLigneNdC()
            ' Intermediate values (shear ratio, rho and the reduced resistance) are written only
            ' for the detailed or customised note levels. The conclusion below is written at every
            ' level.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                ' Equality is tested first, so a ratio that IsEqual accepts as 0.5 is shown with
                ' '=' rather than '<' or '>'. The three branches differ only in that comparison
                ' text.
                If IsEqual(ResSect.GammaV, 0.5) Then
                    AddLigneNDC(TABW3 & Str(6) & " :" & ChrW(92) & "T50" & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " = 0,5")
                ElseIf IsGreater(ResSect.GammaV, 0.5) Then
                    AddLigneNDC(TABW3 & Str(6) & " :" & ChrW(92) & "T50" & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " > 0,5")
                Else
                    AddLigneNDC(TABW3 & Str(6) & " :" & ChrW(92) & "T50" & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " < 0,5")
                End If
                ' rho is printed as a dimensionless value through GetStringWithUnit.
                AddLigneNDC(ChrW(92) & "T50" & ChrW(92) & "Sr" & ChrW(92) & "s = " & GetStringWithUnit(ResSect.rho, enu_TypeVariable.SansDimension, False))
                ' MVRd is divided by 1000 and labelled kN.m, the same scaling as the design moment
                ' above.
                AddLigneNDC(ChrW(92) & "T50M" & ChrW(92) & "-V,Rd" & ChrW(92) & "= = " & Format(ResSect.MVRd / 1000, "0.000") & " kN.m")
                SauteLigneNdC()
            End If

            ' Conclusion sur la vérification de la résistance simplifiée M,V R,d
            If IsEqual(ResSect.GammaMV, 1) Then
                ' A ratio equal to or below 1 concludes with Str(12), and a ratio above 1 with
                ' Str(13). For example, GammaMV = 0.873 prints '0.873 < 1' then Str(12), while
                ' 1.050 prints '> 1' then Str(13).
                AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MV" & ChrW(92) & "= = " & Format(ResSect.GammaMV, "0.000") & " = 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")

            ElseIf IsSmaller(ResSect.GammaMV, 1) Then
                AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MV" & ChrW(92) & "= = " & Format(ResSect.GammaMV, "0.000") & " < 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")
            Else
                AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MV" & ChrW(92) & "= = " & Format(ResSect.GammaMV, "0.000") & " > 1 => " & ChrW(92) & "I" & Str(13) & ChrW(92) & "i")
            End If
        Else
            ' No positive ratio: a plain title without the combination label, followed by a line
            ' stating that the design moment is zero.
            AddTitreNdC(3, Titre)
            AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " M" & ChrW(92) & "-Ed" & ChrW(92) & "= = 0")
        End If
        ' A blank line closes the block whichever branch ran.
        SauteLigneNdC()
        ' Clearing the local reference does not affect the entry stored on the element.
        ResSect = Nothing
    End Sub

    ''' <summary>
    ''' Writes the bending, axial and shear (MNV) check. It follows the MV routine in structure but
    ''' prints N, V and M at the section. What it shows depends on whether the shear ratio GammaV
    ''' exceeds 0.5.
    ''' </summary>
    Private Sub EditeResistanceGammaMNVElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        Dim iSection As Integer
        Dim xElem As Double
        Dim ResSect As Cls_ResistancesSection

        ResSect = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV)

        If IsGreater(ResSect.GammaMNV, 0) Then

            Dim StrCombi As String = String.Empty

            Dim Deplacement() As PointD = Nothing
            Dim Fx1() As Double = Nothing
            Dim My() As Double = Nothing
            Dim Tz() As Double = Nothing
            Dim Nx() As Double = Nothing
            Dim Vy() As Double = Nothing
            Dim Mz() As Double = Nothing
            Dim TNT() As Double = Nothing
            Dim TNC() As Double = Nothing

            Select Case ResSect.TypeImperfection
                Case Enu_TypeImperfections.Sans
                    StrCombi = String.Empty
                Case Enu_TypeImperfections.PlusPhi
                    StrCombi = ", +" & ChrW(966)
                Case Enu_TypeImperfections.MoinsPhi
                    StrCombi = ", -" & ChrW(966)
            End Select

            ' Same force recovery as for MV; Nx is also read here.
            MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).TypeAnalyse, ResSect.TypeImperfection, ResSect.iCasEF, ResSect.iBarreEF, Deplacement, Fx1, Nx, Tz, My, Vy, Mz, TNT, TNC, False)

            AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).iName, "000") & StrCombi & ") :")


            iSection = ResSect.iSection

            ' Same abscissa rule as for MV: bar start within the element plus local Fx1, with the
            ' arrays read at iSection + 1.
            xElem = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(ResSect.iBarreEF, MyElement.ElementsEF) + Fx1(iSection + 1)


            ' Axial force is printed first, then shear and moment, each divided by 1000 into kN or
            ' kN.m.
            AddLigneNDC(TABW3 & Str(9) & " (x = " & Format(xElem * ALPHACRLIM, "0.0") & " cm) :" & ChrW(92) & "T50N" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Nx(iSection + 1) / 1000, "0.000") & " kN")
            AddLigneNDC(ChrW(92) & "T50 V" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Tz(iSection + 1) / 1000, "0.000") & " kN")
            AddLigneNDC(ChrW(92) & "T50 M" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(My(iSection + 1) / 1000, "0.000") & " kN.m")
            SauteLigneNdC()

            ' Above 0.5, the shear ratio leads to the reduced resistance MNVRd being shown. At or
            ' below 0.5, only the ratio is shown, and the conclusion labels the ratio as both MNV
            ' and MN.
            If IsGreater(ResSect.GammaV, 0.5) Then

                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                    ' Only the '> 0,5' form is needed here, because the enclosing test already
                    ' excludes equal and smaller values.
                    AddLigneNDC(TABW3 & Str(3) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " > 0,5")
                    AddLigneNDC(ChrW(92) & "T50M" & ChrW(92) & "-NV,Rd" & ChrW(92) & "= = " & Format(ResSect.MNVRd / 1000, "0.000") & " kN.m")
                    SauteLigneNdC()
                End If

                ' Conclusion thresholds as for MV: equal to or below 1 gives Str(12), above 1
                ' gives Str(13).
                If IsEqual(ResSect.GammaMNV, 1) Then
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " = 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")
                ElseIf IsSmaller(ResSect.GammaMNV, 1) Then
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " < 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")
                Else
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " > 1 => " & ChrW(92) & "I" & Str(13) & ChrW(92) & "i")
                End If
            Else

                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                    ' Within this branch GammaV is not greater than 0.5, so any value not equal to
                    ' 0.5 is written as '< 0,5'.
                    If IsEqual(ResSect.GammaV, 0.5) Then
                        AddLigneNDC(TABW3 & Str(3) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " = 0,5")
                    Else
                        AddLigneNDC(TABW3 & Str(3) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-V" & ChrW(92) & "= = " & Format(ResSect.GammaV, "0.000") & " < 0,5")
                    End If
                    SauteLigneNdC()
                End If

                ' In this branch the same GammaMNV value is printed under both the MNV and MN
                ' labels.
                If IsEqual(ResSect.GammaMNV, 1) Then
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MN" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " = 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")
                ElseIf IsSmaller(ResSect.GammaMNV, 1) Then
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MN" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " < 1 => " & ChrW(92) & "I" & Str(12) & ChrW(92) & "i")
                Else
                    AddLigneNDC(TABW3 & Str(34) & " :" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNV" & ChrW(92) & "= = " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MN" & ChrW(92) & "= = " & Format(ResSect.GammaMNV, "0.000") & " > 1 => " & ChrW(92) & "I" & Str(13) & ChrW(92) & "i")
                End If
            End If
        Else
            ' Zero or negative GammaMNV: title only and a zero design moment line, as in the MV
            ' routine.
            AddTitreNdC(3, Titre)
            AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " M" & ChrW(92) & "-Ed" & ChrW(92) & "= = 0")
        End If
        SauteLigneNdC()
        ResSect = Nothing
    End Sub


    ''' <summary>
    ''' Writes the web shear check. Unlike the other routines, it first compares the section's web
    ''' ratio c_tw to the limit 72·eps/Eta. It fetches forces and reports GammaVb only when the
    ''' ratio exceeds that limit.
    ''' </summary>
    Private Sub EditeResistanceGammaVbElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)

        Dim eps As Double
        Dim iSection As Integer
        Dim xElem As Double
        Dim ResSect As Cls_ResistancesSection

        ' The Vb entry is read before the slenderness test but is used only in the last branch.
        ResSect = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb)

        ' Declared at routine level, although only the innermost branch fills and reads them.
        Dim Deplacement() As PointD = Nothing
        Dim Fx1() As Double = Nothing
        Dim My() As Double = Nothing
        Dim Tz() As Double = Nothing
        Dim Nx() As Double = Nothing
        Dim Vy() As Double = Nothing
        Dim Mz() As Double = Nothing
        Dim TNT() As Double = Nothing
        Dim TNC() As Double = Nothing
        Dim StrCombi As String = String.Empty

        ' calcul du coefficient eps pour tous les sections
        eps = MyElement.epsilon

        ' Example: eps = 0.814 and Eta = 1.2 give a limit of 72 × 0.814 / 1.2 = 48.84. A c_tw()
        ' equal to that within IsEqual's tolerance takes this branch and a smaller one takes the
        ' next. Both end with Str(15) without fetching forces. The limit is recomputed at each use
        ' from MyBatiment.Parameters.Eta.
        If IsEqual(MyElement.Section.c_tw(), 72.0 * eps / MyBatiment.Parameters.Eta) Then
            AddTitreNdC(3, Titre)
            AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(MyBatiment.Parameters.Eta, "0.000"))
            ' In the equality case only the ratio value is printed, labelled as equal to the limit
            ' expression.
            AddLigneNDC(ChrW(92) & "T50h" & ChrW(92) & "-w" & ChrW(92) & "=/t" & ChrW(92) & "-w" & ChrW(92) & "= = 72" & ChrW(92) & "Se" & ChrW(92) & "s/" & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(MyElement.Section.c_tw(), "0.000") & " => " & Str(15))
        Else

            ' Below the limit, the line shows both the ratio and the computed limit value.
            If IsSmaller(MyElement.Section.c_tw(), 72.0 * eps / MyBatiment.Parameters.Eta) Then
                AddTitreNdC(3, Titre)

                AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(MyBatiment.Parameters.Eta, "0.000"))

                AddLigneNDC(ChrW(92) & "T50h" & ChrW(92) & "-w" & ChrW(92) & "=/t" & ChrW(92) & "-w" & ChrW(92) & "=  = " & Format(MyElement.Section.c_tw(), "0.000") & " < 72" & ChrW(92) & "Se" & ChrW(92) & "s/" & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(72.0 * eps / MyBatiment.Parameters.Eta, "0.000") & " => " & Str(15))
            Else

                ' Above the limit, forces are fetched and the check is reported only if GammaVb is
                ' positive. Otherwise a zero-shear statement is written.
                If IsGreater(ResSect.GammaVb, 0) Then

                    Select Case ResSect.TypeImperfection
                        Case Enu_TypeImperfections.Sans
                            StrCombi = String.Empty
                        Case Enu_TypeImperfections.PlusPhi
                            StrCombi = ", +" & ChrW(966)
                        Case Enu_TypeImperfections.MoinsPhi
                            StrCombi = ", -" & ChrW(966)
                    End Select

                    ' Recovers forces for the governing combination exactly as the other routines
                    ' do. Only Fx1 and Tz are read afterwards.
                    MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).TypeAnalyse, ResSect.TypeImperfection, ResSect.iCasEF, ResSect.iBarreEF, Deplacement, Fx1, Nx, Tz, My, Vy, Mz, TNT, TNC, False)

                    AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).iName, "000") & StrCombi & ") :")

                    iSection = ResSect.iSection
                    xElem = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(ResSect.iBarreEF, MyElement.ElementsEF) + Fx1(iSection + 1)

                    AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(MyBatiment.Parameters.Eta, "0.000"))

                    ' Above-limit form: the ratio is printed as '>' the limit, followed by
                    ' Str(18), before the shear force line.
                    AddLigneNDC(ChrW(92) & "T50h" & ChrW(92) & "-w" & ChrW(92) & "=/t" & ChrW(92) & "-w" & ChrW(92) & "=  = " & Format(MyElement.Section.c_tw(), "0.000") & " > 72" & ChrW(92) & "Se" & ChrW(92) & "s/" & ChrW(92) & "Sh" & ChrW(92) & "s = " & Format(72.0 * eps / MyBatiment.Parameters.Eta, "0.000") & " => " & Str(18))
                    SauteLigneNdC()

                    ' Shear force at the governing section, using the same x rule and kN scaling
                    ' as the other checks.
                    AddLigneNDC(TABW3 & Str(68) & " (x = " & Format(xElem * ALPHACRLIM, "0.0") & " cm)" & ":" & ChrW(92) & "T50V" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Tz(iSection + 1) / 1000, "0.000") & " kN")
                    SauteLigneNdC()

                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        ' lambdaw is compared to 0.83 only to choose the printed sign. Equality is
                        ' tested first, so a tolerant match prints '='.
                        If IsEqual(ResSect.lambdaw, 0.83) Then
                            AddLigneNDC(ChrW(92) & "T50" & ChrW(92) & "Sl" & ChrW(92) & "s" & ChrW(92) & "-w" & ChrW(92) & "= = " & Format(ResSect.lambdaw, "0.000") & " = 0,83")
                        ElseIf IsSmaller(ResSect.lambdaw, 0.83) Then
                            AddLigneNDC(ChrW(92) & "T50" & ChrW(92) & "Sl" & ChrW(92) & "s" & ChrW(92) & "-w" & ChrW(92) & "= = " & Format(ResSect.lambdaw, "0.000") & " < 0,83")
                        Else
                            AddLigneNDC(ChrW(92) & "T50" & ChrW(92) & "Sl" & ChrW(92) & "s" & ChrW(92) & "-w" & ChrW(92) & "= = " & Format(ResSect.lambdaw, "0.000") & " > 0,83")
                        End If
                        ' khiw is printed as stored, and VbwRd is divided by 1000 into kN.
                        AddLigneNDC(ChrW(92) & "T50" & ChrW(92) & "Sk" & ChrW(92) & "s" & ChrW(92) & "-w" & ChrW(92) & "= = " & Format(ResSect.khiw, "0.000"))
                        AddLigneNDC(ChrW(92) & "T50V" & ChrW(92) & "-bw,Rd" & ChrW(92) & "= = " & Format(ResSect.VbwRd / 1000, "0.000") & " kN")
                        SauteLigneNdC()
                    End If

                    ' Conclusion: GammaVb equal to or below 1 gives Str(12), above 1 gives
                    ' Str(13).
                    If IsEqual(ResSect.GammaVb, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-Vb" & ChrW(92) & "= = " & Format(ResSect.GammaVb, "0.000") & " = 1" & " => " & Str(12))
                    ElseIf IsSmaller(ResSect.GammaVb, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-Vb" & ChrW(92) & "= = " & Format(ResSect.GammaVb, "0.000") & " < 1" & " => " & Str(12))
                    Else
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-Vb" & ChrW(92) & "= = " & Format(ResSect.GammaVb, "0.000") & " > 1" & " => " & Str(13))
                    End If
                Else
                    ' GammaVb not positive: title and a line stating that the design shear is
                    ' zero.
                    AddTitreNdC(3, Titre)
                    AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " V" & ChrW(92) & "-Ed" & ChrW(92) & "= = 0")
                End If
            End If
        End If
        ' A blank line closes every branch, including the two that stop at the slenderness test.
        SauteLigneNdC()
        ResSect = Nothing
    End Sub


    ''' <summary>
    ''' Writes the check combining bending, axial force and shear buckling. After the forces, it
    ''' reports eta3 against 0.5 and then eta1 against the ratio MfRd / MplbwRd. The GammaMNVb
    ''' conclusion is written only when eta3 exceeds 0.5 and eta1 is not below that ratio.
    ''' </summary>
    Private Sub EditeResistanceGammaMNVbElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        Dim iSection As Integer
        Dim xElem As Double
        Dim Mf As Double
        Dim ResSect As Cls_ResistancesSection

        ResSect = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb)

        If IsGreater(ResSect.GammaMNVb, 0) Then

            Dim StrCombi As String = String.Empty

            Dim Deplacement() As PointD = Nothing
            Dim Fx1() As Double = Nothing
            Dim My() As Double = Nothing
            Dim Tz() As Double = Nothing
            Dim Nx() As Double = Nothing
            Dim Vy() As Double = Nothing
            Dim Mz() As Double = Nothing
            Dim TNT() As Double = Nothing
            Dim TNC() As Double = Nothing

            Select Case ResSect.TypeImperfection
                Case Enu_TypeImperfections.Sans
                    StrCombi = String.Empty
                Case Enu_TypeImperfections.PlusPhi
                    StrCombi = ", +" & ChrW(966)
                Case Enu_TypeImperfections.MoinsPhi
                    StrCombi = ", -" & ChrW(966)
            End Select

            ' Force recovery as in the other routines; Nx, Tz and My are all printed below.
            MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).TypeAnalyse, ResSect.TypeImperfection, ResSect.iCasEF, ResSect.iBarreEF, Deplacement, Fx1, Nx, Tz, My, Vy, Mz, TNT, TNC, False)
            AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(ResSect.iComb).iName, "000") & StrCombi & ") :")

            iSection = ResSect.iSection

            xElem = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(ResSect.iBarreEF, MyElement.ElementsEF) + Fx1(iSection + 1)

            ' N, V and M at the governing section, each divided by 1000, with x taken as bar start
            ' plus local Fx1.
            AddLigneNDC(TABW3 & Str(9) & " (x = " & Format(xElem * ALPHACRLIM, "0.0") & " cm):" & ChrW(92) & "T50N" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Nx(iSection + 1) / 1000, "0.000") & " kN")

            AddLigneNDC(ChrW(92) & "T50V" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(Tz(iSection + 1) / 1000, "0.000") & " kN")
            AddLigneNDC(ChrW(92) & "T50M" & ChrW(92) & "-Ed" & ChrW(92) & "= = " & Format(My(iSection + 1) / 1000, "0.000") & " kN.m")
            SauteLigneNdC()

            'Détermination de Mf
            'La verification en flexion simple a déjà été réalisée
            If IsEqual(ResSect.eta3, 0.5) Then
                ' eta3 at or below 0.5 ends the block with Str(15), and no resistances or
                ' conclusion are printed. Equality is tested before 'smaller', so a tolerant 0.5
                ' shows '='.
                AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-3" & ChrW(92) & "= = " & Format(ResSect.eta3, "0.000") & " = 0,5 => " & Str(15))

            ElseIf IsSmaller(ResSect.eta3, 0.5) Then
                AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-3" & ChrW(92) & "= = " & Format(ResSect.eta3, "0.000") & " < 0,5 => " & Str(15))

            Else
                ' eta3 above 0.5: the two resistances are printed in kN.m before eta1 is compared.
                AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-3" & ChrW(92) & "= = " & Format(ResSect.eta3, "0.000") & " > 0,5")
                AddLigneNDC(ChrW(92) & "T50 M" & ChrW(92) & "-f,Rd" & ChrW(92) & "= = " & Format(ResSect.MfRd / 1000, "0.000") & " kN.m")
                AddLigneNDC(ChrW(92) & "T50 M" & ChrW(92) & "-pl,Rd" & ChrW(92) & "= = " & Format(ResSect.MplbwRd / 1000, "0.000") & " kN.m")

                ' Example: 120000 / 150000 gives a ratio of 0.800. eta1 = 0.650 is below it and
                ' ends with Str(15), while eta1 = 0.900 leads on to the conclusion line.
                Mf = ResSect.MfRd / ResSect.MplbwRd
                If IsSmaller(ResSect.eta1, Mf) Then
                    AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-1" & ChrW(92) & "= = " & Format(ResSect.eta1, "0.000") & " < M" & ChrW(92) & "-f,Rd" & ChrW(92) & "=/M" & ChrW(92) & "-pl,Rd" & ChrW(92) & "= = " & Format(Mf, "0.000") & " => " & Str(15))
                Else
                    ' When eta1 is equal to or above the ratio, the comparison is printed with '='
                    ' or '>' and no Str text, and the conclusion follows after a blank line.
                    If IsEqual(ResSect.eta1, Mf) Then
                        AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-1" & ChrW(92) & "= = " & Format(ResSect.eta1, "0.000") & " = M" & ChrW(92) & "-f,Rd" & ChrW(92) & "=/M" & ChrW(92) & "-pl,Rd" & ChrW(92) & "= = " & Format(Mf, "0.000"))
                    Else
                        AddLigneNDC(ChrW(92) & "T50 " & ChrW(92) & "Sh" & ChrW(92) & "s" & ChrW(92) & "-1" & ChrW(92) & "= = " & Format(ResSect.eta1, "0.000") & " > M" & ChrW(92) & "-f,Rd" & ChrW(92) & "=/M" & ChrW(92) & "-pl,Rd" & ChrW(92) & "= = " & Format(Mf, "0.000"))
                    End If
                    SauteLigneNdC()

                    ' Conclusion thresholds as in the other checks: equal to or below 1 gives
                    ' Str(12), above 1 gives Str(13).
                    If IsEqual(ResSect.GammaMNVb, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNVb" & ChrW(92) & "= = " & Format(ResSect.GammaMNVb, "0.000") & " = 1 => " & Str(12))
                    ElseIf IsSmaller(ResSect.GammaMNVb, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNVb" & ChrW(92) & "= = " & Format(ResSect.GammaMNVb, "0.000") & " < 1 => " & Str(12))
                    Else
                        AddLigneNDC(TABW3 & Str(34) & ChrW(92) & "T50" & ChrW(92) & "T50 " & ChrW(92) & "SG" & ChrW(92) & "s" & ChrW(92) & "-MNVb" & ChrW(92) & "= = " & Format(ResSect.GammaMNVb, "0.000") & " > 1 => " & Str(13))
                    End If
                End If
            End If
        Else
            ' GammaMNVb not positive: title and Str(15) only, with no zero-force line.
            AddTitreNdC(3, Titre)
            AddLigneNDC(TABW3 & Str(15))
        End If
        ' A blank line closes the block after every branch.
        SauteLigneNdC()
        ResSect = Nothing
    End Sub


#End Region

#End Region

End Module
