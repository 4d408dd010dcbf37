' Writes the buckling and lateral-torsional checks of one element into the calculation note. Each
' sub reads a result object from the element's CriteresELU and writes a title, then decision
' lines, then intermediate values when the note level is Detaillee or Personalisee. The three subs
' follow the same path: a title built from the governing combination and the imperfection sign,
' then an early stop when the action is zero or the reduced slenderness does not exceed its limit,
' then the ratio verdict. Lines appear in the note in the order AddTitreNdC, AddLigneNDC and
' SauteLigneNdC are called. The z and LT subs write only a short notice when the element uses the
' general method.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Mod_NoteCalcul

    ''' <summary>
    ''' Writes the y-axis buckling check from CriteresELU.FlambementEnPlan. Unlike the z and LT
    ''' subs, it has no general-method branch, so the title and the N_Ed line are written in every
    ''' case.
    ''' </summary>
    Private Sub EditeFlambementYElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)

        ' déclaration des variables
        Dim TypeImperfection As String
        Dim MyResultat As Cls_FlambementEnPlan

        ' Starts empty so that Sans, or any value not listed below, leaves the title without a
        ' suffix.
        TypeImperfection = String.Empty
        MyResultat = MyElement.CriteresELU.FlambementEnPlan
        With MyResultat
            Select Case .TypeImperfection
                Case Enu_TypeImperfections.Sans
                    TypeImperfection = String.Empty
                Case Enu_TypeImperfections.PlusPhi
                    TypeImperfection = ", +ϕ"
                Case Enu_TypeImperfections.MoinsPhi
                    TypeImperfection = ", -ϕ"
            End Select

            ' The combination number is padded to three digits. For example, iName 7 becomes
            ' "007", followed by ", +ϕ" for PlusPhi. iComb indexes the CombinaisonsELU of frame
            ' iPortique, so it must be valid for that frame.
            AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & TypeImperfection & ") :")

            ' Forces are held in N and divided by 1000 to print kN. For example, maxNEd = 125000
            ' prints "125.000 kN".
            AddLigneNDC(TABW3 & str(33) & " :\T50N\-Ed,max\= = " & Format(.maxNEd / 1000, "0.000") & " kN")
            SauteLigneNdC()

            ' A zero or negative maxNEd ends the check with a single line, so no slenderness or
            ' ratio is written. Equality is tested before IsSmaller, so an exact zero gets "= 0"
            ' and not "< 0".
            If IsEqual(.maxNEd, 0) Then
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " : N\-Ed\= = 0")
            ElseIf IsSmaller(.maxNEd, 0) Then
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " : N\-Ed\= < 0")
            Else

                ' Section class, effective properties, buckling length and critical force are
                ' written only at the Detaillee or Personalisee level. The slenderness decision
                ' below is written at every level.
                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then

                    AddLigneNDC(TABW3 & str(10) & " :\T50" & CStr(.ClassSection))

                    SauteLigneNdC()
                    ' Effective properties are printed only for class 4. Area in m² times 10000
                    ' gives cm², so 0.0012 prints "12.000 cm²". Section moduli in m³ times 1000000
                    ' give cm³.
                    If .ClassSection = 4 Then
                        AddLigneNDC(TABW3 & str(59) & " :\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")
                        AddLigneNDC("\T50W\-eff,y,com\= = " & Format(.WeffySup * 1000000, "0.000") & " cm\+3\=")
                        AddLigneNDC("\T50W\-eff,y,ten\= = " & Format(.WeffyInf * 1000000, "0.000") & " cm\+3\=")
                        SauteLigneNdC()
                    End If

                    ' Longueur de flambement suivant axe y
                    AddLigneNDC(TABW3 & str(25) & ":\T50L\-cr,y\= = " & Format(.Lcry, "0.000") & " m")
                    SauteLigneNdC()

                    ' Effort normal critique de flambement suivant axe y
                    AddLigneNDC(TABW3 & str(51) & " :")
                    AddLigneNDC("\T50N\-cr,y\= = " & Format(.Ncry / 1000, "0.000") & " kN")
                    SauteLigneNdC()

                End If

                ' élancement réduit de flambement 
                If IsEqual(.lambdayr, 0.2) Then
                    ' A slenderness equal to or below 0.2 closes the check with str(15), and no
                    ' curve, factor or ratio line follows. For example, 0.150 takes the "< 0.2"
                    ' branch below.
                    AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-y,r\= = " & Format(.lambdayr, "0.000") & " = " & Format(0.2, "0.0") & " => " & str(15))
                ElseIf IsSmaller(.lambdayr, 0.2) Then
                    AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-y,r\= = " & Format(.lambdayr, "0.000") & " < " & Format(0.2, "0.0") & " => " & str(15))
                Else

                    ' Above 0.2 the curve, α, φ, χ and N_b,Rd lines still depend on the note
                    ' level. The Gammaby verdict after this block is written at every level.
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-y,r\= = " & Format(.lambdayr, "0.000") & " > " & Format(0.2, "0.0"))
                        ' The stored curve value is turned into display text by
                        ' str_BucklingCurves.
                        AddLigneNDC(TABW3 + str(30) + ":\T50" + str_BucklingCurves(.BucklingCurvey))
                        AddLigneNDC(TABW3 & str(31) & ":\T50\Sa\s\-y\= = " & Format(.alphay, "0.000"))
                        AddLigneNDC(TABW3 & str(32) & ":\T50\Sf\s\-y\= = " & Format(.Phiy, "0.000"))
                        AddLigneNDC("\T50\Sc\s\-y\= = " & Format(.khiy, "0.000"))
                        AddLigneNDC(TABW3 & str(35) & ":\T50N\-by,Rd\= = " & Format(.NbyRd / 1000, "0.000") & " kN")
                    End If

                    ' A Gammaby equal to or below 1 gets str(12), and above 1 gets str(13). The
                    ' first two cases differ only in the printed symbol. For example, 0.850 prints
                    ' "0.850 < 1".
                    If IsEqual(.Gammaby, 1) Then
                        AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-by\= = " & Format(.Gammaby, "0.000") & " = 1 => \I" & str(12) & "\i")
                    ElseIf IsSmaller(.Gammaby, 1) Then
                        AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-by\= = " & Format(.Gammaby, "0.000") & " < 1 => \I" & str(12) & "\i")
                    Else
                        AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-by\= = " & Format(.Gammaby, "0.000") & " > 1 => \I" & str(13) & "\i")
                    End If

                End If

            End If

        End With

        ' Runs after every path, so each check ends with one blank line.
        SauteLigneNdC()

    End Sub

    ''' <summary>
    ''' Writes the z-axis buckling check from ResistanceBarre(bz) and its FlambementHorsPlan values.
    ''' Results belong to one segment, iBarre, between restraints, which the segment header below
    ''' reports.
    ''' </summary>
    Private Sub EditeFlambementZElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)

        ' déclaration des variables
        Dim TypeImperfection As String
        Dim MyResultat As Cls_ResistanceBarre

        TypeImperfection = String.Empty
        MyResultat = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz)

        With MyResultat

            ' With the general method, the combination title and all values are skipped. Only the
            ' plain title and the str(61) line are written.
            If Not MyElement.CriteresELU.MethodeGenerale.lMethodeGenerale Then

                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        TypeImperfection = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        TypeImperfection = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        TypeImperfection = ", -ϕ"
                End Select

                AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & TypeImperfection & ") :")

                ' The header appears only when there are more than two restraints. iBarre is
                ' zero-based and printed plus one, and it is bounded by Maintiens(iBarre) and
                ' Maintiens(iBarre+1). For example, iBarre = 1 prints segment 2 between the
                ' positions of restraints 1 and 2. Maintiens must therefore hold index iBarre+1.
                If MyElement.Maintiens.Count > 2 Then
                    AddLigneNDC("\TW2\G" & str(36) & " " & CStr(.iBarre + 1) & " (x = " & Format(MyElement.Maintiens(.iBarre).Position, "0.000") & " - x = " & Format(MyElement.Maintiens(.iBarre + 1).Position, "0.000") & " m)\g")
                End If

                AddLigneNDC(TABW3 & str(33) & " :\T50N\-Ed,max\= = " & Format(.maxNEd / 1000, "0.000") & " kN")
                SauteLigneNdC()

                ' Same stop rule as the y check: a zero or negative maxNEd writes one line and
                ' nothing else.
                If IsEqual(.maxNEd, 0) Then
                    AddLigneNDC(TABW3 & str(15) & " " & str(24) & " : N\-Ed\= = 0")
                ElseIf IsSmaller(.maxNEd, 0) Then
                    AddLigneNDC(TABW3 & str(15) & " " & str(24) & " : N\-Ed\= < 0")
                Else

                    ' classe de la section
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then

                        AddLigneNDC(TABW3 & str(10) & " :\T50" & CStr(.ClassSection))

                        SauteLigneNdC()
                        If .ClassSection = 4 Then
                            AddLigneNDC(TABW3 & str(59) & " :\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")
                            AddLigneNDC("\T50W\-eff,y,com\= = " & Format(.WeffySup * 1000000, "0.000") & " cm\+3\=")
                            AddLigneNDC("\T50W\-eff,y,ten\= = " & Format(.WeffyInf * 1000000, "0.000") & " cm\+3\=")
                            SauteLigneNdC()
                        End If

                    End If

                    ' Same level test as the class block above, kept separate so the buckling
                    ' length and critical force follow the class lines.
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then

                        ' longueur de flambement
                        AddLigneNDC(TABW3 & str(26) & ":\T50L\-cr,z\= = " & Format(.FlambementHorsPlan.Lcrz, "0.000") & " m")
                        SauteLigneNdC()

                        ' Effort normal critique de flambement suivant axe z
                        AddLigneNDC(TABW3 & str(52) & " :")
                        AddLigneNDC("\T50N\-cr,z\= = " & Format(.FlambementHorsPlan.Ncrz / 1000, "0.000") & " kN")
                        SauteLigneNdC()

                    End If

                    ' élancement réduit de flambement 
                    If IsEqual(.FlambementHorsPlan.lambdazr, 0.2) Then
                        ' The z slenderness uses the same 0.2 limit and the same early stop as the
                        ' y check.
                        AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-z,r\= = " & Format(.FlambementHorsPlan.lambdazr, "0.000") & " = " & Format(0.2, "0.0") & " => " & str(15))
                    ElseIf IsSmaller(.FlambementHorsPlan.lambdazr, 0.2) Then
                        AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-z,r\= = " & Format(.FlambementHorsPlan.lambdazr, "0.000") & " < " & Format(0.2, "0.0") & " => " & str(15))
                    Else

                        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                            AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-z,r\= = " & Format(.FlambementHorsPlan.lambdazr, "0.000") & " > " & Format(0.2, "0.0"))
                            AddLigneNDC(TABW3 + str(30) + ":\T50" + str_BucklingCurves(.FlambementHorsPlan.BucklingCurvez))
                            AddLigneNDC(TABW3 & str(31) & ":\T50\Sa\s\-z\= = " & Format(.FlambementHorsPlan.alphaz, "0.000"))
                            AddLigneNDC(TABW3 & str(32) & ":\T50\Sf\s\-z\= = " & Format(.FlambementHorsPlan.Phiz, "0.000"))
                            AddLigneNDC("\T50\Sc\s\-z\= = " & Format(.FlambementHorsPlan.khiz, "0.000"))
                            AddLigneNDC(TABW3 & str(35) & ":\T50N\-bz,Rd\= = " & Format(.FlambementHorsPlan.NbzRd / 1000, "0.000") & " kN")
                        End If

                        ' The ratio verdict is written at every note level once the slenderness
                        ' exceeds 0.2, with str(12) for values up to 1 and str(13) above.
                        If IsEqual(.FlambementHorsPlan.Gammabz, 1) Then
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-bz\= = " & Format(.FlambementHorsPlan.Gammabz, "0.000") & " = 1 => \I" & str(12) & "\i")
                        ElseIf IsSmaller(.FlambementHorsPlan.Gammabz, 1) Then
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-bz\= = " & Format(.FlambementHorsPlan.Gammabz, "0.000") & " < 1 => \I" & str(12) & "\i")
                        Else
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-bz\= = " & Format(.FlambementHorsPlan.Gammabz, "0.000") & " > 1 => \I" & str(13) & "\i")
                        End If

                    End If

                End If

            Else

                ' The title carries no combination or imperfection suffix in this branch.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(61))

            End If
            ' Inside the With and after both branches, so the blank line follows either the
            ' detailed check or the general-method notice.
            SauteLigneNdC()
        End With

    End Sub

    ''' <summary>
    ''' Writes the lateral-torsional check from ResistanceBarre(LT) and its Deversement values, with
    ''' the same general-method and segment handling as the z check.
    ''' </summary>
    Private Sub EditeDeversementElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)

        ' déclaration des variables
        Dim TypeImperfection As String
        Dim MyResultat As Cls_ResistanceBarre

        TypeImperfection = String.Empty
        MyResultat = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT)

        With MyResultat
            If Not MyElement.CriteresELU.MethodeGenerale.lMethodeGenerale Then


                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        TypeImperfection = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        TypeImperfection = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        TypeImperfection = ", -ϕ"
                End Select

                AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & TypeImperfection & ") :")

                ' Same segment header rule as the z check. iBarre+1 must be a valid restraint
                ' index.
                If MyElement.Maintiens.Count > 2 Then
                    AddLigneNDC("\TW2\G" & str(36) & " " & CStr(.iBarre + 1) & " (x = " & Format(MyElement.Maintiens(.iBarre).Position, "0.000") & " - x = " & Format(MyElement.Maintiens(.iBarre + 1).Position, "0.000") & " m)\g")
                End If

                ' Only a maxMEd equal to zero stops the check. A negative moment continues, and
                ' its absolute value is used in the lines below.
                If IsEqual(.maxMEd, 0) Then
                    AddLigneNDC(TABW3 & str(15) & " " & str(24) & " : M\-Ed\= = 0")
                Else

                    ' classe de la section
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        AddLigneNDC(TABW3 & str(10) & " :\T50" & CStr(.ClassSection))
                        SauteLigneNdC()
                        If .ClassSection = 4 Then
                            AddLigneNDC(TABW3 & str(59) & " :\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")
                            AddLigneNDC("\T50W\-eff,y,com\= = " & Format(.WeffySup * 1000000, "0.000") & " cm\+3\=")
                            AddLigneNDC("\T50W\-eff,y,ten\= = " & Format(.WeffyInf * 1000000, "0.000") & " cm\+3\=")
                            SauteLigneNdC()
                        End If
                    End If

                    ' When maxNEd is negative, the printed moment is maxAbsMEdEff instead of
                    ' |maxMEd|. The ratio tests further down still divide |maxMEd| by Mcr.
                    If IsSmaller(.maxNEd, 0) Then
                        AddLigneNDC(TABW3 & str(39) & ":")
                        AddLigneNDC("\T50M\-eff,Ed\= = " & Format(.maxAbsMEdEff / 1000, "0.000") & " kN.m")
                    Else
                        AddLigneNDC(TABW3 & str(40) & ":\T50|M\-Ed\=|\-max\= = " & Format(Math.Abs(.maxMEd) / 1000, "0.000") & " kN.m")
                    End If
                    SauteLigneNdC()

                    ' Couple critique de déversement 
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        ' Mcr is held in N·m and divided by 1000 to print kN·m. C1 and C2 are
                        ' printed as stored.
                        AddLigneNDC(TABW3 & str(58) & ":\T50M\-cr\= = " & Format(.Deversement.Mcr / 1000, "0.000") & " kN.m")
                        AddLigneNDC(TABW3 & str(53) & " C\-i\= :\T50C\-1\= = " & Format(.Deversement.C1, "0.000"))
                        AddLigneNDC("\T50C\-2\= = " & Format(.Deversement.C2, "0.000"))
                        SauteLigneNdC()

                        ' élancement réduit
                        AddLigneNDC(TABW3 & str(29) & ":\T50\Sl\s\-LT,0\= = " & Format(.Deversement.lambdarLT0, "0.000"))
                    End If

                    ' Two successive stop tests apply. The first stops when lambdarLT is at or
                    ' below lambdarLT0. The second stops when |MEd|/Mcr is at or below the square
                    ' of lambdarLT0. Only when both fail are the detail and the ratio written.
                    If IsEqual(.Deversement.lambdarLT, .Deversement.lambdarLT0) Then
                        AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-LT,r\= = \Sl\s\-LT,0\= = " & Format(.Deversement.lambdarLT0, "0.000") & " => " & str(15))
                    ElseIf IsSmaller(.Deversement.lambdarLT, .Deversement.lambdarLT0) Then
                        AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-LT,r\= = " & Format(.Deversement.lambdarLT, "0.000") & " < \Sl\s\-LT,0\= = " & Format(.Deversement.lambdarLT0, "0.000") & " => " & str(15))
                    ElseIf IsEqual(Math.Abs(.maxMEd) / .Deversement.Mcr, Math.Pow(.Deversement.lambdarLT0, 2)) Then
                        AddLigneNDC("\T50M\-Ed\=/M\-cr\= = \Sl\s\-LT,0\=\+2\= = " & Format(Math.Pow(.Deversement.lambdarLT0, 2), "0.000") & " => " & str(15))
                    ElseIf IsSmaller(Math.Abs(.maxMEd) / .Deversement.Mcr, Math.Pow(.Deversement.lambdarLT0, 2)) Then
                        ' Example: lambdarLT0 = 0.4 gives a limit of 0.160. With |maxMEd| = 50000
                        ' and Mcr = 400000 the ratio is 0.125, so this line is written with
                        ' str(15) and the check ends.
                        AddLigneNDC("\T50M\-Ed\=/M\-cr\= = " & Format(Math.Abs(.maxMEd) / .Deversement.Mcr, "0.000") & " < \Sl\s\-LT,0\=\+2\= = " & Format(Math.Pow(.Deversement.lambdarLT0, 2), "0.000") & " => " & str(15))
                    Else

                        ' At Detaillee or Personalisee level, both exceeded tests are printed
                        ' before the reduction values.
                        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                            AddLigneNDC("\T50M\-Ed\=/M\-cr\= = " & Format(Math.Abs(.maxMEd) / .Deversement.Mcr, "0.000") & " > \Sl\s\-LT,0\=\+2\= = " & Format(Math.Pow(.Deversement.lambdarLT0, 2), "0.000"))
                            AddLigneNDC(TABW3 & str(28) & ":\T50\Sl\s\-LT,r\= = " & Format(.Deversement.lambdarLT, "0.000") & " > " & Format(.Deversement.lambdarLT0, "0.000"))
                            ' The curve line is written only when the building's standard is
                            ' Eurocode. The α and φ lines follow whichever standard is set.
                            If MyBatiment.Parameters.Standard = enu_Reglements.Eurocode Then
                                AddLigneNDC(TABW3 & str(38) & ":\T50" + str_BucklingCurves(.Deversement.BucklingCurveLT))
                            End If
                            AddLigneNDC(TABW3 & str(31) & ":\T50\Sa\s\-LT\= = " & Format(.Deversement.alphaLT, "0.000"))
                            ' betaLT is printed only when the LTBuckling option is Clause6323.
                            If MyBatiment.Parameters.LTBuckling = enu_LTBuckling.Clause6323 Then
                                AddLigneNDC(TABW3 & str(41) & " \Sb\s\-LT\= : \T50\Sb\s\-LT\= = " & Format(.Deversement.betaLT, "0.000"))
                            End If
                            AddLigneNDC(TABW3 & str(32) & ":\T50\Sf\s\-LT\= = " & Format(.Deversement.PhiLT, "0.000"))
                            AddLigneNDC("\T50\Sc\s\-LT\= = " & Format(.Deversement.khiLT, "0.000"))

                            ' The second condition is already met inside this branch, so lFactorF
                            ' alone decides whether kc, f and the modified χ are printed.
                            If MyBatiment.Parameters.lFactorF AndAlso Not MyElement.CriteresELU.MethodeGenerale.lMethodeGenerale Then
                                AddLigneNDC(TABW3 & str(42) & ":\T50k\-c\= = " & Format(.Deversement.kc, "0.000"))
                                AddLigneNDC(TABW3 & str(43) & ":\T50f = " & Format(.Deversement.fLT, "0.000"))
                                AddLigneNDC("\T50\Sc\s\-LT,mod\= = " & Format(.Deversement.khiLTmod, "0.000"))
                            End If

                            ' M_b,Rd is held in N·m and divided by 1000 to print kN·m.
                            AddLigneNDC(TABW3 & str(44) & ":\T50M\-b,Rd\= = " & Format(.Deversement.MbRd / 1000, "0.000") & " kN.m")
                        End If

                        ' The GammaLT verdict is written at every note level once both stop tests
                        ' fail. Values up to 1 get str(12) and values above 1 get str(13).
                        If IsEqual(.Deversement.GammaLT, 1) Then
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-LT\= = " & Format(.Deversement.GammaLT, "0.000") & " = 1 => \I" & str(12) & "\i")
                        ElseIf IsSmaller(.Deversement.GammaLT, 1) Then
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-LT\= = " & Format(.Deversement.GammaLT, "0.000") & " < 1 => \I" & str(12) & "\i")
                        Else
                            AddLigneNDC(TABW3 & str(34) & ":\T50 \SG\s\-LT\= = " & Format(.Deversement.GammaLT, "0.000") & " > 1 => \I" & str(13) & "\i")
                        End If

                    End If

                End If
            Else
                ' General-method notice, the same as in the z check.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(61))
            End If

            ' Runs for both branches, ending the LT block with a blank line.
            SauteLigneNdC()

        End With

    End Sub

End Module
