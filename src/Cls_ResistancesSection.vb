''' <summary>
''' Computes and stores the cross-section resistance checks for one section of a bar under one
''' combination. CalculerCriteres takes the section, the optional jarret data, fy and the design
''' forces NEd, VEd and MEd, and fills in the resistances (NcRd, VplRd, McRd, MNRd, MVRd, MNVRd,
''' VbwRd) and their utilisation ratios (the Gamma fields). The steps build on each other: the shear
''' ratio gives rho, the section class chooses plastic, elastic or effective properties, and rho
''' then reduces the bending resistance. Ratios start at -1, so CritereMax returns the largest ratio
''' actually computed. SaveResults and OpenResults mirror each other field by field in a fixed
''' binary order.
''' </summary>
Public Class Cls_ResistancesSection

    Public iBarreEF As Integer = -1
    Public iSection As Integer = -1
    Public iComb As Integer = -1
    Public iCasEF As Integer = -1
    Public TypeImperfection As Enu_TypeImperfections
    Public ClassSection As Short
    Public Jarret As struc_Jarret
    Public Aeff As Double
    Public WeffySup As Double
    Public WeffyInf As Double
    Public Weffy As Double
    Public eN As Double
    Public NRk As Double
    Public MRk As Double
    Public NcRd As Double
    ''' <summary>
    ''' Every Gamma field starts at -1, meaning not computed. CalculerCriteres assigns only the
    ''' ratios whose force is nonzero or whose branch applies, so unset ratios stay at -1 and lose
    ''' in CritereMax.
    ''' </summary>
    Public GammaN As Double = -1
    Public VplRd As Double
    Public GammaV As Double = -1
    Public McRd As Double
    Public GammaM As Double = -1
    Public MNRd As Double
    Public n As Double
    Public a As Double
    Public GammaMN As Double = -1
    Public rho As Double
    Public MVRd As Double
    Public GammaMV As Double = -1
    Public MNVRd As Double
    Public GammaMNV As Double = -1
    Public VbwRd As Double
    Public lambdaw As Double
    Public khiw As Double
    Public eta1 As Double
    Public MfRd As Double
    Public eta3 As Double
    Public MplbwRd As Double
    Public nbw As Double
    Public abw As Double
    Public GammaVb As Double = -1
    Public GammaMNVb As Double = -1

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies every field one by one, including the Jarret data, so the copy keeps all computed
    ''' ratios and resistances.
    ''' </summary>
    Public Sub New(ByVal MyResistancesSection As Cls_ResistancesSection)
        With MyResistancesSection
            Me.iBarreEF = .iBarreEF
            Me.iSection = .iSection
            Me.iComb = .iComb
            Me.iCasEF = .iCasEF
            Me.TypeImperfection = .TypeImperfection
            Me.ClassSection = .ClassSection
            Me.Jarret = .Jarret
            Me.Aeff = .Aeff
            Me.WeffySup = .WeffySup
            Me.WeffyInf = .WeffyInf
            Me.Weffy = .Weffy
            Me.eN = .eN
            Me.NRk = .NRk
            Me.MRk = .MRk
            Me.NcRd = .NcRd
            Me.GammaN = .GammaN
            Me.VplRd = .VplRd
            Me.GammaV = .GammaV
            Me.McRd = .McRd
            Me.GammaM = .GammaM
            Me.MNRd = .MNRd
            Me.n = .n
            Me.a = .a
            Me.GammaMN = .GammaMN
            Me.rho = .rho
            Me.MVRd = .MVRd
            Me.GammaMV = .GammaMV
            Me.MNVRd = .MNVRd
            Me.GammaMNV = .GammaMNV
            Me.VbwRd = .VbwRd
            Me.lambdaw = .lambdaw
            Me.khiw = .khiw
            Me.eta1 = .eta1
            Me.MfRd = .MfRd
            Me.eta3 = .eta3
            Me.MplbwRd = .MplbwRd
            Me.nbw = .nbw
            Me.abw = .abw
            Me.GammaVb = .GammaVb
            Me.GammaMNVb = .GammaMNVb

        End With

    End Sub
    ''' <summary>
    ''' Fills this instance's results in place. MEd and VEd enter most checks by absolute value,
    ''' while the sign of NEd chooses the area used for NRk. Any field not assigned on a given path
    ''' keeps the value it already had, which for a new instance is the -1 or zero default.
    ''' </summary>
    Public Sub CalculerCriteres(ByVal MySection As cls_Section, ByVal MyJarret As struc_Jarret, ByVal fy As Double, ByVal NEd As Double, ByVal VEd As Double, ByVal MEd As Double, ByVal MyParameters As struc_Parameters)

        Dim ClassSectionN As Short
        Dim ClassSectionM As Short
        Dim ClassSectionJN As Short
        Dim ClassSectionJM As Short

        ' Epsilon scales the slenderness limits below. For example, fy = 3.55E+8 gives
        ' Sqrt(2.35E+8 / 3.55E+8) ≈ 0.814, and fy = 2.35E+8 gives 1.
        Dim Epsilon = Math.Sqrt(2.35E+8 / fy)

        With Me

            ' When lJarret is set, the shear area comes from HAvz with the jarret data. In both
            ' branches VplRd = Av·fy/(√3·GammaM0).
            If MyJarret.lJarret Then
                .VplRd = MySection.HAvz(MyJarret, MyParameters.Eta) * fy / Math.Sqrt(3) / MyParameters.GammaM0
            Else
                .VplRd = MySection.Avz(MyParameters.Eta) * fy / Math.Sqrt(3) / MyParameters.GammaM0
            End If


            ' GammaV is assigned only for nonzero shear; when VEd is zero it keeps the -1 default.
            If Mod_Outils.IsGreater(Math.Abs(VEd), 0) Then
                .GammaV = Math.Abs(VEd) / .VplRd
            End If

            ' rho reduces the strength used for bending once shear passes half of VplRd. For
            ' example, VEd/VplRd = 0.75 gives rho = (1.5 − 1)^2 = 0.25, and a ratio of 1 gives rho
            ' = 1.
            If Mod_Outils.IsSmallerOrEqual(.GammaV, 0.5) Then
                .rho = 0
            Else
                .rho = ((2 * Math.Abs(VEd) / .VplRd) - 1) ^ 2
            End If

            ' The governing class is the highest of the classes returned by the classification
            ' call. For example, classes 2 and 4 give 4.
            If MyJarret.lJarret Then
                MySection.ClasseJarret(fy, fy, NEd, MEd, MyJarret, ClassSectionM, ClassSectionJN, ClassSectionJM)
                .ClassSection = Math.Max(Math.Max(ClassSectionJN, ClassSectionJM), ClassSectionM)
            Else
                MySection.ClasseSection(fy, NEd, Math.Abs(MEd), ClassSectionN, ClassSectionM)
                .ClassSection = Math.Max(ClassSectionN, ClassSectionM)
            End If

            ' Effective properties are computed only for class 4; Aeff, eN, WeffySup and WeffyInf
            ' come back through ByRef arguments. Weffy takes the smaller of the two moduli, so the
            ' lower capacity governs.
            If .ClassSection = 4 Then
                If MyJarret.lJarret Then
                    MySection.JarretEfficace(ClassSectionJN, ClassSectionJM, ClassSectionM, fy, fy, MEd, MyJarret, .Aeff, .eN, .WeffySup, .WeffyInf)
                Else
                    MySection.SectionEfficace(ClassSectionN, ClassSectionM, fy, .Aeff, .eN, .WeffySup, .WeffyInf)
                End If
                .Weffy = Math.Min(.WeffySup, .WeffyInf)
            End If

            ' Only a non-negative NEd on a class 4 section uses Aeff. A negative NEd always uses
            ' the gross area A, and here it uses A even when lJarret is set.
            If Mod_Outils.IsGreaterOrEqual(NEd, 0) Then
                If .ClassSection <= 3 Then
                    If MyJarret.lJarret Then
                        .NRk = MySection.HA(MyJarret) * fy
                    Else
                        .NRk = MySection.A * fy
                    End If
                Else
                    .NRk = Aeff * fy
                End If
            Else
                .NRk = MySection.A * fy
            End If

            ' NcRd is NRk divided by GammaM0. GammaN is the utilisation, so |NEd| = 500 with NcRd
            ' = 2000 gives 0.25.
            .NcRd = .NRk / MyParameters.GammaM0
            If Mod_Outils.IsGreater(Math.Abs(NEd), 0) Then
                .GammaN = Math.Abs(NEd) / .NcRd
            End If

            ' The bending resistance follows the class: the plastic modulus for classes 1 and 2,
            ' the elastic modulus for class 3, and Weffy for class 4.
            Select Case ClassSection

                Case 1, 2
                    If MyJarret.lJarret Then
                        .MRk = MySection.HWply(fy, MyJarret) * fy
                    Else
                        .MRk = MySection.Wply * fy
                    End If

                Case 3
                    If MyJarret.lJarret Then
                        .MRk = MySection.HWely(MyJarret) * fy
                    Else
                        .MRk = MySection.Wely * fy
                    End If

                Case 4
                    .MRk = Weffy * fy

            End Select

            .McRd = .MRk / MyParameters.GammaM0
            If Mod_Outils.IsGreater(Math.Abs(MEd), 0) Then
                .GammaM = Math.Abs(MEd) / .McRd
            End If

            'Calcul du critère du Moment et de la Flexion
            If Mod_Outils.IsGreater(Math.Abs(MEd), 0) Then

                ' This is the combined axial force and moment check. Classes 1 and 2 reduce the
                ' plastic moment, while classes 3 and 4 compare the extreme-fibre stress with
                ' fy/GammaM0 directly.
                Select Case ClassSection
                    Case 1, 2

                        If MyJarret.lJarret Then
                            .MNRd = MySection.HCalculMply(fy / MyParameters.GammaM0, fy / MyParameters.GammaM0, NEd, MEd, MyJarret)
                        ElseIf Mod_Outils.IsSmallerOrEqual(Math.Abs(NEd), 1 / 4 * MySection.A * fy / MyParameters.GammaM0) AndAlso Mod_Outils.IsSmallerOrEqual(Math.Abs(NEd), 0.5 * MySection.Hw * MySection.Tw * fy / MyParameters.GammaM0) Then
                            .MNRd = MySection.Wply() * fy / MyParameters.GammaM0

                        ElseIf MyParameters.PlasticMoment = enu_PlasticMoment.Simplified Then
                            .n = Math.Abs(NEd) / (MySection.A * fy / MyParameters.GammaM0)
                            .a = Math.Min((MySection.A - 2 * MySection.Bf * MySection.Tf) / MySection.A, 0.5)
                            ' With n = 0.4 and a = 0.3, the factor is (1 − 0.4)/(1 − 0.15) ≈ 0.706
                            ' of the plastic moment. The Min keeps the factor at or below 1, and a
                            ' is capped at 0.5 above.
                            .MNRd = MySection.Wply * fy / MyParameters.GammaM0 * Math.Min(((1 - .n) / (1 - 0.5 * .a)), 1)
                        Else
                            ' Otherwise CalculMply gives the reduced plastic moment from the two
                            ' design strengths and the forces.
                            .MNRd = MySection.CalculMply(fy / MyParameters.GammaM0, fy / MyParameters.GammaM0, NEd, MEd)
                        End If

                        ' The ratio is skipped when MNRd is not positive, which leaves GammaMN at
                        ' its previous value.
                        If Mod_Outils.IsGreater(.MNRd, 0) Then .GammaMN = Math.Abs(MEd) / .MNRd

                    Case 3
                        If MyJarret.lJarret Then
                            .GammaMN = Math.Max(Math.Abs(NEd / MySection.HA(MyJarret) + MEd / MySection.HWely(MyJarret)), Math.Abs(NEd / MySection.HA(MyJarret) - MEd / MySection.HWely(MyJarret))) / (fy / MyParameters.GammaM0)
                        Else
                            ' GammaMN is the larger of |N/A + M/W| and |N/A − M/W| divided by
                            ' fy/GammaM0. For example, N/A = 100 and M/W = 150 with fy/GammaM0 =
                            ' 250 give 250/250 = 1.
                            .GammaMN = Math.Max(Math.Abs(NEd / MySection.A + MEd / MySection.Wely), Math.Abs(NEd / MySection.A - MEd / MySection.Wely)) / (fy / MyParameters.GammaM0)
                        End If

                    Case 4
                        .GammaMN = Math.Max(Math.Abs(NEd / .Aeff + MEd / .Weffy), Math.Abs(NEd / .Aeff - MEd / .Weffy)) / (fy / MyParameters.GammaM0)

                End Select
            End If

            'Calcul du critère du Moment résistant réduit
            If MyJarret.lJarret Then
                ' For the jarret case, HCalculMply gives the shear-reduced moment, with the second
                ' strength scaled by (1 − rho) and the axial force taken as 0.
                .MVRd = MySection.HCalculMply(fy / MyParameters.GammaM0, (1 - .rho) * fy / MyParameters.GammaM0, 0, MEd, MyJarret)

            Else
                ' The plastic modulus loses rho·(Hw·Tw)^2/(4·Tw), and the result is capped at
                ' McRd. With rho = 0 this is simply Wply·fy/GammaM0 limited to McRd.
                .MVRd = Math.Min((MySection.Wply - .rho * (MySection.Hw * MySection.Tw) ^ 2 / MySection.Tw / 4) * (fy) / MyParameters.GammaM0, .McRd)
            End If

            If Mod_Outils.IsGreater(Math.Abs(MEd), 0) Then
                .GammaMV = Math.Abs(MEd) / .MVRd
            End If

            'Calcul moment et effort normal résistants réduits
            If Mod_Outils.IsGreater(Math.Abs(MEd), 0) Then

                ' When shear is at most half of VplRd it does not reduce the combined check, so
                ' GammaMNV just copies GammaMN.
                If Mod_Outils.IsSmallerOrEqual(.GammaV, 0.5) Then
                    .GammaMNV = .GammaMN

                Else

                    If MyJarret.lJarret Then
                        .MNVRd = MySection.HCalculMply(fy / MyParameters.GammaM0, (1 - .rho) * fy / MyParameters.GammaM0, NEd, MEd, MyJarret)

                    ElseIf MyParameters.PlasticMoment = enu_PlasticMoment.Simplified Then
                        Dim mm, nn, MplNyRD As Double

                        mm = Math.Abs(NEd) / (MySection.A * fy / MyParameters.GammaM0)
                        nn = Math.Min((MySection.A - 2 * MySection.Bf * MySection.Tf) / MySection.A, 0.5)
                        ' mm and nn play the roles of n and a above. MplNyRD is the shear-reduced
                        ' factor 1 − rho + 2·rho·Bf·Tf/A, and with rho = 0 it equals 1. The result
                        ' is capped at MVRd.
                        MplNyRD = 1 - .rho + 2 * .rho * (MySection.Bf * MySection.Tf) / MySection.A
                        .MNVRd = Math.Min(MySection.Wply * fy / MyParameters.GammaM0 * (MplNyRD - mm) / (1 - 0.5 * nn), .MVRd)
                    Else
                        .MNVRd = MySection.CalculMply(fy / MyParameters.GammaM0, (1 - .rho) * fy / MyParameters.GammaM0, NEd, MEd)
                    End If

                    If Mod_Outils.IsGreater(.MNVRd, 0) Then .GammaMNV = Math.Abs(MEd) / .MNVRd
                End If

            End If

            'Contrôle au voilement par cisaillement Vb,Rd
            '-------------------------------------------
            If Mod_Outils.IsGreater(Math.Abs(VEd), 0) Then
                ' For example, with Eta = 1.2 and lambdaw = 1.0, the limit 0.83/1.2 ≈ 0.69 is
                ' exceeded, so khiw = 0.83/1.0 = 0.83.
                .lambdaw = MySection.Hw / (86.4 * MySection.Tw * Epsilon)
                If Mod_Outils.IsSmaller(.lambdaw, 0.83 / MyParameters.Eta) Then
                    .khiw = MyParameters.Eta
                Else
                    .khiw = 0.83 / .lambdaw
                End If
                ' The Min caps khiw at Eta. Unlike the other resistances, this one is divided by
                ' GammaM1.
                .VbwRd = Math.Min(.khiw, MyParameters.Eta) * fy * MySection.Hw * MySection.Tw / (Math.Sqrt(3) * MyParameters.GammaM1)

                .eta3 = Math.Abs(VEd) / .VbwRd

                'Est-ce que l'on applique la méthode du champ tension diagonale simplifiée ?
                If Mod_Outils.IsGreater(MySection.c_tw(), 72 * Epsilon / MyParameters.Eta) Then
                    .GammaVb = .eta3

                    ' The interaction with bending is evaluated only when eta3 exceeds 0.5 and MEd
                    ' is nonzero.
                    If Mod_Outils.IsGreater(.eta3, 0.5) AndAlso Mod_Outils.IsGreater(Math.Abs(MEd), 0) Then

                        'Aire équivalente
                        Dim MySectionEq As New cls_Section(MySection)

                        ' MySectionEq is a copy whose Bf is reduced by 2·(Cf − Min(15·Epsilon·Tf,
                        ' Cf)). For example, Cf = 0.2, Tf = 0.01 and Epsilon = 1 give Min(0.15,
                        ' 0.2) = 0.15, so Bf drops by 0.1; with Tf = 0.02 there is no reduction.
                        MySectionEq.Bf = MySection.Bf - 2 * (MySection.Cf - Math.Min(15 * Epsilon * MySection.Tf, MySection.Cf))
                        ' MfRd uses the reduced Bf·Tf area with lever arm H − Tf. It is scaled by
                        ' 1 − |NEd|/(2·Bf·Tf·fy/GammaM0), using the reduced Bf.
                        .MfRd = fy * (MySectionEq.Bf * MySection.Tf) * (MySection.H - MySection.Tf) / MyParameters.GammaM0 * (1 - Math.Abs(NEd) / (2 * MySectionEq.Bf * MySection.Tf * fy / MyParameters.GammaM0))

                        ' MplbwRd repeats the MNRd selection on MySectionEq. When the axial force
                        ' is not negligible, it always uses the simplified formula, whatever
                        ' PlasticMoment is set to.
                        If MyJarret.lJarret Then
                            .MplbwRd = MySectionEq.HWply(fy, MyJarret) * fy / MyParameters.GammaM0

                        ElseIf Mod_Outils.IsSmallerOrEqual(Math.Abs(NEd), 1 / 4 * MySectionEq.A * fy / MyParameters.GammaM0) AndAlso Mod_Outils.IsSmallerOrEqual(Math.Abs(NEd), 0.5 * MySectionEq.Hw * MySectionEq.Tw * fy / MyParameters.GammaM0) Then
                            .MplbwRd = MySectionEq.Wply() * fy / MyParameters.GammaM0


                        Else

                            .nbw = Math.Abs(NEd) / (MySectionEq.A * fy / MyParameters.GammaM0)
                            .abw = Math.Min((MySectionEq.A - 2 * MySectionEq.Bf * MySectionEq.Tf) / MySectionEq.A, 0.5)
                            .MplbwRd = MySectionEq.Wply * fy / MyParameters.GammaM0 * Math.Min(((1 - .nbw) / (1 - 0.5 * .abw)), 1)
                        End If

                        .eta1 = Math.Abs(MEd) / .MplbwRd

                        ' The combined check applies only when eta1 reaches MfRd/MplbwRd;
                        ' otherwise GammaMNVb stays unset.
                        If Mod_Outils.IsGreaterOrEqual(.eta1, .MfRd / .MplbwRd) Then

                            ' The branch depends on whether |NEd| fits within Hw·Tw·fy·(1 −
                            ' (2·eta3 − 1)^2)/GammaM0. For example, eta3 = 0.75 gives (0.5)^2 =
                            ' 0.25, so the factor is 0.75.
                            If Mod_Outils.IsSmaller(Math.Abs(NEd), MySection.Hw * MySection.Tw * fy * (1 - (2 * .eta3 - 1) ^ 2) / MyParameters.GammaM0) Then
                                .GammaMNVb = .eta1 + (1 - .MfRd / .MplbwRd) * (2 * .eta3 - 1) ^ 2
                            Else
                                ' The axial force in excess of that amount is divided by
                                ' 2·Bf·Tf·fy/GammaM0, the moment by MfRd, and the shear term is
                                ' added. This branch uses the original Bf, not the reduced one.
                                .GammaMNVb = (Math.Abs(NEd) - MySection.Hw * MySection.Tw * fy * (1 - (2 * .eta3 - 1) ^ 2) / MyParameters.GammaM0) / (2 * MySection.Bf * MySection.Tf * fy / MyParameters.GammaM0) + Math.Abs(MEd) / .MfRd + (2 * .eta3 - 1) ^ 2
                            End If
                        End If
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Returns the largest of the eight Gamma ratios. Each ratio starts at -1, so an unset ratio
    ''' cannot exceed a computed one, and the result is -1 if none was computed.
    ''' </summary>
    Public Function CritereMax() As Double
        With Me
            CritereMax = Math.Max(Math.Max(Math.Max(Math.Max(Math.Max(Math.Max(Math.Max(.GammaN, .GammaV), .GammaM), .GammaMN), .GammaMV), .GammaMNV), .GammaVb), .GammaMNVb)
        End With
    End Function

    ''' <summary>
    ''' Writes every field in the fixed order that OpenResults reads back. lOK is not set to True
    ''' here, so the caller must initialise it.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)
        Try
            With Me
                BinaryStream.Write(.iBarreEF)
                BinaryStream.Write(.iSection)
                BinaryStream.Write(.iComb)
                BinaryStream.Write(.iCasEF)
                BinaryStream.Write(CInt(.TypeImperfection))
                ' ClassSection is a Short and takes two bytes. The Jarret data is flattened into
                ' lJarret, TypeJarret as an Int32, then Dh and Lh.
                BinaryStream.Write(.ClassSection)
                BinaryStream.Write(.Jarret.lJarret)
                BinaryStream.Write(CInt(.Jarret.TypeJarret))
                BinaryStream.Write(.Jarret.Dh)
                BinaryStream.Write(.Jarret.Lh)
                BinaryStream.Write(.Aeff)
                BinaryStream.Write(.WeffySup)
                BinaryStream.Write(.WeffyInf)
                BinaryStream.Write(.Weffy)
                BinaryStream.Write(.eN)
                BinaryStream.Write(.NRk)
                BinaryStream.Write(.MRk)
                BinaryStream.Write(.NcRd)
                BinaryStream.Write(.GammaN)
                BinaryStream.Write(.VplRd)
                BinaryStream.Write(.GammaV)
                BinaryStream.Write(.McRd)
                BinaryStream.Write(.GammaM)
                BinaryStream.Write(.MNRd)
                BinaryStream.Write(.n)
                BinaryStream.Write(.a)
                BinaryStream.Write(.GammaMN)
                BinaryStream.Write(.rho)
                BinaryStream.Write(.MVRd)
                BinaryStream.Write(.GammaMV)
                BinaryStream.Write(.MNVRd)
                BinaryStream.Write(.GammaMNV)
                BinaryStream.Write(.VbwRd)
                BinaryStream.Write(.lambdaw)
                BinaryStream.Write(.khiw)
                BinaryStream.Write(.eta1)
                BinaryStream.Write(.MfRd)
                BinaryStream.Write(.eta3)
                BinaryStream.Write(.MplbwRd)
                BinaryStream.Write(.nbw)
                BinaryStream.Write(.abw)
                BinaryStream.Write(.GammaVb)
                BinaryStream.Write(.GammaMNVb)
            End With
        Catch ex As Exception
            lOK = False
        End Try
    End Sub
    ''' <summary>
    ''' Reads the exact sequence that SaveResults writes. A stream that ends early throws; this is
    ''' caught as lOK = False and leaves the instance partly filled.
    ''' </summary>
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)
        lOK = True
        Try
            With Me
                .iBarreEF = BinaryStream.ReadInt32
                .iSection = BinaryStream.ReadInt32
                .iComb = BinaryStream.ReadInt32
                .iCasEF = BinaryStream.ReadInt32
                ' The enum values stored as Int32, TypeImperfection here and TypeJarret below, are
                ' assigned back from the integer read.
                .TypeImperfection = BinaryStream.ReadInt32
                .ClassSection = BinaryStream.ReadInt16
                .Jarret.lJarret = BinaryStream.ReadBoolean
                .Jarret.TypeJarret = BinaryStream.ReadInt32
                .Jarret.Dh = BinaryStream.ReadDouble
                .Jarret.Lh = BinaryStream.ReadDouble
                .Aeff = BinaryStream.ReadDouble
                .WeffySup = BinaryStream.ReadDouble
                .WeffyInf = BinaryStream.ReadDouble
                .Weffy = BinaryStream.ReadDouble
                .eN = BinaryStream.ReadDouble
                .NRk = BinaryStream.ReadDouble
                .MRk = BinaryStream.ReadDouble
                .NcRd = BinaryStream.ReadDouble
                .GammaN = BinaryStream.ReadDouble
                .VplRd = BinaryStream.ReadDouble
                .GammaV = BinaryStream.ReadDouble
                .McRd = BinaryStream.ReadDouble
                .GammaM = BinaryStream.ReadDouble
                .MNRd = BinaryStream.ReadDouble
                .n = BinaryStream.ReadDouble
                .a = BinaryStream.ReadDouble
                .GammaMN = BinaryStream.ReadDouble
                .rho = BinaryStream.ReadDouble
                .MVRd = BinaryStream.ReadDouble
                .GammaMV = BinaryStream.ReadDouble
                .MNVRd = BinaryStream.ReadDouble
                .GammaMNV = BinaryStream.ReadDouble
                .VbwRd = BinaryStream.ReadDouble
                .lambdaw = BinaryStream.ReadDouble
                .khiw = BinaryStream.ReadDouble
                .eta1 = BinaryStream.ReadDouble
                .MfRd = BinaryStream.ReadDouble
                .eta3 = BinaryStream.ReadDouble
                .MplbwRd = BinaryStream.ReadDouble
                .nbw = BinaryStream.ReadDouble
                .abw = BinaryStream.ReadDouble
                .GammaVb = BinaryStream.ReadDouble
                .GammaMNVb = BinaryStream.ReadDouble
            End With
        Catch ex As Exception
            lOK = False
        End Try
    End Sub

End Class
