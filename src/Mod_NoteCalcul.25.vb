' Writes the ultimate-limit-state section resistance parts of the calculation note for one
' element, with one routine each for axial force, shear, bending, and bending combined with axial
' force. Each routine reads the stored criterion record for its check and asks the frame's
' Sollicitations for the internal-force arrays of the governing combination, case and bar. It then
' prints a titled block with the section position, the design action, optional detail, and the
' utilisation ratio compared with 1. The detail lines appear only when InfoPORTAL.DetailNDC is
' Detaillee or Personalisee. All text goes through AddTitreNdC, AddLigneNDC and SauteLigneNdC, so
' the call order is the reading order of the note; when a ratio is not above zero, only a title
' and a zero-action line are written.
Imports PortalPlus.Enumerations
Imports PortalPlus.Cls_Section.Enumerations
Imports PortalPlus.Cls_Element.ForSerialization.Structures
Imports PortalPlus.Cls_Element.Enumerations
Imports PortalPlus.Cls_Groupe.Enumerations
Imports PortalPlus.Cls_Parameters.Enumerations
Imports System.Windows.Forms

Partial Module Mod_NoteCalcul

    '************ Divers *************

    'Noms des savoirs



#Region "Titres pour les résistances gamma M"
    ''' <summary>
    ''' Prints the axial resistance block from the N criterion record: iComb, iCasEF, iBarreEF and
    ''' iSection locate the governing section, and GammaN is the ratio shown. iPortique selects the
    ''' frame in MyBatiment and Titre is the heading text.
    ''' </summary>
    Private Sub EditeResistanceGammaNElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        'appel des Efforts internes

        With MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N)

            ' A ratio of zero or below takes the Else path, which prints only Titre and a line
            ' stating N-Ed = 0, without calling Sollicitations at all.
            If IsGreater(.GammaN, 0) = True Then

                'Déclaration des variables
                Dim Dx As Double, N As Double(), M As Double(), V As Double(), MLeft As Double(), MRight As Double(), Mt As Double()
                Dim Ux As Double(), Rx As Double(), X As PointD(), sImpe As String

                'initialisation

                X = Nothing
                ' Every output array starts as Nothing; only Ux and N are read later in this
                ' routine, always at index iSection + 1.
                Ux = Nothing
                N = Nothing
                V = Nothing
                M = Nothing
                MLeft = Nothing
                MRight = Nothing
                Mt = Nothing
                Rx = Nothing

                sImpe = String.Empty

                ' Suffix placed inside the title's parentheses: Sans leaves it empty, PlusPhi and
                ' MoinsPhi add ", +ϕ" or ", -ϕ", and any other value keeps the empty string set
                ' just above.
                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        sImpe = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        sImpe = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        sImpe = ", -ϕ"
                End Select

                ' Fetches ELU results using the analysis type of the record's combination and the
                ' record's imperfection, so the printed forces belong to the same case as GammaN;
                ' the arrays are indexed right after, so this call must fill them for the bar.
                MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).TypeAnalyse, .TypeImperfection, .iCasEF, .iBarreEF, X, Ux, N, V, M, MLeft, MRight, Mt, Rx, False)

                'titre 

                AddTitreNdC(3, Titre & " (" & Mots(13) _
                            & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & sImpe & ") :")

                ' Position of the checked section is the xLeftBarre value for the bar within the
                ' element's ElementsEF plus the Ux entry of the section; the arrays are read one
                ' slot above the stored section index.
                Dx = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(.iBarreEF, MyElement.ElementsEF) + Ux(.iSection + 1)


                ' Dx is scaled by ALPHACRLIM and shown with one decimal; the force is divided by
                ' 1000 and labelled kN, so N = 152340 prints as 152.340 kN.
                AddLigneNDC(TABW3 & str(33) & " (x = " & Format(Dx * ALPHACRLIM, "0.0") & " cm) :" & "\T50" & "N\-Ed\= = " & Format(N(.iSection + 1) / 1000, "0.000") & " kN")

                SauteLigneNdC()
                'calcul de la résistance :

                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then


                    ' Section class is printed as its integer value; the class-4 lines below
                    ' depend on the same field.
                    AddLigneNDC(TABW3 & str(10) & " :" & "\T50" & CType(.ClassSection, Integer))
                    SauteLigneNdC()

                    If .ClassSection = 4 Then

                        ' Effective area is multiplied by 10000 to be labelled in cm², so Aeff =
                        ' 0.0025 prints as 25.000 cm².
                        AddLigneNDC(TABW3 & str(59) & " :" & "\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")

                        SauteLigneNdC()

                    End If

                    ' The sign of the axial force at the section picks the label: above zero gives
                    ' N-c,Rd, zero or below gives N-t,Rd.
                    If IsGreater(N(.iSection + 1), 0) = True Then

                        AddLigneNDC(TABW3 & str(2) & " :" & "\T50" & "N\-c,Rd\= = " & Format(.NcRd / 1000, "0.000") & " kN")

                    Else

                        AddLigneNDC(TABW3 & str(2) & " :" & "\T50" & "N\-t,Rd\= = " & Format(.NcRd / 1000, "0.000") & " kN")

                    End If

                    SauteLigneNdC()
                End If

                ' IsEqual is tested first, so a ratio it accepts as 1 prints "= 1". Ratios at or
                ' below 1 end with str(12), ratios above 1 end with str(13); for example 0.842
                ' prints "0.842 < 1" and 1.050 prints "1.050 > 1".
                If IsEqual(.GammaN, 1) = True Then 'vérifié
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-N\= = " & Format(.GammaN, "0.000") & " = 1 => " & "\I" & str(12) & "\i")

                ElseIf IsSmaller(.GammaN, 1) = True Then
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-N\= = " & Format(.GammaN, "0.000") & " < 1 => " & "\I" & str(12) & "\i")
                Else
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-N\= = " & Format(.GammaN, "0.000") & " > 1 => " & "\I" & str(13) & "\i")
                End If
                SauteLigneNdC()
            Else
                ' On the zero-ratio path the heading carries no combination number or imperfection
                ' suffix, since no combination is looked up.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " N\-Ed\= = 0")
                SauteLigneNdC()
            End If

        End With

    End Sub
    ''' <summary>
    ''' Shear counterpart of the axial block, driven by the V criterion record and GammaV; it uses
    ''' the same lookup and layout, with V read at iSection + 1.
    ''' </summary>
    Private Sub EditeResistanceGammaVElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        'appel des Efforts internes

        With MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V)

            ' Same gate as for axial force: GammaV must be strictly positive for forces to be
            ' fetched and printed.
            If IsGreater(.GammaV, 0) = True Then


                'Déclaration des variables
                Dim Dx As Double, N As Double(), M As Double(), V As Double(), MLeft As Double(), MRight As Double(), Mt As Double()
                Dim Ux As Double(), Rx As Double(), X As PointD(), sImpe As String

                'initialisation

                X = Nothing
                Ux = Nothing
                N = Nothing
                V = Nothing
                M = Nothing
                MLeft = Nothing
                MRight = Nothing
                Mt = Nothing
                Rx = Nothing

                sImpe = String.Empty
                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        sImpe = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        sImpe = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        sImpe = ", -ϕ"
                End Select

                ' Same call as in the axial block; only Ux and V are used afterwards.
                MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).TypeAnalyse, .TypeImperfection, .iCasEF, .iBarreEF, X, Ux, N, V, M, MLeft, MRight, Mt, Rx, False)

                'titre 

                AddTitreNdC(3, Titre & " (" & Mots(13) _
                        & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & sImpe & ") :")
                Dx = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(.iBarreEF, MyElement.ElementsEF) + Ux(.iSection + 1)

                ' Shear at the section divided by 1000 and labelled kN, placed after the position
                ' built from the bar offset and Ux.
                AddLigneNDC(TABW3 & str(68) & " (x = " & Format(Dx * ALPHACRLIM, "0.0") & " cm) :" & "\T50V\-Ed\= = " & Format(V(.iSection + 1) / 1000, "0.000") & " kN")
                SauteLigneNdC()
                'calcul de la résistance :

                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                    ' The detail block lists only VplRd for shear; no section class line is
                    ' printed here.
                    AddLigneNDC(TABW3 & str(3) & " :" & "\T50" & "V\-pl,Rd\= = " & Format(.VplRd / 1000, "0.000") & " kN")
                    SauteLigneNdC()
                End If

                ' Verdict rule identical to the axial block: "= 1" and "< 1" lead to str(12), ">
                ' 1" leads to str(13).
                If IsEqual(.GammaV, 1) = True Then 'vérifié
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-V\= = " & Format(.GammaV, "0.000") & " = 1 => " & "\I" & str(12) & "\i")
                ElseIf IsSmaller(.GammaV, 1) = True Then
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-V\= = " & Format(.GammaV, "0.000") & " < 1 => " & "\I" & str(12) & "\i")
                Else
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-V\= = " & Format(.GammaV, "0.000") & " > 1 => " & "\I" & str(13) & "\i")
                End If

            Else
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " V\-Ed\= = 0")
            End If
            ' This single blank line closes both branches, whereas the axial routine skips a line
            ' inside each branch.
            SauteLigneNdC()
        End With


    End Sub
    ''' <summary>
    ''' Bending block from the M criterion record and GammaM; M at iSection + 1 is the design moment
    ''' printed.
    ''' </summary>
    Private Sub EditeResistanceGammaMElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        'appel des Efforts internes

        With MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M)

            If IsGreater(.GammaM, 0) = True Then

                'Déclaration des variables
                Dim Dx As Double, N As Double(), M As Double(), V As Double(), MLeft As Double(), MRight As Double(), Mt As Double()
                Dim Ux As Double(), Rx As Double(), X As PointD(), sImpe As String

                'initialisation

                X = Nothing
                Ux = Nothing
                N = Nothing
                V = Nothing
                M = Nothing
                MLeft = Nothing
                MRight = Nothing
                Mt = Nothing
                Rx = Nothing

                sImpe = String.Empty
                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        sImpe = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        sImpe = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        sImpe = ", -ϕ"
                End Select


                ' Same force lookup as the other blocks; here Ux and M are the arrays read
                ' afterwards.
                MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).TypeAnalyse, .TypeImperfection, .iCasEF, .iBarreEF, X, Ux, N, V, M, MLeft, MRight, Mt, Rx, False)

                'titre 

                AddTitreNdC(3, Titre & " (" & Mots(13) _
                         & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & sImpe & ") :")

                Dx = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(.iBarreEF, MyElement.ElementsEF) + Ux(.iSection + 1)


                ' Moment divided by 1000 with a kN.m label, so M = 48500 prints as 48.500 kN.m.
                AddLigneNDC(TABW3 & str(69) & " (x = " & Format(Dx * ALPHACRLIM, "0.0") & " cm) :" & "\T50" & " M\-Ed\= = " & Format(M(.iSection + 1) / 1000, "0.000") & " kN.m")

                SauteLigneNdC()

                ' Detail output follows the axial layout for class and class-4 data, then gives
                ' McRd divided by 1000 in kN.m.
                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then

                    AddLigneNDC(TABW3 & str(10) & " :" & "\T50" & CType(.ClassSection, Integer))
                    SauteLigneNdC()
                    ' Class-4 sections also list the two effective section moduli; multiplying by
                    ' 1e6 relabels them in cm³, so 0.00025 becomes 250.000 cm³.
                    If .ClassSection = 4 Then

                        AddLigneNDC(TABW3 & str(59) & " :" & "\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")

                        AddLigneNDC("\T50" & "W\-eff,y,com\= = " & Format(.WeffySup * 1000000.0, "0.000") & " cm\+3\=")
                        AddLigneNDC("\T50" & "W\-eff,y,ten\= = " & Format(.WeffyInf * 1000000.0, "0.000") & " cm\+3\=")

                        SauteLigneNdC()

                    End If

                    'calcul de la résistance :


                    AddLigneNDC(TABW3 & str(4) & " :" & "\T50" & "M\-c,Rd\= = " & Format(.McRd / 1000, "0.000") & " kN.m")

                    SauteLigneNdC()

                End If

                ' Same three-way verdict as the axial and shear blocks, based on GammaM.
                If IsEqual(.GammaM, 1) = True Then 'vérifié
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-M\= = " & Format(.GammaM, "0.000") & " = 1 => " & "\I" & str(12) & "\i")
                ElseIf IsSmaller(.GammaM, 1) = True Then
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-M\= = " & Format(.GammaM, "0.000") & " < 1 => " & "\I" & str(12) & "\i")
                Else
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-M\= = " & Format(.GammaM, "0.000") & " > 1 => " & "\I" & str(13) & "\i")
                End If

            Else
                ' The zero path names M-Ed and has no blank line of its own; the shared
                ' SauteLigneNdC after End If closes both branches.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " M\-Ed\= = 0")
            End If

            SauteLigneNdC()

        End With
    End Sub
    ''' <summary>
    ''' Combined bending and axial block from the MN record and GammaMN. It prints both N and M at
    ''' the section, and in detail mode it compares |N| with two limits before giving MNRd for
    ''' non-haunched sections of class 2 or lower.
    ''' </summary>
    Private Sub EditeResistanceGammaMNElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        With MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN)
            ' Gate on GammaMN; when it is not positive, the zero line printed reads M-Ed = 0.
            If IsGreater(.GammaMN, 0) = True Then
                'Déclaration des variables
                Dim Dx As Double, N As Double(), M As Double(), V As Double(), MLeft As Double(), MRight As Double(), Mt As Double()
                Dim Ux As Double(), Rx As Double(), X As PointD(), sImpe As String

                'initialisation

                X = Nothing
                Ux = Nothing
                N = Nothing
                V = Nothing
                M = Nothing
                MLeft = Nothing
                MRight = Nothing
                Mt = Nothing
                Rx = Nothing

                sImpe = String.Empty

                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        sImpe = String.Empty
                    Case Enu_TypeImperfections.PlusPhi
                        sImpe = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi
                        sImpe = ", -ϕ"
                End Select

                MyBatiment.Portiques(iPortique).Sollicitations(Enu_TypeResultats.ELU, MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).TypeAnalyse, .TypeImperfection, .iCasEF, .iBarreEF, X, Ux, N, V, M, MLeft, MRight, Mt, Rx, False)

                'titre 

                AddTitreNdC(3, Titre & " (" & Mots(13) _
                        & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & sImpe & ") :")
                Dx = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(.iBarreEF, MyElement.ElementsEF) + Ux(.iSection + 1)

                ' N is printed on the labelled line and M on the next line, aligned at the same
                ' \T50 tab, both divided by 1000.
                AddLigneNDC(TABW3 & str(9) & " (x = " & Format(Dx * ALPHACRLIM, "0.0") & " cm):" & "\T50" & "N\-Ed\= = " & Format(N(.iSection + 1) / 1000, "0.000") & " kN")
                AddLigneNDC("\T50 M\-Ed\= = " & Format(M(.iSection + 1) / 1000, "0.000") & " kN.m")

                SauteLigneNdC()
                'calcul de la résistance :

                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then

                    ' Class and class-4 effective properties are printed for every class, before
                    ' the class restriction that follows.
                    AddLigneNDC(TABW3 & str(10) & " :" & "\T50" & CType(.ClassSection, Integer))
                    SauteLigneNdC()
                    If .ClassSection = 4 Then

                        AddLigneNDC(TABW3 & str(59) & " :" & "\T50" & "A\-eff\= = " & Format(.Aeff * 10000, "0.000") & " cm\+2\=")

                        AddLigneNDC("\T50" & "W\-eff,y,com\= = " & Format(.WeffySup * 1000000.0, "0.000") & " cm\+3\=")
                        AddLigneNDC("\T50" & "W\-eff,y,ten\= = " & Format(.WeffyInf * 1000000.0, "0.000") & " cm\+3\=")

                        SauteLigneNdC()

                    End If

                    ' The limit checks and the MNRd line run only when Jarret.lJarret is False and
                    ' the class is 1 or 2; class 3 and 4 sections show class data but no MNRd
                    ' here.
                    If .Jarret.lJarret = False AndAlso .ClassSection <= 2 Then
                        'vérification des restrictions

                        ' Selon la restriction n°1 (§ 6.1.9.2 article (1) , page 4, Calcul des structures en acier partie 1) :
                        'la dépendance vers le moment plastique réduit peut être ignorée si : 
                        ' Mu-Ed <= MIN((N-Ed/N-pl*Rd) ; 0.25 )
                        'donc si n <=0.25:
                        ' <=> n <= 0.25
                        ' <=> |N-Ed|<= 0.25 A fy/Gammam0
                        If IsEqual(Math.Abs(N(.iSection + 1)), 0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0) Then
                            ' Both sides are divided by 1000 before display. With A·fy/γM0 =
                            ' 2000000 the limit is 500000, printed 500.000, so |N| = 400000 gives
                            ' "400.000 < 0,25N-pl,Rd = 500.000".
                            AddLigneNDC(TABW3 & str(5) & " :" & "\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " = 0,25N\-pl,Rd\= = " & Format(0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))

                        ElseIf IsSmaller(Math.Abs(N(.iSection + 1)), 0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0) Then

                            AddLigneNDC(TABW3 & str(5) & " :" & "\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " < 0,25N\-pl,Rd\= = " & Format(0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))

                        Else
                            AddLigneNDC(TABW3 & str(5) & " :" & "\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " > 0,25N\-pl,Rd\= = " & Format(0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))

                        End If

                        ' Selon la restriction n°2 (§ 6.1.9.2 article (1) , page 5, Calcul des structures en acier partie 1) :
                        'pour les section en I ou H avec des semelles de même section et pour les section en caisson avec des semelles de même section, la dépendance vers le moment plastique réduit peut être ignorée si :
                        ' Mu-Ed <= MIN(N-Ed/Nw-pl*Rd ; a Mpl-z-Rd, Mpl-y-Rd)
                        ' or il est évident que si N > N-w-pl-Rd (a = 0) donc MN-Rd = 0, pas d'utilité dans ce cas
                        'donc si n <=0.5*h-w*t-w*f-y/gammam0 =N-w-pl.Rd:
                        ' <=> Nw-Ed <= Nw-pl-Rd
                        ' <=> |N-Ed|<= 0,5h-w*tw*fy/gammam0
                        If IsEqual(Math.Abs(N(.iSection + 1)), 0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0) Then
                            ' The second limit uses Hw times Tw. With Hw·Tw·fy/γM0 = 900000 the
                            ' limit is 450000, printed 450.000, using the same = / < / > wording
                            ' but no leading label.
                            AddLigneNDC("\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " = 0,5h\-w\=t\-w\=f\-y\=/\Sg\s\-M0\= = " & Format(0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))
                        ElseIf IsSmaller(Math.Abs(N(.iSection + 1)), 0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0) Then
                            AddLigneNDC("\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " < 0,5h\-w\=t\-w\=f\-y\=/\Sg\s\-M0\= = " & Format(0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))
                        Else
                            AddLigneNDC("\T50" & "|N\-Ed\=| = " & Format(Math.Abs(N(.iSection + 1)) / 1000, "0.000") & " > 0,5h\-w\=t\-w\=f\-y\=/\Sg\s\-M0\= = " & Format(0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0 / 1000, "0.000"))
                        End If

                        'sous condition de vérifié une des deux restrictions écrites précédemment alors MN-Ed = max MN-Rd 

                        If (IsGreater(Math.Abs(N(.iSection + 1)), 0.25 * MyElement.Section.A * MyElement.fy / MyBatiment.Parameters.GammaM0) OrElse
                                IsGreater(Math.Abs(N(.iSection + 1)), 0.5 * MyElement.Section.Hw * MyElement.Section.Tw * MyElement.fy / MyBatiment.Parameters.GammaM0)) Then

                            ' Reached only when |N| is strictly greater than either limit, so n
                            ' and a appear only when a check is exceeded; with |N| = 400000 and
                            ' limits 500000 and 450000, neither line prints.
                            AddLigneNDC("\T50n = " & GetStringWithUnit(.n, enu_TypeVariable.SansDimension, False))
                            AddLigneNDC("\T50a = " & GetStringWithUnit(.a, enu_TypeVariable.SansDimension, False))

                        End If

                        ' Printed for every non-haunched class 1 or 2 section, whether or not n
                        ' and a were shown.
                        AddLigneNDC("\T50" & "M\-N,Rd\= = " & Format(.MNRd / 1000, "0.000") & " kN.m")
                        SauteLigneNdC()

                    End If

                End If

                ' Verdict lines work as in the other blocks, with no blank line before them; the
                ' SauteLigneNdC after End If separates this block from the next.
                If IsEqual(.GammaMN, 1) = True Then
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-MN\= = " & Format(.GammaMN, "0.000") & " = 1 => " & "\I" & str(12) & "\i")

                ElseIf IsSmaller(.GammaMN, 1) = True Then
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-MN\= = " & Format(.GammaMN, "0.000") & " < 1 => " & "\I" & str(12) & "\i")
                Else
                    AddLigneNDC(TABW3 & str(34) & " :" & "\T50 " & "\SG\s\-MN\= = " & Format(.GammaMN, "0.000") & " > 1 => " & "\I" & str(13) & "\i")
                End If
            Else
                ' The zero path writes the bare heading; the blank line after End If is shared
                ' with the main path.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(15) & " " & str(24) & " M\-Ed\= = 0")
            End If
            SauteLigneNdC()

        End With
    End Sub
#End Region
End Module
