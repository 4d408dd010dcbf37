' Checks one frame member at the ultimate limit state and keeps, for each criterion, the largest
' utilisation ratio found so far, with the combination, imperfection type and position behind it.
' CalculerCriteres first derives the haunch (Jarret) geometry. Then, for each imperfection pass,
' it runs in-plane buckling, section checks at every result point, and either the general method
' or per-segment out-of-plane buckling, lateral-torsional buckling and M-N interaction.
' CalculerParametres, CalculerParametresTraverse and MomentCritiqueEC supply the inputs to those
' checks. Kept results change when a pass gives a larger ratio or a marker value, so repeated
' calls on one instance build an envelope that CritereMax reads and SaveResults/OpenResults store.
Imports Elnevik_Analys2D_PTP
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP

''' <summary>
''' One instance holds the envelope for one member: a FlambementEnPlan and a MethodeGenerale result,
''' plus dictionaries keyed by criterion. Every dictionary key must exist before CalculerCriteres
''' runs, because it reads and replaces entries by key without checking whether they are present.
''' </summary>
Public Class Cls_VerificationELU

    '''<summary>
    ''' Critères de résistance des sections (E.L.U.)
    '''</summary>
    Public ResistancesSection As New Dictionary(Of Enu_CritereSection, Cls_ResistancesSection)

    '''<summary>
    ''' Flambement en plan des poteaux ou flambement des sections reconstituées soudées 
    '''</summary>
    Public FlambementEnPlan As New Cls_FlambementEnPlan

    '''<summary>
    ''' Méthode Générale des poteaux de section variable 
    '''</summary>
    Public MethodeGenerale As New Cls_MethodeGenerale634

    '''<summary>
    ''' Critères de résistance des barres (E.L.U.)
    '''</summary>
    Public ResistanceBarre As New Dictionary(Of Enu_CritereBarre, Cls_ResistanceBarre)

    '''<summary>
    ''' Pente en deçà de laquelle la traverse est considérée comme horizontale
    '''</summary>
    Const PENTENULLE As Double = 0.03

