' Writes the calculation-note section for the combined axial-force and bending buckling check of
' one element in one frame. It first picks the governing bar criterion, bMN1 or bMN2, by comparing
' their ratios, and reads every later value from that single Cls_ResistanceBarre. Unless the
' general method is active, it writes a title with the ULS combination and the imperfection sign,
' then the segment bounds. It then writes one of three things: a reason why no buckling check
' applies, the list of critical forces reached, or the intermediate factors and both interaction
' ratios. Output goes through AddTitreNdC, AddLigneNDC and SauteLigneNdC, and InfoPORTAL.DetailNDC
' decides whether intermediate values are printed.
Option Strict Off
Option Explicit On


Imports System.Math
Imports PortalPlus.PTP.Geometrie
Imports PortalPlus.PTP.Mathematiques
Imports PortalPlus.Ptp.Cst
Imports PortalPlus.PTP.Materials
Imports PortalPlus.PTP.Global
Imports PortalPlus.CalcTHIi
Imports MSCal = Cticm_Modal2D_NET.Cls_PortiquePlan
Imports System.Convert
Partial Module Mod_NoteCalcul

    ' Paramètres

    'Traductions

#Region "NDC Vérification au flambement"
    ''' <summary>
    ''' Labels come from Str and Mots indices, and values are formatted with three decimals. The
    ''' only state this reads is MyBatiment, InfoPORTAL and the element's ELU criteria.
    ''' </summary>
    Private Sub EditeInteractionMNElement(ByVal iPortique As Integer, ByVal MyElement As Cls_Element, ByVal Titre As String)
        Dim sDetailImper As String = String.Empty
        'Critère d'interaction déterminant
        Dim iBarre As Enu_CritereBarre = Enu_CritereBarre.bMN1
        ' bMN2 governs only when its ratio is strictly larger, and a tie keeps bMN1. For example,
        ' GammabMN1 = 0.85 and GammabMN2 = 0.92 selects bMN2.
        If MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 < _
           MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 Then
            iBarre = Enu_CritereBarre.bMN2
        End If
        Dim strDeversement As String
        ' The combination index, segment index, forces and all factors printed below come from
        ' this one criterion object.
        Dim MaBarre As Cls_ResistanceBarre = MyElement.CriteresELU.ResistanceBarre.Item(iBarre)
        ' When the general method flag is set, the whole detailed output is skipped and only a
        ' title and one fixed line are written.
        If Not MyElement.CriteresELU.MethodeGenerale.lMethodeGenerale Then
            'Détails +- Phi
            Select Case MaBarre.TypeImperfection
                ' The imperfection case only adds a suffix to the title, and Sans adds nothing.
                Case Enu_TypeImperfections.Sans
                    sDetailImper = String.Empty
                Case Enu_TypeImperfections.PlusPhi
                    'Vérification sous imperfections (+Phi)
                    sDetailImper = ", +ϕ"
                Case Enu_TypeImperfections.MoinsPhi
                    'Vérification sous imperfections (-Phi)
                    sDetailImper = ", -ϕ"
            End Select

            ' The combination name is padded to three digits, so iName 7 prints as "007" before
            ' the imperfection suffix.
            AddTitreNdC(3, Titre & " (" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU.Item(MaBarre.iComb).iName, "000") & sDetailImper & ") :")
            'Position de la barre
            If MyElement.Maintiens.Count > 2 Then
                ' The segment is shown only when the element has more than two restraints. iBarre
                ' is zero-based, so iBarre = 1 prints segment 2, bounded by the positions of
                ' restraints 1 and 2. Maintiens must therefore hold at least iBarre + 2 entries.
                AddLigneNDC("\TW2\G" & Str(36) & " " & CStr(MaBarre.iBarre + 1) & " (x = " & Format(MyElement.Maintiens(MaBarre.iBarre).Position, "0.000") & _
                            " - x = " & Format(MyElement.Maintiens(MaBarre.iBarre + 1).Position, "0.000") & " m)\g")
            End If

            ' The order of tests matters: a zero moment is reported first, then a negative axial
            ' force, then a zero axial force. Only a positive NEd with a non-zero moment reaches
            ' the detailed check.
            If IsEqual(MaBarre.maxMEd, 0) Then
                'Pas de flambement
                AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " : M\-Ed\= = 0")
            ElseIf IsSmaller(MaBarre.maxNEd, 0) Then
                AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " : N\-Ed\= < 0")
            ElseIf IsEqual(MaBarre.maxNEd, 0) Then
                AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " : N\-Ed\= = 0")
            Else
                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse _
                   InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                    ' The section class is printed only at the detailed or personalised level.
                    ' Class 4 then adds effective properties.
                    AddLigneNDC(TABW3 & Str(10) & " :\T50" & CStr(MaBarre.ClassSection))
                    SauteLigneNdC()
                    'Section de classe 4: propriété effectives de la section
                    If MaBarre.ClassSection = 4 Then

                        ' Stored values are in SI units and are scaled for display: area ×10000
                        ' gives cm² and moduli ×1000000 give cm³. For example, Aeff = 0.0012
                        ' prints as 12.000 cm².
                        AddLigneNDC(TABW3 & Str(59) & " :\T50A\-eff\= = " & _
                                    Format(MaBarre.Aeff * 10000, "0.000") & " cm\+2\=")
                        AddLigneNDC("\T50W\-eff,y,com\= = " & _
                                    Format(MaBarre.WeffySup * 1000000, "0.000") & " cm\+3\=")
                        AddLigneNDC("\T50W\-eff,y,ten\= = " & _
                                    Format(MaBarre.WeffyInf * 1000000, "0.000") & " cm\+3\=")
                        SauteLigneNdC()
                    End If
                End If
                'Efforts normaux dans les barres
                AddLigneNDC(TABW3 & Str(33) & ":\T50N\-Ed\= = " & Format(MaBarre.maxNEd / 1000, "0.000") & " kN")
                'Moment maximal
                AddLigneNDC(TABW3 & Str(40) & ":\T50|M\-Ed\=|\-max\= = " & Format(Math.Abs(MaBarre.maxMEd) / 1000, "0.000") & " kN.m")
                ' NEd and the absolute maximum moment were divided by 1000 above. For example,
                ' maxNEd = 125000 prints as 125.000 kN.
                SauteLigneNdC()
                'Détail des efforts d'Euler
                If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse _
                   InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                    AddLigneNDC(TABW3 & Str(50) & " :")
                    ' The three elastic critical forces are scaled by 1000 like NEd. They are the
                    ' values the dominant-buckling test below compares NEd against.
                    AddLigneNDC("\T50N\-cr,TF\= = " & Format(MaBarre.InteractionMN.NcrTF / 1000, "0.000") & " kN")
                    AddLigneNDC(TABW3 & Str(51) & " :")
                    AddLigneNDC("\T50N\-cr,y\= = " & Format(MaBarre.InteractionMN.Ncry / 1000, "0.000") & " kN")
                    AddLigneNDC(TABW3 & Str(52) & " :")
                    AddLigneNDC("\T50N\-cr,z\= = " & Format(MaBarre.FlambementHorsPlan.Ncrz / 1000, "0.000") & " kN")
                    SauteLigneNdC()
                End If
                'Flambement  prépondérant
                If Not (IsGreaterOrEqual(MaBarre.maxNEd, MaBarre.InteractionMN.NcrTF) OrElse _
                    IsGreaterOrEqual(MaBarre.maxNEd, MaBarre.InteractionMN.Ncry) OrElse _
                    IsGreaterOrEqual(MaBarre.maxNEd, MaBarre.FlambementHorsPlan.Ncrz)) Then
                    'pas de flambement prépondérant
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse _
                       InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        ' This block is reached only when NEd is below all three critical forces.
                        ' The Annex A option prints the full set of auxiliary terms, while the
                        ' other option prints only Cmy and CmLT.
                        If MyBatiment.Parameters.FactorsKij = enu_FactorsKij.AnnexA Then
                            AddLigneNDC(TABW3 & Str(53) & ":\T50\Sm\s\-y\= = " & Format(MaBarre.InteractionMN.muiy, "0.000"))
                            AddLigneNDC("\T50\Sm\s\-z\= = " & Format(MaBarre.InteractionMN.muiz, "0.000"))
                            AddLigneNDC("\T50w\-y\= = " & Format(MaBarre.InteractionMN.wy, "0.000"))
                            AddLigneNDC("\T50w\-z\= = " & Format(MaBarre.InteractionMN.wz, "0.000"))
                            'Uniquement pour classe inférieure à 3
                            If MaBarre.ClassSection <= 2 Then
                                ' npl is listed only for sections of class 1 or 2, matching the
                                ' Cyy/Czy block further down.
                                AddLigneNDC("\T50n\-pl\= = " & Format(MaBarre.InteractionMN.npl, "0.000"))
                            End If

                            AddLigneNDC("\T50a\-LT\= = " & Format(MaBarre.InteractionMN.aLT, "0.000"))
                            AddLigneNDC("\T50\Sl\s\-max,r\= = " & Format(MaBarre.InteractionMN.lambdarmax, "0.000"))
                            ' sRac is the printed formula of the slenderness limit, reused in all
                            ' three comparison lines below.
                            Dim sRac As String = "0,2C\-1\=\+1/2\=[(1-N\-Ed\=/N\-cr,z\=)(1-N\-Ed\=/N\-cr,TF\=)]\+1/4\="
                            ' εy is printed only when λ0 exceeds its limit. The same condition
                            ' gates the CmyLT0 line.
                            If IsGreater(MaBarre.InteractionMN.lambdar0, MaBarre.InteractionMN.lambdar0lim) Then
                                AddLigneNDC("\T50\Se\s\-y\= = " & Format(MaBarre.InteractionMN.epsilony, "0.000"))
                            End If
                            'c1
                            AddLigneNDC("\T50C\-1\= = " & Format(MaBarre.Deversement.C1, "0.000"))
                            SauteLigneNdC()
                            'Valeur Lambdarow
                            AddLigneNDC(TABW3 & Str(55) & " " & Str(MAXLIGNEPPAG) & " :")
                            ' The comparison of λ0 with its limit picks the sign printed. The
                            ' equal case shows the formula without repeating the limit value.
                            If IsEqual(MaBarre.InteractionMN.lambdar0, MaBarre.InteractionMN.lambdar0lim) Then
                                AddLigneNDC("\T50\Sl\s\-0,r\= = " & Format(MaBarre.InteractionMN.lambdar0, "0.000") & " = " & sRac)
                            ElseIf IsSmaller(MaBarre.InteractionMN.lambdar0, MaBarre.InteractionMN.lambdar0lim) Then
                                AddLigneNDC("\T50\Sl\s\-0,r\= = " & Format(MaBarre.InteractionMN.lambdar0, "0.000") & " < " & sRac & " = " & Format(MaBarre.InteractionMN.lambdar0lim, "0.000"))
                            Else
                                AddLigneNDC("\T50\Sl\s\-0,r\= = " & Format(MaBarre.InteractionMN.lambdar0, "0.000") & " > " & sRac & " = " & Format(MaBarre.InteractionMN.lambdar0lim, "0.000"))
                            End If
                            SauteLigneNdC()

                            'Cmy
                            AddLigneNDC(TABW3 & Str(54) & " " & Str(57) & " C\-my\= :")
                            AddLigneNDC("\T50C\-my,0\= = " & Format(MaBarre.InteractionMN.Cmy0, "0.000"))
                            ' The lateral-torsional term CmyLT0 is shown only in the case where λ0
                            ' exceeds its limit, mirroring the εy line above.
                            If IsGreater(MaBarre.InteractionMN.lambdar0, MaBarre.InteractionMN.lambdar0lim) Then
                                SauteLigneNdC()
                                AddLigneNDC(TABW3 & Str(54) & " " & Str(57) & " C\-m,LT\= :")
                                AddLigneNDC("\T50C\-my,LT,0\= = " & Format(MaBarre.InteractionMN.CmyLT0, "0.000"))
                            End If
                            SauteLigneNdC()

                            ' These are the final equivalent-moment factors, listed after their
                            ' base values Cmy0 and CmyLT0.
                            AddLigneNDC(TABW3 & Str(53) & " " & "C\-mi\= :\T50C\-my\= = " & Format(MaBarre.InteractionMN.Cmy, "0.000"))
                            AddLigneNDC("\T50C\-my,LT\= = " & Format(MaBarre.InteractionMN.CmyLT, "0.000"))
                            AddLigneNDC("\T50C\-mLT\= = " & Format(MaBarre.InteractionMN.CmLT, "0.000"))
                            SauteLigneNdC()
                            'Facteur Cij
                            If MaBarre.ClassSection <= 2 Then
                                ' Cyy and Czy are printed only for class 1 or 2 sections.
                                AddLigneNDC(TABW3 & Str(53) & " " & "C\-ij\= :\T50C\-yy\= = " & Format(MaBarre.InteractionMN.Cyy, "0.000"))
                                AddLigneNDC("\T50C\-zy\= = " & Format(MaBarre.InteractionMN.Czy, "0.000"))
                                SauteLigneNdC()
                            End If


                        Else
                            'Cmy 
                            AddLigneNDC(TABW3 & Str(53) & " " & "C\-mi\= :\T50C\-my\= = " & Format(MaBarre.InteractionMN.Cmy, "0.000"))
                            ' Without Annex A factors, only Cmy and CmLT are reported, with none
                            ' of the Annex A auxiliary terms.
                            AddLigneNDC("\T50C\-mLT\= = " & Format(MaBarre.InteractionMN.CmLT, "0.000"))
                            SauteLigneNdC()
                        End If
                        SauteLigneNdC()


                        ' Reduction factors are printed for both factor options. χy and the
                        ' interaction terms come from InteractionMN, χz from the out-of-plane
                        ' buckling results, and χLT from the lateral-torsional buckling results.
                        AddLigneNDC(TABW3 & Str(32) & ":\T50\Sc\s\-y\= = " & Format(MaBarre.InteractionMN.khiy, "0.000"))
                        AddLigneNDC("\T50\Sc\s\-z\= = " & Format(MaBarre.FlambementHorsPlan.khiz, "0.000"))
                        AddLigneNDC("\T50\Sc\s\-LT\= = " & Format(MaBarre.Deversement.khiLT, "0.000"))
                        SauteLigneNdC()

                        'Facteurs de Interactions
                        AddLigneNDC(TABW3 & Str(53) & " " & "k\-ij\= :\T50k\-yy\= = " & Format(MaBarre.InteractionMN.kyy, "0.000"))
                        ' Only kyy and kzy are listed, the two interaction factors used in the
                        ' in-plane check.
                        AddLigneNDC("\T50k\-zy\= = " & Format(MaBarre.InteractionMN.kzy, "0.000"))
                        SauteLigneNdC()

                    End If

                    'Interactions
                    If IsEqual(MaBarre.InteractionMN.GammabMN1, 1) Then
                        ' Each ratio is compared with 1, and values up to 1 print the Str(12) text
                        ' while larger values print Str(13). For example, 0.874 prints "< 1".
                        AddLigneNDC(TABW3 & Str(34) & " 6.61 :\T50 \SG\s\-bMN1\= = " & Format(MaBarre.InteractionMN.GammabMN1, "0.000") & _
                                    " = 1 => \I" & Str(12) & "\i")
                    ElseIf IsSmaller(MaBarre.InteractionMN.GammabMN1, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & " 6.61 :\T50 \SG\s\-bMN1\= = " & Format(MaBarre.InteractionMN.GammabMN1, "0.000") & _
                                    " < 1 => \I" & Str(12) & "\i")
                    Else
                        AddLigneNDC(TABW3 & Str(34) & " 6.61 :\T50 \SG\s\-bMN1\= = " & Format(MaBarre.InteractionMN.GammabMN1, "0.000") & _
                                    " > 1 => \I" & Str(13) & "\i")
                    End If
                    ' The second interaction ratio follows exactly the same three-way comparison
                    ' as the first.
                    If IsEqual(MaBarre.InteractionMN.GammabMN2, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & " 6.62 :\T50 \SG\s\-bMN2\= = " & Format(MaBarre.InteractionMN.GammabMN2, "0.000") & _
                                    " = 1 => \I" & Str(12) & "\i")
                    ElseIf IsSmaller(MaBarre.InteractionMN.GammabMN2, 1) Then
                        AddLigneNDC(TABW3 & Str(34) & " 6.62 :\T50 \SG\s\-bMN2\= = " & Format(MaBarre.InteractionMN.GammabMN2, "0.000") & _
                                    " < 1 => \I" & Str(12) & "\i")
                    Else
                        AddLigneNDC(TABW3 & Str(34) & " 6.62 :\T50 \SG\s\-bMN2\= = " & Format(MaBarre.InteractionMN.GammabMN2, "0.000") & _
                                    " > 1 => \I" & Str(13) & "\i")
                    End If
                Else
                    'Flambement prépondérant : effort normal supérieur ou égal à un effort critique
                    strDeversement = String.Empty
                    ' Each critical force that NEd reaches or exceeds adds a fragment ending in ",
                    ' ", so several can be listed in the order TF, y, z.
                    If IsGreater(MaBarre.maxNEd, MaBarre.InteractionMN.NcrTF) Then
                        strDeversement &= "N\-Ed\= > N\-cr,TF\=, "
                    ElseIf IsEqual(MaBarre.maxNEd, MaBarre.InteractionMN.NcrTF) Then
                        strDeversement &= "N\-Ed\= = N\-cr,TF\=, "
                    End If
                    If IsGreater(MaBarre.maxNEd, MaBarre.InteractionMN.Ncry) Then
                        strDeversement &= "N\-Ed\= > N\-cr,y\=, "
                    ElseIf IsEqual(MaBarre.maxNEd, MaBarre.InteractionMN.Ncry) Then
                        strDeversement &= "N\-Ed\= = N\-cr,y\=, "
                    End If
                    If IsGreater(MaBarre.maxNEd, MaBarre.FlambementHorsPlan.Ncrz) Then
                        strDeversement &= "N\-Ed\= > N\-cr,z\=, "
                    ElseIf IsEqual(MaBarre.maxNEd, MaBarre.FlambementHorsPlan.Ncrz) Then
                        strDeversement &= "N\-Ed\= = N\-cr,z\=, "
                    End If
                    ' Cutting at the last comma drops only the trailing separator. The commas
                    ' inside labels such as N\-cr,y\= come earlier, so "N\-Ed\= > N\-cr,y\=, "
                    ' becomes "N\-Ed\= > N\-cr,y\=".
                    strDeversement = strDeversement.Remove(strDeversement.LastIndexOf(","))
                    AddLigneNDC(TABW3 & Str(15) & " " & Str(24) & " : " & strDeversement)
                End If

            End If
        Else
            'Méthode Générale
            AddTitreNdC(3, Titre)
            ' The general method prints only the title and one fixed text, with no forces or
            ' factors.
            AddLigneNDC(TABW3 & Str(61))
        End If
        ' A blank line closes every element's section, whichever branch ran, so consecutive
        ' elements stay visually separated.
        SauteLigneNdC()
        MaBarre = Nothing


    End Sub


#End Region


End Module
