''' <summary>
''' Holds the in-plane (y-y) buckling check of one member and the section results that are saved
''' with it.
''' </summary>
Public Class Cls_FlambementEnPlan

    ''' <summary>
    ''' Classe de la section
    ''' </summary>
    ''' <remarks></remarks>
    Public ClassSection As Short
    ''' <summary>
    ''' Effort normal maximum dû aux charges permanentes (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public maxNEd As Double
    ''' <summary>
    ''' Coefficient de réduction psi évaluant la longueur comprimée du panneau
    ''' </summary>
    ''' <remarks></remarks>
    Public psi As Double
    ''' <summary>
    ''' Effort tranchant maximum extrème dans la paroi (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public maxWlocal As Double
    ''' <summary>
    ''' Moment fléchissant maximum (kN.m)
    ''' </summary>
    ''' <remarks></remarks>
    Public maxMEd As Double
    ''' <summary>
    ''' Charge équivalente repartie effective (N/mm)
    ''' </summary>
    ''' <remarks></remarks>
    Public qeq As Double
    ''' <summary>
    ''' Moment fléchissant maximal extrème dans la paroi (kN.m)
    ''' </summary>
    ''' <remarks></remarks>
    Public maxMex As Double
    ''' <summary>
    ''' Module plastique de la section (mm3)
    ''' </summary>
    ''' <remarks></remarks>
    Public Ms As Double
    ''' <summary>
    ''' Section effective menant à la redistribution des contraintes d'une section de classe 4 (mm2)
    ''' </summary>
    ''' <remarks></remarks>
    Public Aeff As Double
    ''' <summary>
    ''' Module de flexion de la section efficace Weff au niveau de la paroi supérieure (mm3)
    ''' </summary>
    ''' <remarks></remarks>
    Public WeffySup As Double
    ''' <summary>
    ''' Module de flexion de la section efficace Weff au niveau de la paroi inférieure (mm3)
    ''' </summary>
    ''' <remarks></remarks>
    Public WeffyInf As Double
    ''' <summary>
    ''' Module de flexion de la section efficace Weff (mm3)
    ''' </summary>
    ''' <remarks></remarks>
    Public Weffy As Double
    ''' <summary>
    ''' décalage du centre de gravité de la section efficace et de la section brute (mm)
    ''' </summary>
    ''' <remarks></remarks>
    Public eN As Double
    ''' <summary>
    ''' Elancement local réduit
    ''' </summary>
    ''' <remarks></remarks>
    Public Lcry As Double
    ''' <summary>
    ''' Elancement réduit
    ''' </summary>
    ''' <remarks></remarks>
    Public lambdayr As Double
    ''' <summary>
    ''' Facteur d'imperfection alpha
    ''' </summary>
    ''' <remarks></remarks>
    Public alphay As Double
    ''' <summary>
    ''' Facteur de réduction Phi
    ''' </summary>
    ''' <remarks></remarks>
    Public Phiy As Double
    ''' <summary>
    ''' Facteur de réduction Khi (<1)
    ''' </summary>
    ''' <remarks></remarks>
    Public khiy As Double
    ''' <summary>
    ''' Flambement de l'axe y-y (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public NbyRd As Double
    ''' <summary>
    ''' Facteur de sécurité
    ''' </summary>
    ''' <remarks></remarks>
    Public Gammaby As Double = -1
    ''' <summary>
    ''' Effort normal critique élastique (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public Ncry As Double
    ''' <summary>
    ''' Courbe de flambement forte se référant au tableau 6.4
    ''' </summary>
    ''' <remarks></remarks>
    Public BucklingCurvey As Enu_BucklingCurves

    ''' <summary>
    ''' Indice de la combinaison ELU
    ''' </summary>
    ''' <remarks></remarks>
    Public iComb As Integer = -1
    ''' <summary>
    ''' Type d'équivalence d'imperfection 
    ''' </summary>
    ''' <remarks></remarks>
    Public TypeImperfection As Enu_TypeImperfections


    Sub New()

    End Sub
    ''' <summary>
    ''' Copie de section
    ''' </summary>
    ''' <param name="MyFlambementEnPlan"></param>
    ''' <remarks></remarks>
    Sub New(ByVal MyFlambementEnPlan As Cls_FlambementEnPlan)

        ' Copies field by field, so a new field must be added here as well as to SaveResults and
        ' OpenResults.
        With MyFlambementEnPlan

            ClassSection = .ClassSection
            maxNEd = .maxNEd
            psi = .psi
            maxWlocal = .maxWlocal
            maxMEd = .maxMEd
            qeq = .qeq
            maxMex = .maxMex
            Ms = .Ms
            Aeff = .Aeff
            WeffySup = .WeffySup
            WeffyInf = .WeffyInf
            Weffy = .Weffy
            eN = .eN
            Lcry = .Lcry
            lambdayr = .lambdayr
            alphay = .alphay
            Phiy = .Phiy
            khiy = .khiy
            NbyRd = .NbyRd
            Gammaby = .Gammaby
            Ncry = .Ncry
            BucklingCurvey = .BucklingCurvey
            iComb = .iComb
            TypeImperfection = .TypeImperfection

        End With

    End Sub
    ''' <summary>
    ''' Calcul du flambement 
    ''' </summary>
    ''' <param name="Lcry">Longueur de flambement suivant l'axe Y en section [mm]</param>
    ''' <param name="GammaM1">Facteur de sécurité</param>
    ''' <remarks>Méthode générale</remarks>
    Public Sub Calculer(ByVal MySection As cls_Section, ByVal Lcry As Double, ByVal GammaM1 As Double, ByVal NRk As Double)

        With Me

            ' The Lcry argument hides the field of the same name, so Me.Lcry is not updated by
            ' this method.
            .Ncry = MySection.NCRY(Lcry)
            .lambdayr = Math.Sqrt(NRk / .Ncry)
            ' At a slenderness of 0.2 or less there is no reduction, and BucklingCurvey, alphay
            ' and Phiy keep whatever values they held before.
            If IsGreater(.lambdayr, 0.2) Then
                'Flambement selon l'axe forte inertie yy
                .BucklingCurvey = BucklingCurves_yy(MySection)
                .alphay = ImperfectionFactor(.BucklingCurvey)
                ' Phi = 0.5(1 + alpha(lambda - 0.2) + lambda^2) and khi = 1/(Phi + sqrt(Phi^2 -
                ' lambda^2)), capped at 1. Example: lambda 1.0 with alpha 0.34 gives Phi 1.136 and
                ' khi 0.597.
                .Phiy = (1.0# + .alphay * (.lambdayr - 0.2) + .lambdayr ^ 2) / 2.0#
                .khiy = Math.Min(1.0# / (.Phiy + Math.Sqrt(.Phiy ^ 2 - .lambdayr ^ 2)), 1.0#)

            Else
                .khiy = 1.0#
            End If
            ' Example: khi 0.597, NRk 1000 and GammaM1 1.0 give NbyRd 597. Gammaby is not changed
            ' by this method.
            .NbyRd = .khiy * NRk / GammaM1

        End With

    End Sub
    ''' <summary>
    ''' Calcul de la longueur de flambement pour la traverse
    ''' </summary>
    ''' <param name="MyPortique"></param>
    ''' <param name="iTravee"></param>
    ''' <returns></returns>
    ''' <remarks>Méthode des Bâtiments simples</remarks>
    Private Function LongueurFlambementEnPlanTraverse(ByVal MyPortique As cls_Portique, ByVal iTravee As Integer, ByVal iCombELU As Integer, ByVal TypeImperfection As Enu_TypeImperfections) As Double

        Dim beta As Double = MyPortique.AnglePoutre(iTravee, 0, MyBatiment)
        Dim nbPoutresLineaires As Integer = MyPortique.Poteaux.Count - 1
        Dim LpoutresEx As Double = MyPortique.Poutres(2 * iTravee).PhysicalLength + MyPortique.Poutres(2 * iTravee + 1).PhysicalLength
        ' This is the default result, the full length of both rafters of the bay. It is returned
        ' unchanged unless the bay meets every condition below: identical rafter sections, column
        ' feet at one level, ridge within ZERO of mid-span, tan(beta) under 0.3, nothing placed in
        ' the bay, and no haunch at the eaves or the ridge.
        Dim Lcry As Double = LpoutresEx

        'Portique = Québec avec poutres de moment d'inertie identiques
        If MyPortique.Poutres(2 * iTravee).Section.IsTheSameSectionGeometry(MyPortique.Poutres(2 * iTravee + 1).Section) AndAlso
           MyPortique.zPiedsPoteaux(iTravee) = MyPortique.zPiedsPoteaux(iTravee + 1) AndAlso
           Math.Abs(MyPortique.pFaitage(iTravee) - 0.5) <= Constants.ZERO AndAlso
           Math.Tan(beta) < 0.3 AndAlso MyPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.Aucun AndAlso
           Not MyPortique.Jarrets(2 * iTravee).lJarret AndAlso Not MyPortique.Jarrets(2 * iTravee + 1).lJarret _
           AndAlso Not MyPortique.JarretsFaitage(iTravee).lJarret Then

            Dim mu1_1 As Double
            Dim mu2_1 As Double
            Dim k1 As Double
            Dim k2 As Double
            Dim Iy As Double
            Dim IyPot1 As Double
            Dim IyPot2 As Double
            Dim kPot1 As Double
            Dim kPot2 As Double
            Dim k As Double
            Dim Iw As Double
            Dim Iwa As Double
            Dim Iwb As Double
            Dim kb_1 As Double
            Dim kb_2 As Double
            Dim Lpout As Double
            Dim i As Integer
            Dim Points() As PointD = Nothing
            Dim x() As Double = Nothing
            Dim MEd() As Double = Nothing
            Dim Vz() As Double = Nothing
            Dim VyPanel() As Double = Nothing
            Dim TSd() As Double = Nothing
            Dim MyTy() As Double = Nothing
            Dim Mw() As Double = Nothing
            Dim NEd() As Double = Nothing
            Dim ii As Integer
            Dim j As Integer

            ' i ends as the count of active ULS combinations from 0 to iCombELU, and that count is
            ' the index passed to Sollicitations. Example: flags active, inactive, active with
            ' iCombELU = 2 give i = 2. It must be worked out before i is reused as the iteration
            ' counter below.
            i = 0
            For j = 0 To iCombELU
                If MyPortique.CombinaisonsELU(j).lActive Then
                    i += 1
                End If
            Next

            ' Mean moment on the left column: the trapezoidal integral of MEd over x, divided by
            ' the length covered. Segments pair indices 1-2, 2-3 and so on, so index 0 of the
            ' arrays is never read. Example: MEd 10 and 20 over a segment 2 long add 30 to the sum
            ' and 2 to the length, a mean of 15.
            Dim SumMomentNeg As Double = 0.0#
            Dim SumLong As Double = 0.0#
            For ii = 0 To MyPortique.Poteaux(iTravee).ElementsEF.Count - 1
                j = MyPortique.Poteaux(iTravee).ElementsEF(ii)

                MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection,
                                          i, j, Points, x, MEd, Vz, VyPanel, TSd, MyTy, Mw, NEd, False)

                For ip As Integer = 2 To MEd.GetUpperBound(0)
                    SumMomentNeg += (MEd(ip) + MEd(ip - 1)) * (x(ip) - x(ip - 1)) / 2
                    SumLong += x(ip) - x(ip - 1)
                Next


            Next

            SumMomentNeg /= SumLong

            ' Same mean for the right column. SumLong is shared between the three averages, so it
            ' has to be reset each time.
            Dim SumMomentNeg_1 As Double = 0.0#
            SumLong = 0.0#

            For ii = 0 To MyPortique.Poteaux(iTravee + 1).ElementsEF.Count - 1
                j = MyPortique.Poteaux(iTravee + 1).ElementsEF(ii)

                MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection,
                                          i, j, Points, x, MEd, Vz, VyPanel, TSd, MyTy, Mw, NEd, False)

                For ip As Integer = 2 To MEd.GetUpperBound(0)
                    SumMomentNeg_1 += (MEd(ip) + MEd(ip - 1)) * (x(ip) - x(ip - 1)) / 2
                    SumLong += x(ip) - x(ip - 1)
                Next


            Next

            SumMomentNeg_1 /= SumLong

            ' A single mean taken over both rafters of the bay together. It is the denominator of
            ' both mu terms below.
            Dim SumMomentPos As Double = 0.0#
            SumLong = 0.0#

            For Each j In MyPortique.Poutres(2 * iTravee).ElementsEF

                MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                          TypeImperfection, i, j, Points, x, MEd, Vz, VyPanel, TSd, MyTy, Mw, NEd, False)

                For ip As Integer = 2 To MEd.GetUpperBound(0)
                    SumMomentPos += (MEd(ip) + MEd(ip - 1)) * (x(ip) - x(ip - 1)) / 2
                    SumLong += x(ip) - x(ip - 1)
                Next

            Next
            For Each j In MyPortique.Poutres(2 * iTravee + 1).ElementsEF

                MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                          TypeImperfection, i, j, Points, x, MEd, Vz, VyPanel, TSd, MyTy, Mw, NEd, False)

                For ip As Integer = 2 To MEd.GetUpperBound(0)
                    SumMomentPos += (MEd(ip) + MEd(ip - 1)) * (x(ip) - x(ip - 1)) / 2
                    SumLong += x(ip) - x(ip - 1)
                Next

            Next

            SumMomentPos /= SumLong

            ' Each column stiffness below uses the length of its own column.
            Lpout = MyPortique.Poteaux(iTravee).PhysicalLength

            ' An inner column also belongs to the neighbouring bay, so only half its Iyy counts
            ' here; the two end columns count in full.
            If iTravee = 0 Then
                IyPot1 = MyPortique.Poteaux(iTravee).Section.Iyy
            Else
                IyPot1 = MyPortique.Poteaux(iTravee).Section.Iyy / 2
            End If
            k1 = 2.0726169242287651E+12 * IyPot1 / Lpout ^ 2
            kPot1 = IyPot1 / Lpout

            If iTravee = MyPortique.Poteaux.Count - 2 Then
                IyPot2 = MyPortique.Poteaux(iTravee + 1).Section.Iyy
            Else
                IyPot2 = MyPortique.Poteaux(iTravee + 1).Section.Iyy / 2
            End If
            k2 = 2.0726169242287651E+12 * IyPot2 / MyPortique.Poteaux(iTravee + 1).PhysicalLength ^ 2
            kPot2 = IyPot2 / MyPortique.Poteaux(iTravee + 1).PhysicalLength

            Iy = MyPortique.Poutres(2 * iTravee).Section.Iyy
            ' kb_1 divides by the whole rafter length of the bay, not by the length of one rafter.
            kb_1 = Iy / (LpoutresEx)
            ' k is the stiffness of the last rafter of the bay to the left; it stays 0 for the
            ' first bay.
            k = 0
            If iTravee > 0 Then
                k = MyPortique.Poutres(2 * iTravee - 1).Section.Iyy / MyPortique.Poutres(2 * iTravee - 1).PhysicalLength
            End If


            ' kb_2 is the stiffness of the first rafter of the bay to the right; it stays 0 for
            ' the last bay.
            kb_2 = 0
            If iTravee < nbPoutresLineaires - 1 Then
                kb_2 = MyPortique.Poutres(2 * iTravee + 2).Section.Iyy / MyPortique.Poutres(2 * iTravee + 2).PhysicalLength
            End If

            ' Fixed-point iteration: Iw uses the Lcry of the previous pass, starting from the full
            ' rafter length, and at most five passes are made.
            For i = 1 To 5
                'Poutre à inertie constante
                Iw = 2.0726169242287651E+12 * Iy / Lcry ^ 2

                ' A fixed foot uses a factor of 1.0 with 0.4 on the moment term. Any other foot
                ' type uses 0.75 with the full moment term.
                If MyPortique.AssPiedsPoteaux(iTravee).Type = enu_TypeAssemblage.Encastre Then
                    mu1_1 = 1.0# * (1 - 0.4 * SumMomentNeg / k1 * Iw / SumMomentPos)
                Else
                    mu1_1 = 0.75 * (1 - SumMomentNeg / k1 * Iw / SumMomentPos)
                End If

                If MyPortique.AssPiedsPoteaux(iTravee + 1).Type = enu_TypeAssemblage.Encastre Then
                    mu2_1 = 1.0# * (1 - 0.4 * SumMomentNeg_1 / k2 * Iw / SumMomentPos)
                Else
                    mu2_1 = 0.75 * (1 - SumMomentNeg_1 / k2 * Iw / SumMomentPos)
                End If

                ' When mu and the stiffnesses are not negative, both ratios lie between 0 and 1.
                Iwa = 1 / (1.0# + mu1_1 * kPot1 / (kb_1 + k))
                Iwb = 1 / (1.0# + mu2_1 * kPot2 / (kb_1 + kb_2))

                ' Example: Iwa = Iwb = 1 gives 0.5 + 0.28 + 0.22 = 1.0, the full length. Iwa = Iwb
                ' = 0 gives 0.5 of it.
                Lcry = (0.5 + 0.14 * (Iwa + Iwb) + 0.055 * (Iwa + Iwb) ^ 2) * LpoutresEx
                ' The result never exceeds the full rafter length, and reaching that cap ends the
                ' iteration.
                If Lcry > LpoutresEx Then
                    Lcry = LpoutresEx
                    Exit For
                End If
            Next i

        End If

        Return Lcry

    End Function
    ''' <summary>
    ''' Calcul de la longueur de flambement
    ''' </summary>
    ''' <param name="MyPortique"></param>
    ''' <param name="iElement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LongueurFlambementEnPlan(ByVal MyPortique As cls_Portique, ByVal iElement As Integer, ByVal iCombELU As Integer, ByVal TypeImperfection As Enu_TypeImperfections) As Double

        Dim iTravee As Integer
        Dim Lcr As Double
        ' Poteaux holds one more column than there are bays.
        Dim nbTravees As Integer = MyPortique.Poteaux.Count - 1

        ' Element numbering: columns 0 to nbTravees, then two rafters per bay, then ridge columns,
        ' floor beams, the left parapet and the right parapet. A number beyond all of these
        ' returns 0.
        If iElement <= nbTravees Then     'Lpot1Yy
            Lcr = MyPortique.Poteaux(iElement).PhysicalLength

        ElseIf iElement <= 3 * nbTravees Then   'Lpout1Yy
            ' Two consecutive rafter numbers share one bay and get the same length. With 2 bays,
            ' elements 3 and 4 give bay 0, and 5 and 6 give bay 1.
            iTravee = CInt(Math.Floor((iElement - nbTravees - 1) / 2))
            Lcr = LongueurFlambementEnPlanTraverse(MyPortique, iTravee, iCombELU, TypeImperfection)

        ElseIf iElement <= 3 * nbTravees + MyPortique.nbPoteauxFaitage Then
            ' The k-th ridge column is the one in the k-th bay flagged PoteauFaitage. If no bay
            ' matches, Lcr stays 0.
            iTravee = iElement - (3 * nbTravees + 1)

            Dim itrav As Integer = -1
            For i As Integer = 0 To nbTravees - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    itrav += 1

                    If itrav = iTravee Then
                        Lcr = MyPortique.PoteauxFaitage(i).PhysicalLength
                        Exit For
                    End If
                End If
            Next

        ElseIf iElement <= 3 * nbTravees + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher Then
            ' Same mapping for floor beams, which are numbered after the ridge columns.
            iTravee = iElement - (3 * nbTravees + MyPortique.nbPoteauxFaitage + 1)

            Dim itrav As Integer = -1
            For i As Integer = 0 To nbTravees - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    itrav += 1

                    If itrav = iTravee Then
                        Lcr = MyPortique.PoutresPlancher(i).PhysicalLength
                        Exit For
                    End If
                End If
            Next

        ElseIf iElement = 3 * nbTravees + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher + 1 Then
            Lcr = MyPortique.AcrotereGauche.PhysicalLength

        ElseIf iElement = 3 * nbTravees + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher + 2 Then
            Lcr = MyPortique.AcrotereDroite.PhysicalLength

        End If

        Return Lcr

    End Function
    ''' <summary>
    ''' Retourne Courbe de flambement Flambement de l'axe FORT IPE
    ''' </summary>
    ''' <param name="MySection"></param>
    ''' <returns></returns>
    ''' <remarks>Se référant au tableau 6.2 de l'EC3</remarks>
    Private Function BucklingCurves_yy(ByVal MySection As cls_Section) As Enu_BucklingCurves

        ' For rolled sections, grades at or below this yield limit take the ordinary curves. Above
        ' it, each case moves one curve up (b to a, a to a0, d to c). Inside each grade, H/Bf
        ' decides first and Tf second.
        If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then

            If IsSmallerOrEqual(MySection.LimiteFy, 420000000.0#) Then

                If IsGreater(MySection.H / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        BucklingCurves_yy = Enu_BucklingCurves.a
                    Else
                        BucklingCurves_yy = Enu_BucklingCurves.b
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_yy = Enu_BucklingCurves.b
                    Else
                        BucklingCurves_yy = Enu_BucklingCurves.d
                    End If
                End If

            Else

                If IsGreater(MySection.H / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        BucklingCurves_yy = Enu_BucklingCurves.a0
                    Else
                        BucklingCurves_yy = Enu_BucklingCurves.a
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_yy = Enu_BucklingCurves.a
                    Else
                        BucklingCurves_yy = Enu_BucklingCurves.c
                    End If
                End If

            End If


        Else

            ' Other profile types are chosen on Tf alone, whatever the grade or proportions.
            If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                BucklingCurves_yy = Enu_BucklingCurves.b
            Else
                BucklingCurves_yy = Enu_BucklingCurves.c
            End If

        End If

    End Function
    ''' <summary>
    ''' Sauvegarde des résultats dans un fichier binaire
    ''' </summary>
    ''' <param name="BinaryStream"></param>
    ''' <param name="lOK"></param>
    ''' <remarks>Ouvert en écriture</remarks>
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)

        ' lOK is only ever set to False here, so the caller must set it to True beforehand. A
        ' failure partway leaves a partial record in the stream.
        Try

            With Me

                ' Record layout: iComb as Int32, TypeImperfection, ClassSection as Int16, twenty
                ' doubles, then BucklingCurvey. OpenResults reads the same order and widths, with
                ' both enums read as Int32. Changing one side alone shifts every later value.
                BinaryStream.Write(iComb)
                BinaryStream.Write(TypeImperfection)
                BinaryStream.Write(.ClassSection)
                BinaryStream.Write(.maxNEd)
                BinaryStream.Write(.psi)
                BinaryStream.Write(.maxWlocal)
                BinaryStream.Write(.maxMEd)
                BinaryStream.Write(.qeq)
                BinaryStream.Write(.maxMex)
                BinaryStream.Write(.Ms)
                BinaryStream.Write(.Aeff)
                BinaryStream.Write(.WeffySup)
                BinaryStream.Write(.WeffyInf)
                BinaryStream.Write(.Weffy)
                BinaryStream.Write(.eN)
                BinaryStream.Write(.Lcry)
                BinaryStream.Write(.lambdayr)
                BinaryStream.Write(.alphay)
                BinaryStream.Write(.Phiy)
                BinaryStream.Write(.khiy)
                BinaryStream.Write(.NbyRd)
                BinaryStream.Write(.Gammaby)
                BinaryStream.Write(.Ncry)
                BinaryStream.Write(.BucklingCurvey)

            End With

        Catch ex As Exception
            lOK = False
        End Try

    End Sub
    ''' <summary>
    ''' Ouverture des résultats dans un fichier binaire
    ''' </summary>
    ''' <param name="BinaryStream"></param>
    ''' <param name="lOK"></param>
    ''' <remarks>Ouvert en lecture</remarks>
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)

        ' Unlike SaveResults, lOK is reset to True here. A failed read keeps the fields read up to
        ' that point.
        lOK = True

        Try


            With Me

                .iComb = BinaryStream.ReadInt32
                .TypeImperfection = BinaryStream.ReadInt32
                .ClassSection = BinaryStream.ReadInt16
                .maxNEd = BinaryStream.ReadDouble
                .psi = BinaryStream.ReadDouble
                .maxWlocal = BinaryStream.ReadDouble
                .maxMEd = BinaryStream.ReadDouble
                .qeq = BinaryStream.ReadDouble
                .maxMex = BinaryStream.ReadDouble
                .Ms = BinaryStream.ReadDouble
                .Aeff = BinaryStream.ReadDouble
                .WeffySup = BinaryStream.ReadDouble
                .WeffyInf = BinaryStream.ReadDouble
                .Weffy = BinaryStream.ReadDouble
                .eN = BinaryStream.ReadDouble
                .Lcry = BinaryStream.ReadDouble
                .lambdayr = BinaryStream.ReadDouble
                .alphay = BinaryStream.ReadDouble
                .Phiy = BinaryStream.ReadDouble
                .khiy = BinaryStream.ReadDouble
                .NbyRd = BinaryStream.ReadDouble
                .Gammaby = BinaryStream.ReadDouble
                .Ncry = BinaryStream.ReadDouble
                .BucklingCurvey = BinaryStream.ReadInt32

            End With

        Catch ex As Exception
            lOK = False
        End Try

    End Sub

End Class

''' <summary>
''' Holds the out-of-plane (z-z) buckling check of one member.
''' </summary>
Public Class Cls_FlambementHorsPlan

    ''' <summary>
    ''' Longueur de flambement suivant l'axe Z en section [mm]
    ''' </summary>
    ''' <remarks>Valeur prise correspondante à la plus grande longueur de flambement dans le plan du portique pour les semelles comprimées</remarks>
    Public Lcrz As Double
    ''' <summary>
    ''' Elancement réduit
    ''' </summary>
    ''' <remarks></remarks>
    Public lambdazr As Double
    ''' <summary>
    ''' Facteur d'imperfection alpha
    ''' </summary>
    ''' <remarks></remarks>
    Public alphaz As Double
    ''' <summary>
    ''' Facteur de réduction Phi
    ''' </summary>
    ''' <remarks></remarks>
    Public Phiz As Double
    ''' <summary>
    ''' Facteur de réduction Khi (<1)
    ''' </summary>
    ''' <remarks></remarks>
    Public khiz As Double
    ''' <summary>
    ''' Flambement de l'axe z-z (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public NbzRd As Double
    ''' <summary>
    ''' Facteur de sécurité
    ''' </summary>
    ''' <remarks></remarks>
    Public Gammabz As Double = -1
    ''' <summary>
    ''' Effort normal critique élastique (kN)
    ''' </summary>
    ''' <remarks></remarks>
    Public Ncrz As Double
    ''' <summary>
    ''' Courbe de flambement faible 
    ''' </summary>
    ''' <remarks></remarks>
    Public BucklingCurvez As Enu_BucklingCurves


    Sub New()

    End Sub
    ''' <summary>
    ''' Copie de section
    ''' </summary>
    ''' <param name="MyFlambementHorsPlan"></param>
    ''' <remarks></remarks>
    Sub New(ByVal MyFlambementHorsPlan As Cls_FlambementHorsPlan)

        With MyFlambementHorsPlan

            Lcrz = .Lcrz
            lambdazr = .lambdazr
            alphaz = .alphaz
            Phiz = .Phiz
            khiz = .khiz
            NbzRd = .NbzRd
            Gammabz = .Gammabz
            Ncrz = .Ncrz
            BucklingCurvez = .BucklingCurvez

        End With

    End Sub

    ''' <summary>
    ''' Calcul du flambement hors plan
    ''' </summary>
    ''' <param name="MySection"></param>
    ''' <param name="GammaM1">Facteur de sécurité</param>
    ''' <remarks></remarks>
    Public Sub Calculer(ByVal MySection As cls_Section, ByVal MyJarret As struc_Jarret, ByVal Mylambdazr As Double, ByVal GammaM1 As Double, ByVal NRk As Double)

        With Me

            ' The slenderness is supplied by the caller. Lcrz and Ncrz are set by neither overload
            ' of Calculer.
            .lambdazr = Mylambdazr

            ' At a slenderness of 0.2 or less, khiz is 1 and BucklingCurvez, alphaz and Phiz keep
            ' their earlier values.
            If IsGreater(.lambdazr, 0.2) Then

                .BucklingCurvez = BucklingCurves_zz(MySection, MyJarret)
                .alphaz = ImperfectionFactor(.BucklingCurvez)
                .Phiz = (1.0# + .alphaz * (.lambdazr - 0.2) + .lambdazr ^ 2) / 2.0#
                .khiz = Math.Min(1.0# / (.Phiz + Math.Sqrt(.Phiz ^ 2 - .lambdazr ^ 2)), 1.0#)
            Else
                .khiz = 1.0#
            End If
            .NbzRd = .khiz * NRk / GammaM1

        End With

    End Sub
    ''' <summary>
    ''' Calcul du flambement hors plan
    ''' </summary>
    ''' <param name="MySection"></param>
    ''' <param name="GammaM1">Facteur de sécurité</param>
    ''' <remarks></remarks>
    Public Sub Calculer(ByVal MySection As cls_Section, ByVal Mylambdazr As Double, ByVal GammaM1 As Double, ByVal NRk As Double)

        With Me

            .lambdazr = Mylambdazr

            If IsGreater(.lambdazr, 0.2) Then

                ' Same steps as the haunch overload; only the choice of curve differs.
                .BucklingCurvez = BucklingCurves_zz(MySection)
                .alphaz = ImperfectionFactor(.BucklingCurvez)
                .Phiz = (1.0# + .alphaz * (.lambdazr - 0.2) + .lambdazr ^ 2) / 2.0#
                .khiz = Math.Min(1.0# / (.Phiz + Math.Sqrt(.Phiz ^ 2 - .lambdazr ^ 2)), 1.0#)
            Else
                .khiz = 1.0#
            End If
            .NbzRd = .khiz * NRk / GammaM1

        End With

    End Sub

    ''' <summary>
    ''' Sauvegarde des résultats dans un fichier binaire
    ''' </summary>
    ''' <param name="BinaryStream"></param>
    ''' <param name="lOK"></param>
    ''' <remarks>Ouvert en écriture</remarks>
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)

        Try

            With Me

                ' Layout: eight doubles, then BucklingCurvez, which OpenResults reads back as
                ' Int32. Both methods must keep the same order.
                BinaryStream.Write(.Lcrz)
                BinaryStream.Write(.lambdazr)
                BinaryStream.Write(.alphaz)
                BinaryStream.Write(.Phiz)
                BinaryStream.Write(.khiz)
                BinaryStream.Write(.NbzRd)
                BinaryStream.Write(.Gammabz)
                BinaryStream.Write(.Ncrz)
                BinaryStream.Write(.BucklingCurvez)

            End With

        Catch ex As Exception
            lOK = False
        End Try

    End Sub
    ''' <summary>
    ''' Ouverture des résultats dans un fichier binaire
    ''' </summary>
    ''' <param name="BinaryStream"></param>
    ''' <param name="lOK"></param>
    ''' <remarks>Ouvert en lecture</remarks>
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)

        lOK = True
        Try

            With Me

                .Lcrz = BinaryStream.ReadDouble
                .lambdazr = BinaryStream.ReadDouble
                .alphaz = BinaryStream.ReadDouble
                .Phiz = BinaryStream.ReadDouble
                .khiz = BinaryStream.ReadDouble
                .NbzRd = BinaryStream.ReadDouble
                .Gammabz = BinaryStream.ReadDouble
                .Ncrz = BinaryStream.ReadDouble
                .BucklingCurvez = BinaryStream.ReadInt32

            End With

        Catch ex As Exception
            lOK = False
        End Try

    End Sub
    ''' <summary>
    ''' Retourne la courbe de flambement Flambement de l'axe Faible IPE
    ''' </summary>
    ''' <param name="MySection"></param>
    ''' <returns></returns>
    ''' <remarks>Se référant au tableau 6.2 de l'EC3</remarks>
    Private Function BucklingCurves_zz(ByVal MySection As cls_Section) As Enu_BucklingCurves

        If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then

            ' This overload switches grade at 420000000, as the haunch overload does.
            If IsSmallerOrEqual(MySection.LimiteFy, 420000000.0#) Then

                If IsGreater(MySection.H / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.b
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.d
                    End If
                End If

            Else

                If IsGreater(MySection.H / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        ' Above the grade limit with H/Bf over 1.2, there are three Tf bands
                        ' instead of two.
                        BucklingCurves_zz = Enu_BucklingCurves.a0
                    ElseIf IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.a
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.b
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.a
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    End If
                End If

            End If

        Else

            If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                BucklingCurves_zz = Enu_BucklingCurves.c
            Else
                BucklingCurves_zz = Enu_BucklingCurves.d
            End If

        End If

    End Function
    ''' <summary>
    ''' Retourne la courbe de flambement Flambement de l'axe Faible IPE
    ''' </summary>
    ''' <param name="MySection"></param>
    ''' <returns></returns>
    ''' <remarks>Se référant au tableau 6.2 de l'EC3</remarks>
    Private Function BucklingCurves_zz(ByVal MySection As cls_Section, ByVal MyJarret As struc_Jarret) As Enu_BucklingCurves

        If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then

            If IsSmallerOrEqual(MySection.LimiteFy, 420000000.0#) Then

                ' AndAlso binds tighter than OrElse. With a haunch, Dh replaces H in the depth
                ' ratio; without one, H is used.
                If Not MyJarret.lJarret AndAlso IsGreater(MySection.H / MySection.Bf, 1.2) OrElse MyJarret.lJarret AndAlso IsGreater(MyJarret.Dh / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.b
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.d
                    End If
                End If

            Else

                If Not MyJarret.lJarret AndAlso IsGreater(MySection.H / MySection.Bf, 1.2) OrElse MyJarret.lJarret AndAlso IsGreater(MyJarret.Dh / MySection.Bf, 1.2) Then
                    If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.a0
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.a
                    End If
                Else
                    If IsSmallerOrEqual(MySection.Tf, 100.0#) Then
                        BucklingCurves_zz = Enu_BucklingCurves.a
                    Else
                        BucklingCurves_zz = Enu_BucklingCurves.c
                    End If
                End If

            End If

        Else

            If IsSmallerOrEqual(MySection.Tf, 40.0#) Then
                BucklingCurves_zz = Enu_BucklingCurves.c
            Else
                BucklingCurves_zz = Enu_BucklingCurves.d
            End If

        End If

    End Function


End Class