#Region " Constructeurs "

    '''<summary>
    ''' Constructeur simple
    '''</summary>
    Public Sub New()

        ResistancesSection.Clear()
        ' The loop runs over every integer value from N to MNVb, so each criterion read later (N,
        ' V, M, MN, MV, MNV, Vb, MNVb) gets its own starting entry. The order of these enum values
        ' also fixes the order of the records in the binary file.
        For tCritere As Enu_CritereSection = Enu_CritereSection.N To Enu_CritereSection.MNVb Step 1
            ResistancesSection.Add(tCritere, New Cls_ResistancesSection)
        Next

        Me.FlambementEnPlan = New Cls_FlambementEnPlan
        Me.MethodeGenerale = New Cls_MethodeGenerale634

        ResistanceBarre.Clear()
        ' The same rule holds for bar criteria: bz, LT, bMN1 and bMN2 are all read later by key,
        ' so they must lie within the range bz to bMN2 to get an entry here.
        For tCritere As Enu_CritereBarre = Enu_CritereBarre.bz To Enu_CritereBarre.bMN2 Step 1
            ResistanceBarre.Add(tCritere, New Cls_ResistanceBarre)
        Next

    End Sub

    '''<summary>
    ''' Constructeur permettant de copier une instance dans une nouvelle Instance 
    '''</summary>
    '''<param name="MyVerificationELU">Instance Originale </param>
    Public Sub New(ByVal MyVerificationELU As Cls_VerificationELU)

        ' New dictionaries are built, and each entry is a new object made by its type's copy
        ' constructor from the original's entry. Replacing an entry in the copy therefore leaves
        ' the original's dictionary unchanged.
        With MyVerificationELU

            ResistancesSection.Clear()
            For Each tKPV As KeyValuePair(Of Enu_CritereSection, Cls_ResistancesSection) In .ResistancesSection
                ResistancesSection.Add(tKPV.Key, New Cls_ResistancesSection(tKPV.Value))
            Next

            Me.FlambementEnPlan = New Cls_FlambementEnPlan(.FlambementEnPlan)
            Me.MethodeGenerale = New Cls_MethodeGenerale634(.MethodeGenerale)

            ResistanceBarre.Clear()
            For Each tKPV As KeyValuePair(Of Enu_CritereBarre, Cls_ResistanceBarre) In .ResistanceBarre
                ResistanceBarre.Add(tKPV.Key, New Cls_ResistanceBarre(tKPV.Value))
            Next

        End With

    End Sub

#End Region

#Region " Sous-Programmes "

    ''' <summary>
    ''' iCombELU indexes MyPortique.CombinaisonsELU. MyHPoteaux and lJarretGauche describe where the
    ''' member sits, with lJarretGauche selecting the left-rafter formulas. Seisme_ANF_Classe4 is
    ''' passed ByRef: when it comes in as Satisfaisant and any checked section is class 4, it is set
    ''' to NonSatifsaisant and the whole Sub returns at once. Results stored before that point stay
    ''' in the envelope.
    ''' </summary>
    Public Sub CalculerCriteres(ByVal MyPortique As Cls_Portique, _
                                ByVal iElement As Integer, _
                                ByVal MyParameters As struc_Parameters, _
                                ByVal iCombELU As Integer, _
                                ByVal MyJarret As struc_Jarret, _
                                ByVal MyJarretFaitage As struc_Jarret, _
                                ByVal MyHPoteaux As Double, _
                                ByVal lJarretGauche As Boolean, _
                                ByRef TxtTag As Object, _
                                ByRef Seisme_ANF_Classe4 As enu_Seisme_ANF_Classe4)
        Dim MyElement As Cls_Element = Nothing, iTravee As Integer = Nothing
        ' DetermineElement resolves the global index iElement into the member object and its span
        ' index iTravee. The span index is used below to reach the adjacent columns (iTravee and
        ' iTravee + 1) and to test ElementEnTravee.
        MyPortique.DetermineElement(iElement, MyElement, iTravee)
        Dim numCas As Integer = 0
        Dim tempJarret As struc_Jarret = Nothing
        Dim tempBoolean As Boolean
        Dim tFlambementLocal As Cls_FlambementEnPlan = Nothing
        Dim tPente As Double
        Dim lg_courbure As Double
        Dim lMaintien As Double
        Dim x_intersection As Double
        Dim lMaintienFaitage As Double
        Dim lg_courbureFaitage As Double
        Dim x_intersectionFaitage As Double
        Dim coordJNTS() As PointD = Nothing
        Dim numJNTS() As Double = Nothing
        Dim eff_Normal() As Double = Nothing
        Dim eff_momentZ() As Double = Nothing
        Dim efforts_x() As Double = Nothing
        Dim eff_shearZ() As Double = Nothing
        Dim eff_shearY() As Double = Nothing
        Dim eff_momentY() As Double = Nothing
        Dim efforts_wx() As Double = Nothing

        ' Inside this block, every name starting with a dot refers to the member. Inside the
        ' nested With blocks further down, a leading dot refers to the temporary result object
        ' instead.
        With MyElement

            ' Eaves haunch geometry. The haunch angle relative to the rafter is found from the
            ' input Dh and Lh. Lh is then rebuilt from the column height and the depths of the
            ' column and rafter. Dh is recomputed from the new Lh so the same slope is kept. These
            ' values feed lMaintien, lg_courbure and x_intersection, which together interpolate
            ' the haunch depth at each result point.
            If MyJarret.lJarret Then
                Dim iJarret As Integer = iElement - MyPortique.Poteaux.Count
                Dim AngleJarret As Double

                If lJarretGauche Then

                    AngleJarret = Math.Atan((MyJarret.Dh - .Section.H / Math.Cos(.Angle) + _
                                  (.Section.H / 2 * Math.Tan(.Angle) + MyJarret.Lh) * Math.Sin(.Angle)) / _
                                  ((.Section.H / 2 * Math.Tan(.Angle) + MyJarret.Lh) * Math.Cos(.Angle))) - .Angle

                    ' The new Lh adds to the input Lh several terms: column height, half rafter
                    ' depth, part of the column depth and the y of the member's first key node,
                    ' each projected with the rafter angle. It also adds half the column depth
                    ' divided by cos(angle). The column of span iTravee is used because the haunch
                    ' sits at the left end.
                    MyJarret.Lh = (MyHPoteaux - .Section.H / Math.Cos(.Angle) / 2 - _
                                   MyPortique.Poteaux(iTravee).Section.H / 2 * Math.Tan(.Angle) - _
                                   MyPortique.ModeleEF.yNode(.NoeudsClef(0))) * Math.Sin(.Angle) + _
                                   MyJarret.Lh + MyPortique.Poteaux(iTravee).Section.H / 2 / Math.Cos(.Angle)
                    ' Dh is set so that depth grows from the section depth H at a slope of
                    ' tan(AngleJarret) over the new Lh. For example, Lh = 2, a slope of 0.2 and H
                    ' = 0.4 give Dh = 0.8.
                    MyJarret.Dh = MyJarret.Lh * Math.Tan(AngleJarret) + .Section.H
                    ' This uses the member's stored AngleJarret, not the local value just
                    ' computed. The result equals Lh scaled by (1 - part of the column half-depth
                    ' over the haunch length along its slope).
                    lMaintien = (MyJarret.Lh / Math.Cos(.AngleJarret - .Angle) - MyPortique.Poteaux(iTravee).Section.H / 2 / Math.Cos(.AngleJarret)) / (MyJarret.Lh / Math.Cos(.AngleJarret - .Angle)) * MyJarret.Lh
                    ' lg_courbure is the depth reached at distance lMaintien on the same linear
                    ' profile. For example, Lh = 2, Dh = 0.8 and lMaintien = 1.8 give 0.72.
                    lg_courbure = lMaintien / MyJarret.Lh * MyJarret.Dh
                    ' x_intersection is the left end of the FE bar whose position in ElementsEF
                    ' equals the node count that nbNodesFE returns for haunches. Result points to
                    ' the left of it are treated as lying in the eaves haunch of a left rafter.
                    x_intersection = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)), .ElementsEF)

                Else

                    ' This mirrors the left-hand formulas with the angle negated. The right-hand
                    ' column (iTravee + 1) and the second key node are used because the eaves
                    ' haunch of this rafter is at its right end. The double minus adds the angle
                    ' back.
                    AngleJarret = Math.Atan((MyJarret.Dh - .Section.H / Math.Cos(-.Angle) + _
                                              (.Section.H / 2 * Math.Tan(-.Angle) + MyJarret.Lh) * Math.Sin(-.Angle)) / _
                                              ((.Section.H / 2 * Math.Tan(-.Angle) + MyJarret.Lh) * Math.Cos(-.Angle))) - -.Angle

                    MyJarret.Lh = (MyHPoteaux - .Section.H / Math.Cos(-.Angle) / 2 - _
                                    MyPortique.Poteaux(iTravee + 1).Section.H / 2 * Math.Tan(-.Angle) - _
                                    MyPortique.ModeleEF.yNode(.NoeudsClef(1))) * Math.Sin(-.Angle) + _
                                    MyJarret.Lh + MyPortique.Poteaux(iTravee + 1).Section.H / 2 / Math.Cos(-.Angle)
                    MyJarret.Dh = MyJarret.Lh * Math.Tan(AngleJarret) + .Section.H
                    lMaintien = (MyJarret.Lh / Math.Cos(-.AngleJarret + .Angle) - MyPortique.Poteaux(iTravee + 1).Section.H / 2 / Math.Cos(-.AngleJarret)) / (MyJarret.Lh / Math.Cos(-.AngleJarret + .Angle)) * MyJarret.Lh
                    lg_courbure = lMaintien / MyJarret.Lh * MyJarret.Dh

                    ' On a right rafter the eaves haunch comes after the other bars. If an apex
                    ' haunch also exists, the haunch bars and the rafter bars both come before it;
                    ' otherwise only the rafter bars do.
                    If MyJarretFaitage.lJarret Then
                        x_intersection = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements) + _
                                                                                    Mod_Outils.nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)), _
                                                                         .ElementsEF)
                    Else
                        x_intersection = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)), .ElementsEF)
                    End If

                End If

            Else
                ' Without a haunch, Dh is set to the plain section depth. Later comparisons
                ' between MyJarret.Dh and MyJarretFaitage.Dh then see an ordinary depth.
                MyJarret.Dh = .Section.H
            End If

            ' Apex haunch geometry. On a left rafter the apex haunch is at the right end, so its
            ' zone starts after the eaves-haunch bars (if any) and the rafter bars. On a right
            ' rafter it is at the left end and ends after the first block of haunch bars. Unlike
            ' the eaves case, Lh is not rebuilt and no column depth is removed from
            ' lMaintienFaitage.
            If MyJarretFaitage.lJarret Then
                Dim iJarret As Integer = iElement - MyPortique.Poteaux.Count
                Dim AngleJarretFaitage As Double

                If lJarretGauche Then

                    AngleJarretFaitage = Math.Atan((MyJarretFaitage.Dh - .Section.H / Math.Cos(.Angle) - _
                                         (MyJarretFaitage.Lh - .Section.H / 2 * Math.Tan(.Angle)) * Math.Sin(.Angle)) / _
                                         (MyJarretFaitage.Lh - .Section.H / 2 * Math.Tan(.Angle)) * Math.Cos(.Angle)) + .Angle

                    ' The apex restraint length is the haunch length along its slope: Lh divided
                    ' by the cosine of the angle between the haunch and the rafter. For example,
                    ' Lh = 1.5 with a cosine of 0.98 gives about 1.53.
                    lMaintienFaitage = MyJarretFaitage.Lh / Math.Cos(.AngleJarretFaitage - .Angle)

                    lg_courbureFaitage = lMaintienFaitage / MyJarretFaitage.Lh * MyJarretFaitage.Dh


                    If MyJarret.lJarret Then
                        x_intersectionFaitage = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements) + _
                                                                                           Mod_Outils.nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)), _
                                                                                .ElementsEF)
                    Else
                        x_intersectionFaitage = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)), .ElementsEF)
                    End If

                Else

                    AngleJarretFaitage = Math.Atan((MyJarretFaitage.Dh - .Section.H / Math.Cos(-.Angle) - _
                                        (MyJarretFaitage.Lh - .Section.H / 2 * Math.Tan(-.Angle)) * Math.Sin(-.Angle)) / _
                                        (MyJarretFaitage.Lh - .Section.H / 2 * Math.Tan(-.Angle)) * Math.Cos(-.Angle)) - .Angle

                    lMaintienFaitage = MyJarretFaitage.Lh / Math.Cos(-.AngleJarretFaitage + .Angle)

                    lg_courbureFaitage = lMaintienFaitage / MyJarretFaitage.Lh * MyJarretFaitage.Dh
                    ' For a right rafter, the apex zone covers points left of the bar that follows
                    ' the first nbNodesFE(Jarrets) bars.
                    x_intersectionFaitage = MyPortique.ModeleEF.xLeftBarre(.ElementsEF(Mod_Outils.nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)), .ElementsEF)

                End If

            Else
                ' Without an apex haunch its depth is the section depth, so the Dh comparisons
                ' used to pick a haunch for the general method still have a value to work with.
                MyJarretFaitage.Dh = .Section.H
            End If

            ' numCas counts the active combinations from 0 up to and including iCombELU. For
            ' example, flags True, False, True with iCombELU = 2 give numCas = 2. That count is
            ' the load-case number passed to every Sollicitations call.
            For iComb As Integer = 0 To iCombELU
                If MyPortique.CombinaisonsELU(iComb).lActive Then numCas = numCas + 1
            Next

            Dim eps As Double = .epsilon
            ' fy comes from the member and is used in every resistance below: axial (A·fy or
            ' Aeff·fy) and bending (W·fy).
            Dim fy As Double = .fy
            Dim tableIMP As Boolean
            Dim Classe1 As Short, Classe2 As Short
            Dim tResistanceSection As Cls_ResistancesSection = Nothing
            Dim tFlambementEnPlan As Cls_FlambementEnPlan = Nothing
            Dim tMethodeGenerale As Cls_MethodeGenerale634 = Nothing
            Dim tResistanceBarre As Cls_ResistanceBarre = Nothing

            For iImp As Enu_TypeImperfections = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi

                ' One pass runs per imperfection type the combination calls for. A combination
                ' without imperfection runs only with Sans; one with imperfection runs with every
                ' type after Sans up to MoinsPhi and never with Sans. All passes compete for the same
                ' kept results.
                If MyPortique.CombinaisonsELU(iCombELU).lImperfection = False And iImp = Enu_TypeImperfections.Sans _
                OrElse MyPortique.CombinaisonsELU(iCombELU).lImperfection = True And iImp <> Enu_TypeImperfections.Sans Then

                    ' Fresh temporaries are made for each imperfection pass, so values from one
                    ' pass never leak into the next. Kept envelopes change only by copying one of
                    ' these temporaries in.
                    tFlambementEnPlan = New Cls_FlambementEnPlan
                    tMethodeGenerale = New Cls_MethodeGenerale634

                    'déterminer le choix entre la méthode des chardons ou la méthode du flambement en plan des poteaux
                    tMethodeGenerale.lMethodeGenerale = (MyJarret.lJarret Or MyJarretFaitage.lJarret)

                    'déterminer le choix en cas de semelles décalées; 4.2 symétriques => luqde1 ou luqde2
                    'décalées => lumeth
                    Dim iMaintien As Integer

                    ' Members without any haunch still switch to the general method when any inner
                    ' restraint (index 1 to Count - 2) is of a type other than DeuxSemelles. With
                    ' only the two end restraints (Count = 2), the loop is empty and the flag
                    ' stays False.
                    If tMethodeGenerale.lMethodeGenerale = False Then

                        For iMaintien = 1 To .Maintiens.Count - 2
                            If .Maintiens.Item(iMaintien).Type <> enu_TypeMaintien.DeuxSemelles Then
                                tMethodeGenerale.lMethodeGenerale = True
                                Exit For
                            End If
                        Next

                    End If

                    With tFlambementEnPlan

                        ' In-plane parameters are taken over the whole member, from restraint 0 to
                        ' the last one. The last ByRef argument, tableIMP, receives whether any
                        ' result point lay between those restraints.
                        Call CalculerParametres(MyPortique, MyElement, iCombELU, iImp, numCas, 0, MyElement.Maintiens.Count - 1, _
                                                .maxNEd, .maxMEd, .maxMex, .Ms, .qeq, .psi, .maxWlocal, tempBoolean, tableIMP)

                        ' For a near-horizontal rafter, the whole-member parameters are recomputed
                        ' over both rafters of the span as one beam, overwriting the values just
                        ' obtained. This applies when the member is a beam, |tan(angle)| is at
                        ' most PENTENULLE and the span is not PoteauFaitage. A 2 % slope (tan =
                        ' 0.02) qualifies; 5 % does not.
                        If iElement > MyPortique.Poteaux.Count - 1 AndAlso iElement < MyPortique.Poteaux.Count + MyPortique.Poutres.Count _
                        AndAlso Math.Abs(Math.Tan(MyElement.Angle)) <= PENTENULLE _
                        AndAlso MyPortique.ElementEnTravee(iTravee) <> enu_ElementEnTravee.PoteauFaitage Then
                            Call CalculerParametresTraverse(MyPortique, iTravee, iCombELU, iImp, numCas, _
                                                            .maxNEd, .maxMEd, .maxMex, .Ms, .qeq, .psi, .maxWlocal, tempBoolean)
                        End If

                        '2. Calcul de la classe de la section
                        '  2.1. Classe de la section brute
                        MyElement.Section.ClasseSection(fy, .maxNEd, Math.Abs(.maxMEd), Classe1, Classe2)
                        ' The governing class is the worse of the two class results. For example,
                        ' classes 1 and 3 give class 3.
                        .ClassSection = Math.Max(Classe1, Classe2)

                        'section efficace
                        If .ClassSection = 4 Then
                            ' For class 4 only, effective properties replace the gross ones. The
                            ' bending modulus kept is the smaller of the top and bottom effective
                            ' moduli, and eN is the shift used later in the interaction terms.
                            MyElement.Section.SectionEfficace(Classe1, Classe2, fy, .Aeff, .eN, .WeffySup, .WeffyInf)
                            .Weffy = Math.Min(.WeffySup, .WeffyInf)
                        End If

                        Dim aire As Double
                        ' aire is the characteristic axial resistance: gross area times fy for
                        ' classes 1 to 3, effective area times fy for class 4. For example, A =
                        ' 0.01 and fy = 235e6 give 2.35e6.
                        If (.ClassSection <= 3) Then
                            aire = MyElement.Section.A * fy
                        Else
                            aire = .Aeff * fy
                        End If

                        'Résistance de la Section en flambement en plan des poteaux N. 5.5.4.1.c5 (ECCS 4,2)
                        .Lcry = .LongueurFlambementEnPlan(MyPortique, iElement, iCombELU, iImp)

                        ' The branch below reads lambdayr and NbyRd from this object after this
                        ' call.
                        .Calculer(MyElement.Section, .Lcry, MyParameters.GammaM1, aire)

                        ' Only compression (positive maxNEd) gives a real ratio. Zero or tension
                        ' gives the marker -1, which is stored only while the kept ratio is itself
                        ' -1, so a real ratio is never replaced by it.
                        If (.maxNEd > 0) Then
                            If (.lambdayr > 0.2) Then
                                ' For example, maxNEd = 400 and NbyRd = 800 give Gammaby = 0.5.
                                .Gammaby = .maxNEd / .NbyRd

                                ' The comparison uses less-than-or-equal, so on a tie a later pass
                                ' or combination replaces the kept result and its iComb and
                                ' TypeImperfection.
                                If FlambementEnPlan.Gammaby <= .Gammaby Then
                                    FlambementEnPlan = New Cls_FlambementEnPlan(tFlambementEnPlan)
                                    FlambementEnPlan.iComb = iCombELU
                                    FlambementEnPlan.TypeImperfection = iImp
                                End If
                            Else
                                ' With relative slenderness at or below 0.2, no buckling reduction
                                ' applies: khiy is forced to 1 and the pass is marked -1.
                                .khiy = 1
                                tFlambementEnPlan.Gammaby = -1
                                If FlambementEnPlan.Gammaby = -1 Then
                                    FlambementEnPlan = New Cls_FlambementEnPlan(tFlambementEnPlan)
                                    FlambementEnPlan.iComb = iCombELU
                                    FlambementEnPlan.TypeImperfection = iImp
                                End If
                            End If
                        Else
                            tFlambementEnPlan.Gammaby = -1
                            If FlambementEnPlan.Gammaby = -1 Then
                                FlambementEnPlan = New Cls_FlambementEnPlan(tFlambementEnPlan)
                                FlambementEnPlan.iComb = iCombELU
                                FlambementEnPlan.TypeImperfection = iImp
                            End If
                        End If

                    End With

                    ' tableIMP is reused from here as a "first candidate seen" flag. It makes the
                    ' first point of this pass set alpha_ultk unconditionally, whatever value the
                    ' object started with.
                    tableIMP = False

                    'vérification de l'existence de la méthode des chardons
                    If tMethodeGenerale.lMethodeGenerale Then

                        ' tPente is the largest mean compression over adjacent result points of
                        ' all FE bars. When none of those means exceeds ZERO, it becomes the
                        ' negated most negative mean. For example, means 50 and 120 give 120;
                        ' means -30 and -80 give 80. It is used in the second-order factor
                        ' coeff_Fsys.
                        Dim lMax_x1, lMax_x2 As Double

                        lMax_x1 = 0
                        lMax_x2 = 0

                        For Each iBarreEF As Integer In MyElement.ElementsEF

                            ' The result arrays are refilled for each bar. Index 0 is not used by
                            ' the averaging loop below, which starts at 1.
                            Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, _
                                                           MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, _
                                                           iImp, _
                                                           numCas, _
                                                           iBarreEF, _
                                                           coordJNTS, _
                                                           numJNTS, _
                                                           eff_Normal, _
                                                           eff_momentZ, _
                                                           efforts_x, _
                                                           eff_shearZ, _
                                                           eff_shearY, _
                                                           eff_momentY, _
                                                           efforts_wx, _
                                                           False)


                            For i As Integer = 1 To coordJNTS.GetUpperBound(0) - 1
                                ' Each mean is taken over points i and i + 1, so a bar with upper
                                ' bound n gives n - 1 means. Positive means are compared by size,
                                ' so lMax_x1 ends as the largest one.
                                If (eff_Normal(i) + eff_Normal(i + 1)) / 2 > 0 AndAlso Math.Abs((eff_Normal(i) + eff_Normal(i + 1)) / 2) > Math.Abs(lMax_x1) Then
                                    lMax_x1 = (eff_Normal(i) + eff_Normal(i + 1)) / 2
                                End If

                                If (eff_Normal(i) + eff_Normal(i + 1)) / 2 < 0 AndAlso (eff_Normal(i) + eff_Normal(i + 1)) / 2 < lMax_x2 Then
                                    lMax_x2 = (eff_Normal(i) + eff_Normal(i + 1)) / 2
                                End If
                            Next
                        Next

                        ' Compressions at or below ZERO count as none, which sends the code to the
                        ' tension branch.
                        If lMax_x1 <= Constants.ZERO Then lMax_x1 = 0
                        If lMax_x1 = 0 Then
                            tPente = -lMax_x2
                        Else
                            tPente = lMax_x1
                        End If

                    End If

                    ' position_x is the abscissa of the bar's left end along the member. Adding
                    ' numJNTS(i) gives the abscissa of each result point, which is compared with
                    ' the haunch limits and stored as x_cr.
                    For Each iBarreEF As Integer In MyElement.ElementsEF

                        Dim position_x As Double = MyPortique.ModeleEF.xLeftBarre(iBarreEF, MyElement.ElementsEF)

                        'récupération des sollicitations dans la barre EF 'iBarreEF'
                        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, _
                                                       MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, _
                                                       iImp, _
                                                       numCas, _
                                                       iBarreEF, _
                                                       coordJNTS, _
                                                       numJNTS, _
                                                       eff_Normal, _
                                                       eff_momentZ, _
                                                       efforts_x, _
                                                       eff_shearZ, _
                                                       eff_shearY, _
                                                       eff_momentY, _
                                                       efforts_wx, _
                                                       False)

                        ' Result points run from index 1. The index stored with a kept result is
                        ' iSection - 1.
                        For iSection As Integer = 1 To coordJNTS.GetUpperBound(0)

                            tResistanceSection = New Cls_ResistancesSection

                            With tResistanceSection
                                ' Each point starts outside any haunch. It is marked inside when
                                ' it lies beyond x_intersection on the haunch side: left of it for
                                ' a left rafter, right of it otherwise. For a point inside both
                                ' zones, the apex values set next overwrite the eaves values.
                                .Jarret.lJarret = False

                                If MyJarret.lJarret Then

                                    If lJarretGauche AndAlso position_x + numJNTS(iSection) < x_intersection _
                                    OrElse (Not lJarretGauche AndAlso x_intersection < position_x + numJNTS(iSection)) Then

                                        .Jarret.lJarret = True
                                        .Jarret.TypeJarret = MyJarret.TypeJarret
                                        If lJarretGauche Then
                                            ' Depth grows linearly from H at x_intersection by
                                            ' (lg_courbure - H)/lMaintien per unit distance,
                                            ' scaled by the cosine of the haunch-to-rafter angle.
                                            ' For example, lg_courbure = 0.9, H = 0.4, lMaintien =
                                            ' 2, a distance of 1 and a cosine of 1 give a depth of
                                            ' 0.65.
                                            .Jarret.Dh = (lg_courbure - MyElement.Section.H) _
                                                            * (x_intersection - (position_x + numJNTS(iSection))) _
                                                            * Math.Cos(MyElement.AngleJarret - MyElement.Angle) _
                                                            / lMaintien + MyElement.Section.H
                                        Else
                                            .Jarret.Dh = (lg_courbure - MyElement.Section.H) _
                                                            * (position_x + numJNTS(iSection) - x_intersection) _
                                                            * Math.Cos(-MyElement.AngleJarret + MyElement.Angle) _
                                                            / lMaintien + MyElement.Section.H
                                        End If

                                    End If

                                End If

                                If MyJarretFaitage.lJarret Then

                                    If Not lJarretGauche AndAlso position_x + numJNTS(iSection) < x_intersectionFaitage _
                                    OrElse (lJarretGauche AndAlso x_intersectionFaitage < position_x + numJNTS(iSection)) Then

                                        .Jarret.lJarret = True
                                        .Jarret.TypeJarret = MyJarretFaitage.TypeJarret
                                        If Not lJarretGauche Then
                                            ' This is the same linear rule for the apex haunch,
                                            ' with the zone on the opposite end of the rafter.
                                            .Jarret.Dh = (lg_courbureFaitage - MyElement.Section.H) _
                                                            * (x_intersectionFaitage - (position_x + numJNTS(iSection))) _
                                                            * Math.Cos(MyElement.AngleJarretFaitage - MyElement.Angle) _
                                                            / lMaintienFaitage + MyElement.Section.H
                                        Else
                                            .Jarret.Dh = (lg_courbureFaitage - MyElement.Section.H) _
                                                            * (position_x + numJNTS(iSection) - x_intersectionFaitage) _
                                                            * Math.Cos(-MyElement.AngleJarretFaitage + MyElement.Angle) _
                                                            / lMaintienFaitage + MyElement.Section.H
                                        End If

                                    End If

                                End If

                                ' The section check receives the local haunch depth, so
                                ' depth-dependent resistances vary along the haunch. The results
                                ' it produces include GammaN to GammaMNVb, ClassSection, NRk and
                                ' MRk, all read below.
                                .CalculerCriteres(MyElement.Section, .Jarret, _
                                                    fy, _
                                                    eff_Normal(iSection), eff_momentZ(iSection), efforts_x(iSection), _
                                                    MyParameters)

                                'cas sismique ANF Classe 4
                                If (Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.Satisfaisant _
                                        AndAlso .ClassSection = 4) Then

                                    Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant

                                    'sortie de function
                                    Exit Sub

                                Else

                                    ' Each criterion keeps its own worst point: an entry is
                                    ' replaced only when this point's ratio is strictly larger, so
                                    ' on a tie the earlier point stays. The whole section result
                                    ' is copied, so the other ratios in a kept entry belong to
                                    ' that point and not to their own maxima.
                                    If .GammaN > ResistancesSection(Enu_CritereSection.N).GammaN Then
                                        ResistancesSection(Enu_CritereSection.N) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.N).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.N).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.N).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.N).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.N).TypeImperfection = iImp
                                    End If

                                    If .GammaV > ResistancesSection(Enu_CritereSection.V).GammaV Then
                                        ResistancesSection(Enu_CritereSection.V) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.V).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.V).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.V).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.V).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.V).TypeImperfection = iImp
                                    End If

                                    If .GammaM > ResistancesSection(Enu_CritereSection.M).GammaM Then
                                        ResistancesSection(Enu_CritereSection.M) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.M).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.M).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.M).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.M).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.M).TypeImperfection = iImp
                                    End If

                                    If .GammaMN > ResistancesSection(Enu_CritereSection.MN).GammaMN Then
                                        ResistancesSection(Enu_CritereSection.MN) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.MN).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.MN).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.MN).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.MN).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.MN).TypeImperfection = iImp
                                    End If

                                    If .GammaMV > ResistancesSection(Enu_CritereSection.MV).GammaMV Then
                                        ResistancesSection(Enu_CritereSection.MV) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.MV).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.MV).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.MV).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.MV).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.MV).TypeImperfection = iImp
                                    End If

                                    If .GammaMNV > ResistancesSection(Enu_CritereSection.MNV).GammaMNV Then
                                        ResistancesSection(Enu_CritereSection.MNV) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.MNV).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.MNV).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.MNV).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.MNV).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.MNV).TypeImperfection = iImp
                                    End If

                                    If .GammaVb > ResistancesSection(Enu_CritereSection.Vb).GammaVb Then
                                        ResistancesSection(Enu_CritereSection.Vb) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.Vb).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.Vb).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.Vb).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.Vb).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.Vb).TypeImperfection = iImp
                                    End If

                                    If .GammaMNVb > ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb Then
                                        ResistancesSection(Enu_CritereSection.MNVb) = New Cls_ResistancesSection(tResistanceSection)
                                        ResistancesSection(Enu_CritereSection.MNVb).iComb = iCombELU
                                        ResistancesSection(Enu_CritereSection.MNVb).iBarreEF = iBarreEF
                                        ResistancesSection(Enu_CritereSection.MNVb).iSection = iSection - 1
                                        ResistancesSection(Enu_CritereSection.MNVb).iCasEF = numCas
                                        ResistancesSection(Enu_CritereSection.MNVb).TypeImperfection = iImp
                                    End If

                                    ' In the general method, each point gives alpha_uk =
                                    ' 1/(|N|/(khiy·NRk) + Fsys·|M|/MRk), and the pass keeps the
                                    ' smallest. For example, N = 200, khiy = 0.8, NRk = 1000, Fsys
                                    ' = 1.25, M = 50 and MRk = 250 give 1/(0.25 + 0.25) = 2.
                                    If tMethodeGenerale.lMethodeGenerale Then

                                        tFlambementLocal = New Cls_FlambementEnPlan
                                        Dim coeff_Fsys As Double
                                        Dim local_alpha_uk As Double


                                        ' For negative tPente, khiy and the amplification are both
                                        ' 1. Otherwise khiy is computed for the whole-member
                                        ' length Lcry, and Fsys = 1/(1 - khiy·tPente/Ncry). For
                                        ' example, khiy = 0.8, tPente = 100 and Ncry = 2000 give
                                        ' 1/0.96, about 1.042.
                                        If tPente < 0 Then
                                            tFlambementLocal.khiy = 1
                                            coeff_Fsys = 1

                                        Else
                                            tFlambementLocal.Calculer(MyElement.Section, tFlambementEnPlan.Lcry, _
                                                                      MyParameters.GammaM1, .NRk)

                                            coeff_Fsys = (1 / (1 - (tFlambementLocal.khiy * tPente / tFlambementEnPlan.Ncry)))

                                        End If
                                        ' Points whose bending moment is within ZERO are skipped,
                                        ' so a purely axial point can never become the critical
                                        ' one.
                                        If Math.Abs(efforts_x(iSection)) > Constants.ZERO Then
                                            local_alpha_uk = 1 / (Math.Abs(eff_Normal(iSection)) / tFlambementLocal.khiy / .NRk + coeff_Fsys * Math.Abs(efforts_x(iSection)) / .MRk)

                                            If tableIMP = False OrElse local_alpha_uk < tMethodeGenerale.alpha_ultk Then

                                                tMethodeGenerale.alpha_ultk = local_alpha_uk
                                                tMethodeGenerale.x_cr = position_x + numJNTS(iSection)

                                                ' The depth at the critical point is recorded: the
                                                ' interpolated haunch depth inside a haunch, or the
                                                ' plain section depth elsewhere.
                                                If .Jarret.lJarret Then
                                                    tMethodeGenerale.H_cr = .Jarret.Dh
                                                Else
                                                    tMethodeGenerale.H_cr = MyElement.Section.H
                                                End If

                                                tMethodeGenerale.NEd_cr = Math.Abs(eff_Normal(iSection))
                                                tMethodeGenerale.MEd_cr = Math.Abs(efforts_x(iSection))
                                                tMethodeGenerale.NRk_cr = .NRk
                                                tMethodeGenerale.MRk_cr = .MRk
                                                tempJarret = .Jarret
                                            End If

                                            tableIMP = True

                                        End If

                                    End If

                                End If

                            End With

                        Next

                    Next

                    ' When the smallest alpha_ultk reaches 1, the elastic critical amplifier is
                    ' taken, as an absolute value, from the LTBeamN model run on the element. Its
                    ' value then selects one of three cases: a real ratio, or the marker -2 or -3
                    ' stored without comparison. Below 1, -2 is stored only while the kept value
                    ' is still -1.
                    If tMethodeGenerale.lMethodeGenerale Then

                        If tMethodeGenerale.alpha_ultk >= 1 Then
                            MyElement.MomentCritiqueLTBeamN(MyPortique, iCombELU, MyJarret, MyJarretFaitage, lJarretGauche, MyParameters, iImp, _
                                Frm_PortalPlus.txt_TagLTB, Frm_PortalPlus.txt_Fortran_VB)
                            tMethodeGenerale.alphacr_op = Math.Abs(MyElement.ModeleLTBeamN.ALPHACROP)

                            If tMethodeGenerale.alphacr_op >= 1 AndAlso tMethodeGenerale.alphacr_op <= Constants.ALPHACROPMAX Then

                                ' The overall slenderness is the square root of the ratio of the
                                ' two amplifiers. For example, alpha_ultk = 2 and alphacr_op = 8
                                ' give 0.5.
                                tMethodeGenerale.lambdar_op = Math.Sqrt(tMethodeGenerale.alpha_ultk / tMethodeGenerale.alphacr_op)

                                ' With both haunches, the deeper one by Dh is used for the
                                ' out-of-plane reduction; on equal depth the apex haunch is used.
                                ' MyJarret.Dh here is the value recomputed above, not the one
                                ' passed in.
                                If MyJarret.lJarret AndAlso MyJarretFaitage.lJarret Then
                                    If MyJarret.Dh > MyJarretFaitage.Dh Then
                                        tMethodeGenerale.FlambementHorsPlan.Calculer(MyElement.Section, MyJarret, tMethodeGenerale.lambdar_op, _
                                                                                     MyParameters.GammaM1, tMethodeGenerale.NRk_cr)
                                    Else
                                        tMethodeGenerale.FlambementHorsPlan.Calculer(MyElement.Section, MyJarretFaitage, tMethodeGenerale.lambdar_op, _
                                                                                     MyParameters.GammaM1, tMethodeGenerale.NRk_cr)
                                    End If
                                ElseIf MyJarret.lJarret Then
                                    tMethodeGenerale.FlambementHorsPlan.Calculer(MyElement.Section, MyJarret, tMethodeGenerale.lambdar_op, _
                                                                                 MyParameters.GammaM1, tMethodeGenerale.NRk_cr)
                                Else
                                    tMethodeGenerale.FlambementHorsPlan.Calculer(MyElement.Section, MyJarretFaitage, tMethodeGenerale.lambdar_op, _
                                                                                 MyParameters.GammaM1, tMethodeGenerale.NRk_cr)
                                End If

                                ' The lateral-torsional reduction picks its haunch by the same
                                ' rule as the out-of-plane buckling above, so both reductions
                                ' refer to the same haunch.
                                If MyJarret.lJarret AndAlso MyJarretFaitage.lJarret Then
                                    If MyJarret.Dh > MyJarretFaitage.Dh Then
                                        tMethodeGenerale.Deversement.Calculer(MyElement.Section, MyJarret, tMethodeGenerale.lambdar_op, _
                                                                          MyParameters, tMethodeGenerale.MRk_cr, True)
                                    Else
                                        tMethodeGenerale.Deversement.Calculer(MyElement.Section, MyJarretFaitage, tMethodeGenerale.lambdar_op, _
                                                                          MyParameters, tMethodeGenerale.MRk_cr, True)
                                    End If
                                ElseIf MyJarret.lJarret Then

                                    tMethodeGenerale.Deversement.Calculer(MyElement.Section, MyJarret, tMethodeGenerale.lambdar_op, _
                                                                  MyParameters, tMethodeGenerale.MRk_cr, True)

                                Else

                                    tMethodeGenerale.Deversement.Calculer(MyElement.Section, MyJarretFaitage, tMethodeGenerale.lambdar_op, _
                                                                  MyParameters, tMethodeGenerale.MRk_cr, True)

                                End If

                                If tMethodeGenerale.lambdar_op > 0.2 Then

                                    ' For example, NEd = 200, khiz = 0.5, NRk = 1000, gamma = 1,
                                    ' MEd = 50, khiLT = 0.8 and MRk = 250 give 0.4 + 0.25 = 0.65.
                                    tMethodeGenerale.Gammaop = tMethodeGenerale.NEd_cr / (tMethodeGenerale.FlambementHorsPlan.khiz * tMethodeGenerale.NRk_cr / MyParameters.GammaM1) _
                                                               + (Math.Abs(tMethodeGenerale.MEd_cr) / ((tMethodeGenerale.Deversement.khiLT * tMethodeGenerale.MRk_cr) / MyParameters.GammaM1))

                                    ' A kept -2 is never replaced by a ratio. A kept -3 or -1 is
                                    ' smaller than any positive ratio and so gets replaced.
                                    If MethodeGenerale.Gammaop <> -2 AndAlso tMethodeGenerale.Gammaop > MethodeGenerale.Gammaop Then
                                        MethodeGenerale = New Cls_MethodeGenerale634(tMethodeGenerale)
                                        MethodeGenerale.iComb = iCombELU
                                        MethodeGenerale.TypeImperfection = iImp
                                    End If

                                Else

                                    If MethodeGenerale.Gammaop = -1 Then
                                        tMethodeGenerale.Gammaop = -1
                                        MethodeGenerale = New Cls_MethodeGenerale634(tMethodeGenerale)
                                        MethodeGenerale.iComb = iCombELU
                                        MethodeGenerale.TypeImperfection = iImp
                                    End If

                                End If

                            ElseIf tMethodeGenerale.alphacr_op < 1 Then

                                ' The marker -2 overwrites any kept ratio, and CritereBarreMax and
                                ' CritereMax then return -2 for this member. The marker -3
                                ' likewise overwrites, but it is not treated specially when the
                                ' maximum is taken.
                                tMethodeGenerale.Gammaop = -2
                                MethodeGenerale = New Cls_MethodeGenerale634(tMethodeGenerale)
                                MethodeGenerale.iComb = iCombELU
                                MethodeGenerale.TypeImperfection = iImp

                            Else

                                tMethodeGenerale.Gammaop = -3
                                MethodeGenerale = New Cls_MethodeGenerale634(tMethodeGenerale)
                                MethodeGenerale.iComb = iCombELU
                                MethodeGenerale.TypeImperfection = iImp

                            End If

                        Else
                            If MethodeGenerale.Gammaop = -1 Then
                                tMethodeGenerale.Gammaop = -2
                                MethodeGenerale = New Cls_MethodeGenerale634(tMethodeGenerale)
                                MethodeGenerale.iComb = iCombELU
                                MethodeGenerale.TypeImperfection = iImp
                            End If

                        End If
                    Else

                        'boucle sur le nombre de maintiens fictifs
                        For iMaintien = 1 To MyElement.Maintiens.Count - 1

                            ' Segments run between consecutive restraints. For example, three
                            ' restraints give segments 0–1 and 1–2, stored as iBarre 0 and 1. Each
                            ' segment starts from a fresh result object.
                            tResistanceBarre = New Cls_ResistanceBarre

                            With tResistanceBarre

                                ' Segment parameters come from restraints iMaintien - 1 and
                                ' iMaintien. The class and resistances below are set for this
                                ' segment's own forces, not the whole member's.
                                CalculerParametres(MyPortique, MyElement, iCombELU, iImp, numCas, iMaintien - 1, iMaintien, _
                                            .maxNEd, .maxMEd, .maxMex, .Ms, .qeq, .psi, .maxWlocal, tempBoolean, tableIMP)

                                MyElement.Section.ClasseSection(fy, .maxNEd, Math.Abs(.maxMEd), Classe1, Classe2)
                                .ClassSection = Math.Max(Classe1, Classe2)

                                'section efficace
                                If .ClassSection = 4 Then
                                    MyElement.Section.SectionEfficace(Classe1, Classe2, fy, .Aeff, .eN, .WeffySup, .WeffyInf)
                                    .Weffy = Math.Min(.WeffySup, .WeffyInf)
                                End If

                                Dim ARBARES As Double

                                If (.ClassSection <= 3) Then
                                    ARBARES = MyElement.Section.A * fy
                                Else
                                    ARBARES = .Aeff * fy
                                End If

                                Dim Wel_Weff As Double
                                ' The bending modulus follows the class: plastic for classes 1 and
                                ' 2, elastic for class 3 and effective for class 4. WELRES is that
                                ' modulus times fy.
                                Select Case .ClassSection
                                    Case 1, 2
                                        Wel_Weff = MyElement.Section.Wply
                                    Case 3
                                        Wel_Weff = MyElement.Section.Wely
                                    Case 4
                                        Wel_Weff = .Weffy
                                End Select

                                Dim WELRES As Double
                                WELRES = Wel_Weff * fy

                                'appel Flambement Hors Plan : maintiens fixes // Ncr in y = Ncry => flambement en x
                                If .maxNEd > Constants.ZERO Then
                                    ' The out-of-plane buckling length is the distance between the
                                    ' segment's two restraints. For example, restraints at 0 and
                                    ' 3.5 give 3.5.
                                    .FlambementHorsPlan.Lcrz = MyElement.Maintiens.Item(iMaintien).Position - _
                                                               MyElement.Maintiens.Item(iMaintien - 1).Position

                                    .FlambementHorsPlan.Ncrz = MyElement.Section.NCRZ(.FlambementHorsPlan.Lcrz)
                                    ' For example, ARBARES = 1000 and Ncrz = 4000 give a relative
                                    ' slenderness of 0.5.
                                    .FlambementHorsPlan.lambdazr = Math.Sqrt(ARBARES / .FlambementHorsPlan.Ncrz)

                                    .FlambementHorsPlan.Calculer(MyElement.Section, .FlambementHorsPlan.lambdazr, _
                                                                MyParameters.GammaM1, ARBARES)

                                    If .FlambementHorsPlan.lambdazr > 0.2 Then

                                        .FlambementHorsPlan.Gammabz = .maxNEd / .FlambementHorsPlan.NbzRd

                                        ' As for the other bar criteria, a strictly larger ratio
                                        ' replaces the kept one, and the marker -1 is stored only
                                        ' while the kept value is still -1.
                                        If .FlambementHorsPlan.Gammabz > ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz Then
                                            ResistanceBarre(Enu_CritereBarre.bz) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.bz).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.bz).iBarre = iMaintien - 1
                                        End If

                                    Else
                                        .FlambementHorsPlan.khiz = 1
                                        If ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz = -1 Then
                                            tResistanceBarre.FlambementHorsPlan.Gammabz = -1
                                            ResistanceBarre(Enu_CritereBarre.bz) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.bz).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.bz).iBarre = iMaintien - 1
                                        End If

                                    End If

                                Else
                                    .FlambementHorsPlan.khiz = 1
                                    If ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz = -1 Then
                                        ' This sets the marker on tResistanceBarre itself, because
                                        ' the With block refers to that object.
                                        .FlambementHorsPlan.Gammabz = -1
                                        ResistanceBarre(Enu_CritereBarre.bz) = New Cls_ResistanceBarre(tResistanceBarre)
                                        ResistanceBarre(Enu_CritereBarre.bz).iComb = iCombELU
                                        ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection = iImp
                                        ResistanceBarre(Enu_CritereBarre.bz).iBarre = iMaintien - 1
                                    End If

                                    ' For a segment without compression, the moment is reduced by
                                    ' PSIVEC times the axial stress |N|/A times Wely. It is used
                                    ' below only when maxNEd is below -ZERO, that is, under
                                    ' tension.
                                    .maxAbsMEdEff = Math.Abs(.maxMEd) - Constants.PSIVEC * Math.Abs(.maxNEd) / MyElement.Section.A * MyElement.Section.Wely
                                End If

                                ' Without bending, lateral-torsional buckling and interaction do
                                ' not apply; the else branch at the end stores -1 markers for LT,
                                ' bMN1 and bMN2.
                                If Math.Abs(.maxMEd) > Constants.ZERO Then

                                    'calcul des éléments critiques de déversement
                                    MomentCritiqueEC(MyElement, iCombELU, True, MyElement.Maintiens(iMaintien).Position, MyElement.Maintiens(iMaintien - 1).Position, _
                                                     .qeq, .maxMex, .psi, .Deversement.Mcr, .Deversement.C1, .Deversement.C2)

                                    ' élancement relatif de déversement, facteur de réduction au déversement (20.3.2.3 de EC3-1-1)
                                    .Deversement.lambdarLT = Math.Sqrt(WELRES / .Deversement.Mcr)
                                    ' This Else branch runs only when lMethodeGenerale is False,
                                    ' so False is always the last argument here. Mcr, C1 and C2
                                    ' come from MomentCritiqueEC for this segment.
                                    .Deversement.Calculer(MyElement.Section, .Deversement.lambdarLT, MyParameters, WELRES, tMethodeGenerale.lMethodeGenerale)

                                    'méthode du flambement latéral applicée ?
                                    If .Deversement.lambdarLT > .Deversement.lambdarLT0 _
                                    AndAlso Math.Abs(.maxMEd) / .Deversement.Mcr > .Deversement.lambdarLT0 ^ 2 Then

                                        ' The reduction applies only when both tests pass. For
                                        ' example, with lambdarLT0 = 0.4 it needs a slenderness
                                        ' above 0.4 and |M|/Mcr above 0.16; otherwise khiLTmod is
                                        ' set to 1 and the marker -1 is used.
                                        .Deversement.GammaLT = Math.Abs(.maxMEd) / .Deversement.MbRd

                                        If .maxNEd < -(Constants.ZERO) Then
                                            .Deversement.GammaLT = .maxAbsMEdEff / .Deversement.MbRd
                                        End If

                                        If .Deversement.GammaLT > ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT Then
                                            ResistanceBarre(Enu_CritereBarre.LT) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.LT).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.LT).iBarre = iMaintien - 1
                                        End If

                                    Else
                                        .Deversement.khiLTmod = 1
                                        If ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT = -1 Then
                                            .Deversement.GammaLT = -1
                                            ResistanceBarre(Enu_CritereBarre.LT) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.LT).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.LT).iBarre = iMaintien - 1
                                        End If

                                    End If

                                    ' The interaction ratios are computed only for a compressed
                                    ' segment; zero or tension leaves -1 markers.
                                    If .maxNEd > Constants.ZERO Then

                                        ' The torsional critical force uses the segment length.
                                        ' The in-plane Ncry and khiy come from this pass's
                                        ' whole-member buckling object, so every segment shares
                                        ' them.
                                        .InteractionMN.NcrT = MyElement.Section.NCRT(.FlambementHorsPlan.Lcrz)
                                        .InteractionMN.NcrTF = .InteractionMN.NcrT
                                        .InteractionMN.Ncry = tFlambementEnPlan.Ncry
                                        .InteractionMN.khiy = tFlambementEnPlan.khiy

                                        ' The interaction is evaluated only while the axial force
                                        ' does not exceed any of the three critical forces;
                                        ' otherwise both ratios take the -1 marker.
                                        If .maxNEd <= .InteractionMN.Ncry _
                                        AndAlso .maxNEd <= .FlambementHorsPlan.Ncrz _
                                        AndAlso .maxNEd <= .InteractionMN.NcrT Then

                                            If MyParameters.FactorsKij = enu_FactorsKij.AnnexA Then
                                                ' Under Annex A, Cmy0 is built from the whole-member
                                                ' in-plane values and Lcry. CmyLT0 is built from the
                                                ' segment values and Lcrz, both with the member's
                                                ' Ncry.
                                                .InteractionMN.Cmy0 = .InteractionMN.CalculerCmy0(MyElement.Section, tFlambementEnPlan.maxNEd, tFlambementEnPlan.maxMEd, tFlambementEnPlan.maxWlocal, tFlambementEnPlan.qeq, tFlambementEnPlan.psi, tFlambementEnPlan.Lcry, tFlambementEnPlan.Ncry)
                                                .InteractionMN.CmyLT0 = .InteractionMN.CalculerCmy0(MyElement.Section, .maxNEd, .maxMEd, .maxWlocal, .qeq, .psi, .FlambementHorsPlan.Lcrz, tFlambementEnPlan.Ncry)
                                                .InteractionMN.CalculerAnnexeA(MyElement.Section, tResistanceBarre.ClassSection, .maxNEd, .maxMEd,
                                                                               tFlambementEnPlan, .FlambementHorsPlan, .Deversement.C1, .InteractionMN.Cmy0, .InteractionMN.CmyLT0,
                                                                               .InteractionMN.NcrT, ARBARES, WELRES, MyParameters.GammaM1)
                                            Else
                                                .InteractionMN.CalculerAnnexeB(.ClassSection, .maxNEd, .maxMex, .Ms, _
                                                                               .psi, tFlambementEnPlan, .FlambementHorsPlan, ARBARES, MyParameters.GammaM1)
                                            End If

                                            ' For example, N = 200, khiy = 0.8, ARBARES = 1000,
                                            ' gamma = 1, kyy = 1.1, |M| = 50, eN = 0, khiLTmod =
                                            ' 0.9 and WELRES = 250 give 0.25 + 1.1·50/225, about
                                            ' 0.494.
                                            .InteractionMN.GammabMN1 = .maxNEd / (tFlambementEnPlan.khiy * ARBARES / MyParameters.GammaM1) _
                                                    + .InteractionMN.kyy * (Math.Abs(.maxMEd) + .eN * .maxNEd) _
                                                    / (.Deversement.khiLTmod * WELRES / MyParameters.GammaM1)

                                            ' This is the out-of-plane version of the ratio above:
                                            ' it uses khiz and kzy instead of khiy and kyy.
                                            .InteractionMN.GammabMN2 = .maxNEd / (.FlambementHorsPlan.khiz * ARBARES / MyParameters.GammaM1) _
                                                    + .InteractionMN.kzy * (Math.Abs(.maxMEd) + .eN * .maxNEd) _
                                                    / (.Deversement.khiLTmod * WELRES / MyParameters.GammaM1)

                                            If .InteractionMN.GammabMN1 > ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 Then
                                                ResistanceBarre(Enu_CritereBarre.bMN1) = New Cls_ResistanceBarre(tResistanceBarre)
                                                ResistanceBarre(Enu_CritereBarre.bMN1).iComb = iCombELU
                                                ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection = iImp
                                                ResistanceBarre(Enu_CritereBarre.bMN1).iBarre = iMaintien - 1
                                            End If

                                            If .InteractionMN.GammabMN2 > ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 Then
                                                ResistanceBarre(Enu_CritereBarre.bMN2) = New Cls_ResistanceBarre(tResistanceBarre)
                                                ResistanceBarre(Enu_CritereBarre.bMN2).iComb = iCombELU
                                                ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection = iImp
                                                ResistanceBarre(Enu_CritereBarre.bMN2).iBarre = iMaintien - 1
                                            End If

                                        Else

                                            If ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 = -1 Then
                                                .InteractionMN.GammabMN1 = -1
                                                ResistanceBarre(Enu_CritereBarre.bMN1) = New Cls_ResistanceBarre(tResistanceBarre)
                                                ResistanceBarre(Enu_CritereBarre.bMN1).iComb = iCombELU
                                                ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection = iImp
                                                ResistanceBarre(Enu_CritereBarre.bMN1).iBarre = iMaintien - 1
                                            End If

                                            If ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 = -1 Then
                                                .InteractionMN.GammabMN2 = -1
                                                ResistanceBarre(Enu_CritereBarre.bMN2) = New Cls_ResistanceBarre(tResistanceBarre)
                                                ResistanceBarre(Enu_CritereBarre.bMN2).iComb = iCombELU
                                                ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection = iImp
                                                ResistanceBarre(Enu_CritereBarre.bMN2).iBarre = iMaintien - 1
                                            End If

                                        End If

                                    Else

                                        If ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 = -1 Then
                                            .InteractionMN.GammabMN1 = -1
                                            ResistanceBarre(Enu_CritereBarre.bMN1) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.bMN1).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.bMN1).iBarre = iMaintien - 1
                                        End If

                                        If ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 = -1 Then
                                            .InteractionMN.GammabMN2 = -1
                                            ResistanceBarre(Enu_CritereBarre.bMN2) = New Cls_ResistanceBarre(tResistanceBarre)
                                            ResistanceBarre(Enu_CritereBarre.bMN2).iComb = iCombELU
                                            ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection = iImp
                                            ResistanceBarre(Enu_CritereBarre.bMN2).iBarre = iMaintien - 1
                                        End If

                                    End If

                                Else

                                    ' With no bending, all three moment-related criteria take the
                                    ' -1 marker, again only where nothing better is kept.
                                    .Deversement.khiLTmod = 1
                                    If ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT = -1 Then
                                        .Deversement.GammaLT = -1
                                        ResistanceBarre(Enu_CritereBarre.LT) = New Cls_ResistanceBarre(tResistanceBarre)
                                        ResistanceBarre(Enu_CritereBarre.LT).iComb = iCombELU
                                        ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection = iImp
                                        ResistanceBarre(Enu_CritereBarre.LT).iBarre = iMaintien - 1
                                    End If

                                    If ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 = -1 Then
                                        .InteractionMN.GammabMN1 = -1
                                        ResistanceBarre(Enu_CritereBarre.bMN1) = New Cls_ResistanceBarre(tResistanceBarre)
                                        ResistanceBarre(Enu_CritereBarre.bMN1).iComb = iCombELU
                                        ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection = iImp
                                        ResistanceBarre(Enu_CritereBarre.bMN1).iBarre = iMaintien - 1
                                    End If

                                    If ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 = -1 Then
                                        .InteractionMN.GammabMN2 = -1
                                        ResistanceBarre(Enu_CritereBarre.bMN2) = New Cls_ResistanceBarre(tResistanceBarre)
                                        ResistanceBarre(Enu_CritereBarre.bMN2).iComb = iCombELU
                                        ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection = iImp
                                        ResistanceBarre(Enu_CritereBarre.bMN2).iBarre = iMaintien - 1
                                    End If

                                End If

                            End With

                        Next

                    End If

                End If
            Next

        End With

    End Sub

    '''<summary>
    ''' Procedure permettant de sauvegarder les résultats obetus dans un fichier binaire 
    ''' <para>METHODE : Poteaux inclinés</para>
    '''</summary> 
    '''<remarks>
    ''' <para>La variable BinaryStream.BaseStream.Position est la position de lecture du fichier</para>
    ''' <para><b>Attention : </b>Ce sous-programme est une fonction récursive appelant les écritures dans le fichier binaire </para>
    ''' </remarks>
    '''<param name="BinaryStream">
    ''' Fichier binaire destiné à recevoir les résultats
    '''</param>
    '''<param name="lOK">
    ''' Succes de l'enregistrement
    '''</param>
    Public Sub SaveResults(ByVal BinaryStream As System.IO.BinaryWriter,
                           ByRef lOK As Boolean)

        ' The write order is fixed: in-plane buckling, the eight section criteria in enum order,
        ' the general-method result, then the four bar criteria. OpenResults must read in the same
        ' order. Writing stops at the first part that reports failure through lOK.
        Call FlambementEnPlan.SaveResults(BinaryStream, lOK)

        If lOK Then
            For tCritere As Enu_CritereSection = Enu_CritereSection.N To Enu_CritereSection.MNVb Step 1
                Call ResistancesSection.Item(tCritere).SaveResults(BinaryStream, lOK)
                If lOK = False Then Exit Sub
            Next
        End If

        If lOK Then

            Call MethodeGenerale.SaveResults(BinaryStream, lOK)

            ' Bar criteria are written only when the general method is off. In that mode they are
            ' not computed, and CritereBarreMax ignores them.
            If MethodeGenerale.lMethodeGenerale = False Then

                For tCritere As Enu_CritereBarre = Enu_CritereBarre.bz To Enu_CritereBarre.bMN2 Step 1
                    Call ResistanceBarre.Item(tCritere).SaveResults(BinaryStream, lOK)
                    If lOK = False Then Exit Sub
                Next

            End If

        End If

    End Sub

    '''<summary>
    ''' Procedure permettant d'ouvrir les résultats depuis un fichier binaire 
    ''' <para>METHODE : Poteaux inclinés</para>
    '''</summary>
    '''<remarks>
    ''' <para>La variable BinaryStream.BaseStream.Position est la position de lecture du fichier</para>
    ''' <para><b>Attention : </b>Ce sous-programme est une fonction récursive appelant les lectures dans le fichier binaire </para>
    ''' </remarks>
    '''<param name="BinaryStream">
    ''' Fichier binaire contenant les données à lire
    '''</param>
    '''<param name="lOK">
    ''' Succes de la lecture
    '''</param>
    Public Sub OpenResults(ByVal BinaryStream As System.IO.BinaryReader,
                           ByRef lOK As Boolean)

        ' Reading mirrors SaveResults record for record. Any change to the write order must be
        ' made here too, or every later field will be read from the wrong offset.
        Call FlambementEnPlan.OpenResults(BinaryStream, lOK)

        If lOK Then
            For tCritere As Enu_CritereSection = Enu_CritereSection.N To Enu_CritereSection.MNVb Step 1
                Call ResistancesSection.Item(tCritere).OpenResults(BinaryStream, lOK)
                If lOK = False Then Exit Sub
            Next
        End If

        If lOK Then

            Call MethodeGenerale.OpenResults(BinaryStream, lOK)

            ' The flag just read from the file decides whether bar records follow. This matches
            ' the condition under which SaveResults wrote them.
            If MethodeGenerale.lMethodeGenerale = False Then

                For tCritere As Enu_CritereBarre = Enu_CritereBarre.bz To Enu_CritereBarre.bMN2 Step 1
                    Call ResistanceBarre.Item(tCritere).OpenResults(BinaryStream, lOK)
                    If lOK = False Then Exit Sub
                Next

            End If

        End If

    End Sub
#Region "fonctions disables"
    ''' <summary>
    ''' Calcul du moment critique élastique d'une poutre en conditions réelles d'utilisation
    ''' </summary>
    ''' <param name="MyElement"></param>
    ''' <param name="iCombULS"></param>
    ''' <param name="lSemelleSup_Gauche"></param>
    ''' <param name="x1"></param>
    ''' <param name="x2"></param>
    ''' <param name="q"></param>
    ''' <param name="Mmax"></param>
    ''' <param name="psi"></param>
    ''' <param name="Mcr"></param>
    ''' <param name="C1"></param>
    ''' <param name="C2"></param>
    Private Sub MomentCritiqueEC(ByVal MyElement As Cls_Element,
                                  ByVal iCombULS As Integer,
                                  ByVal lSemelleSup_Gauche As Boolean,
                                  ByVal x1 As Double, ByVal x2 As Double,
                                  ByVal q As Double,
                                  ByVal Mmax As Double, ByVal psi As Double,
                                  ByRef Mcr As Double,
                                  ByRef C1 As Double, ByRef C2 As Double)

        ' Steel moduli in pascals. G equals E/2.6, which is E/(2(1 + 0.3)).
        Const E_Acier As Double = 210000000000.0
        Const G_Acier As Double = 80769230769.23076

        ' The segment length is taken as an absolute value, so the order of the restraint
        ' positions does not matter. It must be non-zero, because Mcr divides by its square.
        Dim Lbar As Double = Math.Abs(x2 - x1)

        ' tableau 5.5
        Dim zg As Double
        Dim ksi As Double

        If Math.Abs(Mmax) > Constants.ZERO Then

            ' alpha_s compares the simply supported moment from q with the largest end moment. For
            ' example, q = 10, L = 6 and Mmax = 90 give 10·36/8/90 = 0.5.
            Dim alpha_s As Double = q * Lbar ^ 2 / 8 / Mmax

            ' Beyond 20 in magnitude, or with no end moment, fixed factors C1 = 1.127 and C2 =
            ' 0.454 are used.
            If Math.Abs(alpha_s) <= 20 Then

                If Math.Abs(alpha_s) <= Constants.ZERO Then  ' courbe psi=1

                    ' With no transverse load, C1 depends only on psi. For example, psi = 1 gives
                    ' 1, psi = 0 gives about 1.754 and psi = -1 gives about 2.548. C2 is zero.
                    C1 = 1 / Math.Sqrt(0.325 + 0.423 * psi + 0.252 * psi ^ 2)   ' pour s(x) = S(0) cos( PI x/l)
                    C2 = 0

                Else

                    Dim tpsi As Double = psi + 4 * alpha_s - 1
                    Dim delta As Double = tpsi ^ 2 - 8 * alpha_s
                    Dim a0 As Double = 0.5 * (1 + tpsi) + 0.1413364 * delta - 0.6960364 * tpsi * alpha_s + 0.9126223 * alpha_s ^ 2
                    Dim b0 As Double = 0.5 * (1 + tpsi) + 0.1603341 * delta - 0.9240091 * tpsi * alpha_s + 1.4281556 * alpha_s ^ 2
                    Dim c0 As Double = -0.1801266 * tpsi - 0.0900633 * delta + 0.5940757 * tpsi * alpha_s - 0.9352904 * alpha_s ^ 2
                    Dim Delta0 As Double = a0 * b0 - c0 ^ 2
                    Dim d0 As Double = 2 * a0 + b0 / 2

                    Dim sg1 As Double = Math.Abs(alpha_s + 0.52 * (1 + psi))
                    Dim f3 As Double

                    ' f3 equals 1 once sg1 exceeds 0.3; below that it rises linearly from h1 to 1.
                    ' For example, psi = 0 and sg1 = 0.15 give 0.88 + 0.15·0.12/0.3 = 0.94.
                    If sg1 > 0.3 Then

                        f3 = 1

                    Else

                        Dim h1 As Double = 0.88 - 0.04 * psi
                        f3 = h1 + sg1 * (1 - h1) / 0.3

                    End If

                    If alpha_s = 0 Then

                        ksi = 1

                    Else

                        ' For example, psi = 0 and alpha_s = 0.5 give ksi = 0.5 - 1/8/0.5 = 0.25.
                        ' The value is then clamped to the range 0 to 1.
                        ksi = 0.5 - (1 - psi) / 8 / alpha_s

                    End If

                    If ksi < 0 Then ksi = 0
                    If ksi > 1 Then ksi = 1

                    ' zg is f3 times the square root of the smaller root of Delta0·t² - d0·t + 1 =
                    ' 0.
                    zg = f3 * Math.Sqrt((d0 - Math.Sqrt(d0 ^ 2 - 4 * Delta0)) / (2 * Delta0))

                    Dim gksi As Double = Math.Abs(1 - ksi * (1 - psi) + 4 * alpha_s * ksi * (1 - ksi))

                    ' The factor gksi is kept at 1 or more, so C1 is never below zg.
                    If gksi < 1 Then gksi = 1

                    C1 = gksi * zg

                    Dim sg2 As Double = Math.Abs(0.425 + alpha_s + 0.675 * psi)
                    Dim h2 As Double = 0.65 - 0.35 * psi

                    Dim f4 As Double
                    ' f4 equals 1 once sg2 exceeds h2; below that it rises linearly from h4 to 1.
                    ' For example, psi = 1 gives h2 = 0.3, while sg2 is at least 1.1 for a
                    ' positive alpha_s, so f4 = 1.
                    If sg2 > h2 Then
                        f4 = 1
                    Else
                        Dim h4 As Double = 0.81 + 0.05 * psi
                        f4 = h4 + sg2 * (1 - h4) / h2
                    End If

                    C2 = 0.398 * f4 * Math.Abs(alpha_s) * zg

                End If

            Else

                C1 = 1.127
                C2 = 0.454

            End If

        Else

            C1 = 1.127
            C2 = 0.454

        End If

        ' The load height is the average of the loads' flange positions, weighted by the loads
        ' themselves. Only loads whose case equals iCombULS count. Top-flange loads sit at +H/2
        ' and bottom-flange loads at -H/2; loads at other positions add to the total but not to
        ' the moment arm.
        Dim zz As Double = 0
        Dim Verticaux As Double = 0

        'déterminer les efforts verticaux et leur position / axe de la poutre
        For iCharge As Integer = 0 To MyElement.ChargesConcentreesELU.Count - 1

            With MyElement.ChargesConcentreesELU.Item(iCharge)

                If .iCasDeCharges = iCombULS Then

                    Verticaux = Verticaux + .Fv_loc

                    Select Case .PositionVerticale
                        Case Enu_PositionsVerticales.SemelleSup

                            zz = zz + .Fv_loc * (MyElement.Section.H / 2)

                        Case Enu_PositionsVerticales.SemelleInf

                            zz = zz + .Fv_loc * (-MyElement.Section.H / 2)

                    End Select

                End If

            End With
        Next

        For iCharge As Integer = 0 To MyElement.ChargesRepartiesELU.Count - 1

            With MyElement.ChargesRepartiesELU.Item(iCharge)
                If .iCasDeCharges = iCombULS Then

                    ' A distributed load contributes its trapezoid resultant. For example, 4 and 6
                    ' over a length of 3 give 15.
                    Verticaux = Verticaux + (.qv1_loc + .qv2_loc) * (.x2 - .x1) / 2

                    Select Case .PositionVerticale
                        Case Enu_PositionsVerticales.SemelleSup

                            zz = zz + ((.qv1_loc + .qv2_loc) * (.x2 - .x1) / 2 * (MyElement.Section.H / 2))

                        Case Enu_PositionsVerticales.SemelleInf

                            zz = zz + ((.qv1_loc + .qv2_loc) * (.x2 - .x1) / 2 * (-MyElement.Section.H / 2))

                    End Select

                End If

            End With
        Next

        Dim ND As Double

        If Verticaux = 0 Then

            ND = 0

        Else

            ' The average height is clamped to the flange levels, then its sign is flipped when
            ' the net vertical load is positive. For example, a single load of 10 on the top
            ' flange with H = 0.4 gives 0.2, then -0.2. No vertical load gives a height of 0.
            If Math.Abs(zz / Verticaux) > MyElement.Section.H / 2 Then
                ND = Math.Sign(zz / Verticaux) * MyElement.Section.H / 2
            Else
                ND = zz / Verticaux
            End If

            If Verticaux > 0 Then
                ND = -ND
            End If

        End If

        ' Mcr = C1·pi²·E·Iz/L² times (sqrt(Iw/Iz + L²·G·It/(pi²·E·Iz) + (C2·ND)²) - C2·ND). The
        ' load height enters only through C2·ND.
        Mcr = C1 * Math.PI ^ 2 * E_Acier * MyElement.Section.Izz / Lbar ^ 2 _
        * (Math.Sqrt(MyElement.Section.Iw / MyElement.Section.Izz _
        + Lbar ^ 2 * G_Acier * MyElement.Section.It / (Math.PI ^ 2 * E_Acier * MyElement.Section.Izz) _
        + (C2 * ND) ^ 2) _
        - C2 * ND)

    End Sub

#End Region
    ''' <summary>
    ''' Calcul les paramètres pour le flambement en plan des poteaux et le déversement latéral
    ''' <para>METHODE : Poteaux inclinés</para>
    ''' </summary>
    ''' <param name="MyPortique">Structure</param>
    ''' <param name="MyElement">Géométrie de la barre</param>
    ''' <param name="iCombELU">Cas de charges</param>
    ''' <param name="TypeImperfection">Imperfection (ANX B)</param>
    ''' <param name="iCasEF">Cas de charges charges dans l'EF</param>
    ''' <param name="iMaintien1">Nombre de maintiens fictifs de la barre</param>
    ''' <param name="iMaintien2">Nombre de maintiens fictifs de la barre</param>
    ''' <param name="maxNEd">Effort Normal maximal</param>
    ''' <param name="maxMEd">Moment fléchissant maximal</param>
    ''' <param name="maxMex">Moment fléchissant maximal de la barre</param>
    ''' <param name="Ms">Moment fléchissant au centre</param>
    ''' <param name="qeq">Charge équivalente</param>
    ''' <param name="psi">Gradient du diagramme de moment de la barre</param>
    ''' <param name="maxWlocal">Flèche relative entre 2 maintiens fictifs</param>
    ''' <param name="lBoolean">Au moins un point de calcul est-il situé entre les 2 maintiens ?</param>
    ''' <param name="lMomentUnSigne">Le moment fléchissant est-il à un signe sur la barre</param>
    ''' <remarks>
    ''' Un paramètre est calculé au droit du plus intériorisé des 2 maintiens et un au droit du 2ème maintien.
    ''' <para>Les diagrammes de moment et leur gradient sont recensés entre les 2 maintiens </para>
    ''' </remarks>
    Private Sub CalculerParametres(ByVal MyPortique As Cls_Portique,
                                   ByVal MyElement As Cls_Element,
                                   ByVal iCombELU As Integer,
                                   ByVal TypeImperfection As Enu_TypeImperfections,
                                   ByVal iCasEF As Integer,
                                   ByVal iMaintien1 As Double,
                                   ByVal iMaintien2 As Double,
                                   ByRef maxNEd As Double, ByRef maxMEd As Double,
                                   ByRef maxMex As Double, ByRef Ms As Double,
                                   ByRef qeq As Double, ByRef psi As Double,
                                   ByRef maxWlocal As Double,
                                   ByRef lMomentUnSigne As Boolean, ByRef lBoolean As Boolean)

        ' The restraint indices are Double but are used as list positions. The positions read here
        ' are replaced below for the first and last restraints.
        Dim pos_M1 As Double = MyElement.Maintiens.Item(iMaintien1).Position
        Dim pos_M2 As Double = MyElement.Maintiens.Item(iMaintien2).Position
        Dim tempNEd As Double, iPosition As Double
        Dim iKey As Integer
        Dim M_eq As Double
        Dim M_1, M_2 As Double
        Dim roughM_1, roughM_2, roughMx As Double
        Dim flecheLocal As Double
        Dim angle As Double
        Dim coordJNTS() As PointD = Nothing
        Dim numJNTS() As Double = Nothing
        Dim eff_Normal() As Double = Nothing
        Dim eff_momentZ() As Double = Nothing
        Dim efforts_x() As Double = Nothing
        Dim eff_shearZ() As Double = Nothing
        Dim eff_shearY() As Double = Nothing
        Dim eff_momentY() As Double = Nothing
        Dim efforts_wx() As Double = Nothing

        ' These outputs start at 0 and only grow in magnitude, while maxNEd and maxMEd are seeded
        ' from the end values first.
        flecheLocal = 0
        maxWlocal = 0
        qeq = 0

        'M1

        'récupérer les efforts dans la 1ère barre EF du maintien M1
        If iMaintien1 = 0 Then  ' barre d'une barre
            ' The first restraint maps to the start of the first FE bar. Any other restraint is
            ' located by IndexBarreEF, which returns the bar and the local position inside it.
            iPosition = 0
            iKey = MyElement.ElementsEF(0)
            pos_M1 = 0
        Else
            MyPortique.ModeleEF.IndexBarreEF(pos_M1, True, MyElement.ElementsEF, iKey, iPosition)
        End If

        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU,
                                       MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                       TypeImperfection, iCasEF, iKey, coordJNTS,
                                       numJNTS, eff_Normal, eff_momentZ, efforts_x,
                                       eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

        ' After this call, index 0 of the arrays is read as the value at iPosition.
        Call MyPortique.SollicitationsEnX(iKey, iPosition, numJNTS,
                                          eff_Normal, eff_momentZ, efforts_x,
                                          eff_shearZ, eff_shearY, eff_momentY)

        M_1 = efforts_x(0)

        ' Near-zero end moments are set to exactly 0. psi and the sign test then treat them as
        ' zero and do not pick up a spurious sign.
        If Math.Abs(M_1) <= Constants.ZERO Then M_1 = 0

        angle = MyPortique.ModeleEF.AngleBarre(iKey)

        ' The quantity projected with the bar angle at each end serves as the straight-line
        ' baseline for the relative deflection maxWlocal.
        roughM_1 = eff_shearY(0) * Math.Cos(angle) + eff_shearZ(0) * Math.Sin(-angle)

        maxMEd = M_1
        maxNEd = eff_Normal(0)

        'M2

        'récupérer les efforts dans la dernière barre EF du maintien M2
        If iMaintien2 = MyElement.Maintiens.Count - 1 Then    ' dernière barre liée au dernier appui
            ' The last restraint maps to the far end of the last FE bar. pos_M2 becomes the
            ' member's total FE length.
            iKey = MyElement.ElementsEF(MyElement.ElementsEF.Count - 1)
            iPosition = MyPortique.ModeleEF.LongueurBarre(iKey)
            pos_M2 = MyPortique.ModeleEF.LongueurBarreEF(MyElement.ElementsEF)
        Else
            MyPortique.ModeleEF.IndexBarreEF(pos_M2, False, MyElement.ElementsEF, iKey, iPosition)
        End If

        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU,
                                       MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                       TypeImperfection, iCasEF, iKey,
                                       coordJNTS, numJNTS,
                                       eff_Normal, eff_momentZ, efforts_x,
                                       eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

        Call MyPortique.SollicitationsEnX(iKey, iPosition, numJNTS,
                                          eff_Normal, eff_momentZ, efforts_x,
                                          eff_shearZ, eff_shearY, eff_momentY)

        M_2 = efforts_x(0)

        If Math.Abs(M_2) <= Constants.ZERO Then M_2 = 0

        angle = MyPortique.ModeleEF.AngleBarre(iKey)

        roughM_2 = eff_shearY(0) * Math.Cos(angle) + eff_shearZ(0) * Math.Sin(-angle)

        ' maxMEd keeps the signed moment with the larger magnitude. maxNEd keeps the largest
        ' normal force, with compression taken as positive.
        If Math.Abs(M_2) > Math.Abs(maxMEd) Then maxMEd = M_2
        If eff_Normal(0) > maxNEd Then maxNEd = eff_Normal(0)

        'Ms
        MyPortique.ModeleEF.IndexBarreEF((pos_M1 + pos_M2) / 2, True, MyElement.ElementsEF, iKey, iPosition)

        ' Ms is read at the midpoint between the two restraints.
        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU,
                                       MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                       TypeImperfection, iCasEF, iKey, coordJNTS,
                                       numJNTS, eff_Normal, eff_momentZ, efforts_x,
                                       eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

        Call MyPortique.SollicitationsEnX(iKey, iPosition, numJNTS,
                                          eff_Normal, eff_momentZ, efforts_x,
                                          eff_shearZ, eff_shearY, eff_momentY)

        Ms = efforts_x(0)

        If Math.Abs(Ms) <= Constants.ZERO Then Ms = 0

        psi = 0

        ' psi is the smaller end moment divided by the larger, keeping its sign, so it lies
        ' between -1 and 1. For example, M_1 = -40 and M_2 = 80 give psi = -0.5. On equal
        ' magnitudes, M_1 is taken as the larger.
        If Math.Abs(M_2) > Math.Abs(M_1) Then

            maxMex = M_2

            If Math.Abs(maxMex) > Constants.ZERO Then
                psi = M_1 / maxMex
            End If

        Else

            maxMex = M_1

            If Math.Abs(maxMex) > Constants.ZERO Then
                psi = M_2 / maxMex
            End If

        End If

        If Math.Abs(psi) < Constants.ZERO Then psi = 0

        ' The moment counts as one-signed only if both end moments have the same sign; the loop
        ' below can only turn this to False.
        lMomentUnSigne = M_1 * M_2 >= 0

        'start by boolean
        lBoolean = False

        ' Every result point of every bar is scanned, but only points between the two restraints,
        ' ends included, are used. tempNEd here holds the bar's left abscissa, not a force.
        For Each iKey In MyElement.ElementsEF

            tempNEd = MyPortique.ModeleEF.xLeftBarre(iKey, MyElement.ElementsEF)

            Call MyPortique.Sollicitations(Enu_TypeResultats.ELU,
                                           MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                           TypeImperfection, iCasEF, iKey,
                                           coordJNTS, numJNTS, eff_Normal, eff_momentZ,
                                           efforts_x, eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

            angle = MyPortique.ModeleEF.AngleBarre(iKey)

            For i As Integer = 1 To coordJNTS.GetUpperBound(0)

                If (pos_M1 <= tempNEd + numJNTS(i) AndAlso tempNEd + numJNTS(i) <= pos_M2) Then

                    'N_eq global 
                    If (eff_Normal(i) > maxNEd) Then maxNEd = eff_Normal(i)

                    'M_eq global
                    If (Math.Abs(efforts_x(i)) > Math.Abs(maxMEd)) Then maxMEd = efforts_x(i)

                    'Rmoy du maintien
                    roughMx = eff_shearY(i) * Math.Cos(angle) + eff_shearZ(i) * Math.Sin(-angle)

                    'roughw_max global
                    flecheLocal = roughMx - ((((tempNEd + numJNTS(i) - pos_M1) / (pos_M2 - pos_M1) * (roughM_2 - roughM_1)) + roughM_1))

                    ' maxWlocal keeps the signed deviation with the largest magnitude from the
                    ' straight line joining the two end values.
                    If Math.Abs(flecheLocal) > Math.Abs(maxWlocal) Then maxWlocal = flecheLocal

                    'q_eq
                    M_eq = 8 * (efforts_x(i) - (((M_2 - M_1) * numJNTS(i)) + (M_1 * pos_M2) - (M_2 * pos_M1)) / (pos_M2 - pos_M1)) / ((pos_M2 - pos_M1) ^ 2)
                    ' The moment left after removing a linear part is converted to an equivalent
                    ' uniform load through M = q·L²/8. For example, end moments of 0, a segment of
                    ' 4 and a moment of 20 give 8·20/16 = 10.
                    If (Math.Abs(M_eq) > Math.Abs(qeq)) Then qeq = M_eq

                    lMomentUnSigne = lMomentUnSigne AndAlso (M_1 * efforts_x(i) >= 0) AndAlso (M_2 * efforts_x(i) >= 0)

                    ' If no result point falls between the restraints, lBoolean stays False and
                    ' the extreme values stay at their end-point seeds.
                    lBoolean = True

                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Calcul les paramètres pour le flambement en plan des poteaux et le déversement latéral
    ''' <para>METHODE : Poteaux inclinés</para>
    ''' </summary>
    ''' <param name="MyPortique">Structure</param>
    ''' <param name="iTravee">Travée</param>
    ''' <param name="iCombELU">Cas de charges</param>
    ''' <param name="TypeImperfection">Imperfection (ANX B)</param>
    ''' <param name="iCasEF">N° du cas de charges</param>
    ''' <param name="maxNEd">Effort normal de compression maximal</param>
    ''' <param name="maxMEd">Moment fléchissant maximal</param>
    ''' <param name="maxMEx">Moment fléchissant m» maximal entre deux maintiens</param>
    ''' <param name="Ms">Moment fléchissant au centre de la traverse</param>
    ''' <param name="qeq">Charge tranversale unifromément repartie équivalente à la flèche maximale entre 2 maintiens</param>
    ''' <param name="psi">Gradient du diagramme de moment entre 2 maintiens</param>
    ''' <param name="maxWlocal">Flèche maximale entre deux maintiens</param>
    ''' <param name="lMomentUnSigne">Le moment fléchissant ne possède qu'un signe entre les deux maintiens</param>
    Private Sub CalculerParametresTraverse(ByVal MyPortique As Cls_Portique,
                                           ByVal iTravee As Integer,
                                           ByVal iCombELU As Integer,
                                           ByVal TypeImperfection As Enu_TypeImperfections,
                                           ByVal iCasEF As Integer,
                                           ByRef maxNEd As Double,
                                           ByRef maxMEd As Double,
                                           ByRef maxMEx As Double,
                                           ByRef Ms As Double,
                                           ByRef qeq As Double,
                                           ByRef psi As Double,
                                           ByRef maxWlocal As Double,
                                           ByRef lMomentUnSigne As Boolean)

        Dim MyElement1 As Cls_Element = Nothing
        ' The two rafters of span iTravee are taken as beams Poteaux.Count + 2·iTravee and the
        ' next one. They are treated as one beam of length Total, the sum of their last restraint
        ' positions.
        Call MyPortique.DetermineElement(MyPortique.Poteaux.Count + 2 * iTravee, MyElement1, iTravee)

        Dim MyElement2 As Cls_Element = Nothing
        Call MyPortique.DetermineElement(MyPortique.Poteaux.Count + 2 * iTravee + 1, MyElement2, iTravee)

        Dim Total As Double = MyElement1.Maintiens.Last.Position + MyElement2.Maintiens.Last.Position

        Dim nbNoeuds As Integer
        Dim Mx As Double
        Dim iKey As Integer
        Dim tempWlocal As Double
        Dim M_eq As Double
        Dim M_1, M_2 As Double
        Dim roughM_1, roughM_2, roughMx As Double
        Dim angle As Double
        Dim coordJNTS() As PointD = Nothing
        Dim numJNTS() As Double = Nothing
        Dim eff_Normal() As Double = Nothing
        Dim eff_momentZ() As Double = Nothing
        Dim efforts_x() As Double = Nothing
        Dim eff_shearZ() As Double = Nothing
        Dim eff_shearY() As Double = Nothing
        Dim eff_momentY() As Double = Nothing
        Dim efforts_wx() As Double = Nothing

        'Initialisation
        maxNEd = 0
        maxMEd = 0
        tempWlocal = 0
        maxWlocal = 0
        qeq = 0

        'boucle sur la 1ère travée
        Dim PosX As Double
        Mx = 0

        'M1
        iKey = MyElement1.ElementsEF(0)

        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                    TypeImperfection, iCasEF, iKey, coordJNTS,
                                    numJNTS, eff_Normal, eff_momentZ,
                                    efforts_x, eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)
        ' Here the end moment is read at the first result point of the first bar, without a
        ' SollicitationsEnX call.
        M_1 = efforts_x(1)

        If Math.Abs(M_1) <= Constants.ZERO Then M_1 = 0

        angle = MyPortique.ModeleEF.AngleBarre(iKey)

        roughM_1 = eff_shearY(1) * Math.Cos(angle) + eff_shearZ(1) * Math.Sin(-angle)
        maxMEd = M_1
        maxNEd = eff_Normal(0)

        'M2
        iKey = MyElement2.ElementsEF(MyElement2.ElementsEF.Count - 1)
        Mx = MyPortique.ModeleEF.LongueurBarre(iKey)

        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection, iCasEF, iKey, coordJNTS,
                                    numJNTS, eff_Normal, eff_momentZ,
                                    efforts_x, eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

        nbNoeuds = coordJNTS.GetUpperBound(0)

        ' The far-end moment is read at the last result point of the last bar of the second
        ' rafter.
        M_2 = efforts_x(nbNoeuds)

        If Math.Abs(M_2) <= Constants.ZERO Then M_2 = 0

        angle = MyPortique.ModeleEF.AngleBarre(iKey)

        roughM_2 = eff_shearY(nbNoeuds) * Math.Cos(angle) + eff_shearZ(nbNoeuds) * Math.Sin(-angle)

        If Math.Abs(M_2) > Math.Abs(maxMEd) Then maxMEd = M_2
        If eff_Normal(0) > maxNEd Then maxNEd = eff_Normal(0)

        'Ms
        Dim x1 As Double = MyPortique.ModeleEF.LongueurBarre(MyElement1.ElementsEF(0))
        Dim x2 As Double = MyPortique.ModeleEF.LongueurBarre(MyElement2.ElementsEF(MyElement2.ElementsEF.Count - 1))

        ' (x1 + x2)/2 ≤ x1 holds exactly when x2 ≤ x1, where x1 and x2 are the lengths of the
        ' first and last FE bars. That test decides which rafter is searched for the point where
        ' Ms is read.
        If (x1 + x2) / 2 <= x1 Then
            MyPortique.ModeleEF.IndexBarreEF((x1 + x2) / 2, True, MyElement1.ElementsEF, iKey, Mx)
        Else
            MyPortique.ModeleEF.IndexBarreEF((x2 - x1) / 2, True, MyElement2.ElementsEF, iKey, Mx)
        End If

        Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                    TypeImperfection, iCasEF, iKey, coordJNTS,
                                    numJNTS, eff_Normal, eff_momentZ,
                                    efforts_x, eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

        Call MyPortique.SollicitationsEnX(iKey, Mx, numJNTS,
                                          eff_Normal, eff_momentZ, efforts_x,
                                          eff_shearZ, eff_shearY, eff_momentY)

        Ms = efforts_x(0)
        If Math.Abs(Ms) <= Constants.ZERO Then Ms = 0

        psi = 0

        ' psi and the one-sign flag follow the same rule as in CalculerParametres, but use the two
        ' ends of the whole span.
        If Math.Abs(M_2) > Math.Abs(M_1) Then
            maxMEx = M_2
            If Math.Abs(maxMEx) > Constants.ZERO Then
                psi = M_1 / maxMEx
            End If
        Else
            maxMEx = M_1
            If Math.Abs(maxMEx) > Constants.ZERO Then
                psi = M_2 / maxMEx
            End If
        End If

        If Math.Abs(psi) < Constants.ZERO Then psi = 0
        lMomentUnSigne = M_1 * M_2 >= 0

        '1ère travée
        For Each iKey In MyElement1.ElementsEF

            PosX = MyPortique.ModeleEF.xLeftBarre(iKey, MyElement1.ElementsEF)

            Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse, TypeImperfection, iCasEF, iKey, coordJNTS,
                                        numJNTS, eff_Normal, eff_momentZ,
                                        efforts_x, eff_shearZ, eff_shearY, eff_momentY, efforts_wx, False)

            nbNoeuds = coordJNTS.GetUpperBound(0)
            angle = MyPortique.ModeleEF.AngleBarre(iKey)

            ' Unlike CalculerParametres, there is no range filter: every point of the first rafter
            ' counts, with PosX measured from that rafter's start.
            For i As Integer = 1 To nbNoeuds

                'N_eq global de la traverse
                If (eff_Normal(i) > maxNEd) Then maxNEd = eff_Normal(i)

                'M_eq global de la traverse
                If (Math.Abs(efforts_x(i)) > Math.Abs(maxMEd)) Then maxMEd = efforts_x(i)

                'Rmoy du maintien
                roughMx = eff_shearY(i) * Math.Cos(angle) + eff_shearZ(i) * Math.Sin(-angle)

                'roughw_max global de la traverse
                tempWlocal = roughMx - _
                               (((PosX + numJNTS(i)) / Total * (roughM_2 - roughM_1) + roughM_1))

                If Math.Abs(tempWlocal) > Math.Abs(maxWlocal) Then maxWlocal = tempWlocal

                'q_eq de la traverse
                M_eq = 8 * (efforts_x(i) - (((M_2 - M_1) * numJNTS(i)) + (M_1 * Total)) / Total) / Total ^ 2
                If Math.Abs(M_eq) > Math.Abs(qeq) Then qeq = M_eq

                'lunsigne de la traverse
                lMomentUnSigne = (lMomentUnSigne AndAlso (M_1 * efforts_x(i) >= 0) AndAlso (M_2 * efforts_x(i) >= 0))

            Next

        Next

        '2ème travée
        For Each iKey In MyElement2.ElementsEF

            ' PosX restarts at the second rafter's own left end, because xLeftBarre is given that
            ' rafter's bar list.
            PosX = MyPortique.ModeleEF.xLeftBarre(iKey, MyElement2.ElementsEF)

            Call MyPortique.Sollicitations(Enu_TypeResultats.ELU, MyPortique.CombinaisonsELU(iCombELU).TypeAnalyse,
                                        TypeImperfection, iCasEF, iKey,
                                        coordJNTS, numJNTS, eff_Normal,
                                        eff_momentZ, efforts_x, eff_shearZ, eff_shearY,
                                        eff_momentY, efforts_wx, False)

            nbNoeuds = coordJNTS.GetUpperBound(0)
            angle = MyPortique.ModeleEF.AngleBarre(iKey)

            For i As Integer = 1 To nbNoeuds

                'N_eq global de la traverse
                If (eff_Normal(i) > maxNEd) Then maxNEd = eff_Normal(i)

                'M_eq global de la traverse
                If (Math.Abs(efforts_x(i)) > Math.Abs(maxMEd)) Then maxMEd = efforts_x(i)

                'Rmoy du maintien
                roughMx = eff_shearY(i) * Math.Cos(angle) + eff_shearZ(i) * Math.Sin(-angle)

                'roughw_max global de la traverse
                tempWlocal = roughMx - _
                               (((PosX + numJNTS(i)) / Total * (roughM_2 - roughM_1) + roughM_1))

                If Math.Abs(tempWlocal) > Math.Abs(maxWlocal) Then maxWlocal = tempWlocal

                'q_eq de la traverse
                M_eq = 8 * (efforts_x(i) - (((M_2 - M_1) * numJNTS(i)) + (M_1 * Total)) / Total) / Total ^ 2
                If Math.Abs(M_eq) > Math.Abs(qeq) Then qeq = M_eq

                'lunsigne de la traverse
                lMomentUnSigne = (lMomentUnSigne AndAlso (M_1 * efforts_x(i) >= 0) AndAlso (M_2 * efforts_x(i) >= 0))

            Next

        Next

    End Sub

    '''<summary>
    ''' Fonction permettant de renvoyer la valeur maximale des critères faisant intervenir les sollicitations de la section.
    ''' <para>Critère maximal pour le dimensionnement des éléments de la structure.</para>
    '''</summary>
    '''<remarks></remarks>
    Public Function CritereSectionMax() As Double

        ' The worst of the eight section ratios. A criterion that is still -1 does not lower the
        ' result while any other ratio is positive.
        Return Math.Max(Math.Max(Math.Max(Me.ResistancesSection(Enu_CritereSection.N).GammaN,
                                          Me.ResistancesSection(Enu_CritereSection.V).GammaV),
                                 Math.Max(Me.ResistancesSection(Enu_CritereSection.M).GammaM,
                                          Me.ResistancesSection(Enu_CritereSection.MN).GammaMN)),
                         Math.Max(Math.Max(Me.ResistancesSection(Enu_CritereSection.MV).GammaMV,
                                           Me.ResistancesSection(Enu_CritereSection.MNV).GammaMNV),
                                  Math.Max(Me.ResistancesSection(Enu_CritereSection.Vb).GammaVb,
                                           Me.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb)))

    End Function

    '''<summary>
    ''' Fonction permettant de renvoyer la valeur maximale des critères faisant intervenir la barre.
    ''' <para>Critère maximal pour le dimensionnement des éléments de la structure.</para>
    '''</summary>
    '''<remarks></remarks>
    Public Function CritereBarreMax() As Double

        ' In general-method mode, only the in-plane ratio and the general-method ratio count, and
        ' segment results are ignored. In either mode a -2 anywhere makes the function return -2
        ' instead of a maximum.
        If MethodeGenerale.lMethodeGenerale Then

            If FlambementEnPlan.Gammaby = -2 OrElse MethodeGenerale.Gammaop = -2 Then

                Return -2

            Else

                Return Math.Max(FlambementEnPlan.Gammaby, MethodeGenerale.Gammaop)

            End If

        Else

            If FlambementEnPlan.Gammaby = -2 OrElse
            ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz = -2 OrElse
            ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT = -2 OrElse
            ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 = -2 OrElse
            ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 = -2 Then
                Return -2
            End If

            Return Math.Max(Math.Max(Math.Max(FlambementEnPlan.Gammaby, ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz),
                                     Math.Max(ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1)),
                            ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2)

        End If

    End Function

    ''' <summary>
    ''' Sous-programme permettant de connaître le critère maximal faisant intervenir les sollicitations de la section ou les barres
    ''' </summary>
    ''' <param name="Valeur">Valeur maximale</param>
    ''' <param name="iComb">Cas de charges provoquant le critère maximal</param>
    ''' <param name="TypeImperfection">Imperféction</param>
    Public Sub CritereMax(ByRef Valeur As Double, ByRef iComb As Integer, ByRef TypeImperfection As Enu_TypeImperfections)


        ' The kept value is found first, then each criterion equal to it writes its combination
        ' and imperfection. Later matches overwrite earlier ones, so on a tie the last criterion
        ' in this order wins. Exact equality works because Valeur is one of these stored numbers.
        Valeur = CritereMax()

        'boucle sur les critères faisant intervenir les sollicitations dans la section
        If Me.ResistancesSection(Enu_CritereSection.N).GammaN = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.N).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.N).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.V).GammaV = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.V).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.V).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.M).GammaM = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.M).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.M).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.MN).GammaMN = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.MN).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.MN).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.MV).GammaMV = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.MV).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.MV).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.MNV).GammaMNV = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.MNV).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.MNV).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.Vb).GammaVb = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.Vb).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.Vb).TypeImperfection

        End If

        If Me.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb = Valeur Then

            iComb = Me.ResistancesSection(Enu_CritereSection.MNVb).iComb
            TypeImperfection = Me.ResistancesSection(Enu_CritereSection.MNVb).TypeImperfection

        End If

        'boucle sur les critères faisant intervenir les éléments de la barre

        If MethodeGenerale.lMethodeGenerale Then

            ' These tests follow the same split as CritereBarreMax, so in general-method mode the
            ' segment results are never matched.
            If FlambementEnPlan.Gammaby = Valeur Then iComb = FlambementEnPlan.iComb : TypeImperfection = FlambementEnPlan.TypeImperfection

            If MethodeGenerale.Gammaop = Valeur Then iComb = MethodeGenerale.iComb : TypeImperfection = MethodeGenerale.TypeImperfection

        Else

            If FlambementEnPlan.Gammaby = Valeur Then iComb = FlambementEnPlan.iComb : TypeImperfection = FlambementEnPlan.TypeImperfection

            If ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz = Valeur Then iComb = ResistanceBarre(Enu_CritereBarre.bz).iComb : TypeImperfection = ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection

            If ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT = Valeur Then iComb = ResistanceBarre(Enu_CritereBarre.LT).iComb : TypeImperfection = ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection

            If ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1 = Valeur Then iComb = ResistanceBarre(Enu_CritereBarre.bMN1).iComb : TypeImperfection = ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection

            If ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2 = Valeur Then iComb = ResistanceBarre(Enu_CritereBarre.bMN2).iComb : TypeImperfection = ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection

        End If

    End Sub

    '''<summary>
    ''' Fonction permettant de renvoyer la valeur maximale des critères faisant intervenir la section ou la barre.
    ''' <para>Critère maximal pour le dimensionnement des éléments de la structure.</para>
    '''</summary>
    Public Function CritereMax() As Double

        ' Without this early return, Math.Max would let a positive section ratio hide a -2 marker.
        ' For example, a section ratio of 0.8 and a bar result of -2 return -2.
        If CritereBarreMax() = -2 Then Return -2

        Return Math.Max(CritereSectionMax(), CritereBarreMax())

    End Function


#End Region

End Class
