' Computes the lateral-torsional buckling reduction of a member and its design moment MbRd =
' khiLTmod * MRk / GammaM1, keeping each intermediate value in a public field. Calculer picks a
' buckling curve from the section shape and an optional haunch, passes it to ImperfectionFactor
' and sets the plateau slenderness lambdarLT0. It then applies either the general formula or the
' one using lambdarLT0 and betaLT, where French annex settings alter alphaLT, betaLT and
' lambdarLT0. An optional f factor built from C1 then raises the reduction.
Imports System.Math

''' <summary>
''' Classe relative aux calculs de d?versement
''' </summary>
''' <remarks></remarks>
Public Class Cls_Deversement

    Public khiLT As Double = 1.0
    Public lambdarLT As Double
    Public PhiLT As Double
    Public khiLTmod As Double
    Public kc As Double
    Public fLT As Double
    Public MbRd As Double
    Public Mcr As Double
    Public C1 As Double
    Public C2 As Double

    Public alphaLT As Double
    Public lambdarLT0 As Double
    Public betaLT As Double
    Public BucklingCurveLT As Enu_BucklingCurves

    ''' <summary>
    ''' Calculer never sets this; it is only copied, saved and loaded, starting at -1.
    ''' </summary>
    Public GammaLT As Double = -1.0

    Public Sub New()

    End Sub

    Public Sub New(ByVal MyDeversement As Cls_Deversement)
        With MyDeversement
            khiLT = .khiLT
            lambdarLT = .lambdarLT
            PhiLT = .PhiLT
            khiLTmod = .khiLTmod
            GammaLT = .GammaLT
            kc = .kc
            fLT = .fLT
            MbRd = .MbRd
            Mcr = .Mcr
            C1 = .C1
            C2 = .C2

            alphaLT = .alphaLT
            lambdarLT0 = .lambdarLT0
            betaLT = .betaLT
            BucklingCurveLT = .BucklingCurveLT
        End With
    End Sub

    ''' <summary>
    ''' With MyJarret.lJarret set, the curve uses the haunch depth Dh; under the French annex the
    ''' haunch also fixes lambdarLT0 at 0.2 and, when Tf/Tw is at most 3, alphaLT at 0.76. Calculer
    ''' never assigns C1, so when the f factor is used it must already hold a positive value.
    ''' </summary>
    Public Sub Calculer(ByVal MySection As cls_Section,
                        ByVal MyJarret As struc_Jarret,
                        ByVal MylambdarLT As Double,
                        ByVal MyParameters As struc_Parameters,
                        ByVal MRk As Double,
                        ByVal lMethodeGenerale As Boolean)

        With Me

            'Facteur d'imperfection et courbe de flambement correspondante
            .BucklingCurveLT = BucklingCurves_LT(MyParameters.LTBuckling, MySection, MyJarret)
            ' Set before the slenderness test because the Clause6322 branch uses it directly,
            ' while the other branch may overwrite it with AlphaLT6323.
            .alphaLT = ImperfectionFactor(.BucklingCurveLT)
            .lambdarLT = MylambdarLT

            'Calcul de lambdarLT0
            .lambdarLT0 = .CalculerLambdaLT0(MyParameters, MySection, MyJarret.lJarret)

            'Verification de la stabilit? vis-?-vis du d?versement
            If IsGreater(.lambdarLT, .lambdarLT0) Then

                If MyParameters.LTBuckling = enu_LTBuckling.Clause6322 Then

                    ' General case: with alphaLT = 0.34 and lambdarLT = 1.0, PhiLT = 0.5 * (1 +
                    ' 0.34 * 0.8 + 1) = 1.136 and khiLT = 1 / (1.136 + Sqrt(1.136^2 - 1)) ≈ 0.597.
                    .PhiLT = 0.5 * (1.0 + .alphaLT * (.lambdarLT - 0.2) + .lambdarLT ^ 2)
                    .khiLT = Min(1.0 / (.PhiLT + Sqrt(.PhiLT ^ 2 - .lambdarLT ^ 2)), 1.0)

                Else

                    ' Under the French annex, sections with Tf/Tw up to 3 replace the curve-based
                    ' alphaLT with the slenderness-dependent value from AlphaLT6323.
                    If MyParameters.Standard = enu_Reglements.EurocodeANFrance AndAlso _
                            IsSmallerOrEqual(MySection.Tf / MySection.Tw, 3.0) _
                        Then
                        'NAD FRANCE 2007 -> 6.3.2.3(1)/NA
                        alphaLT = AlphaLT6323(.lambdarLT, MySection, MyJarret.lJarret)
                    End If

                    'NAD FRANCE 2007 -> 6.3.2.2(2)
                    betaLT = BetaLT6322(MySection, MyParameters.Standard)

                    ' Here lambdarLT0 and betaLT enter: with alphaLT = 0.49, lambdarLT0 = 0.4,
                    ' betaLT = 0.75 and lambdarLT = 1.0, PhiLT = 1.022 and khiLT ≈ 0.639, then
                    ' capped by 1 and by 1 / lambdarLT^2 = 1.
                    .PhiLT = 0.5 * (1.0 + alphaLT * (.lambdarLT - lambdarLT0) + betaLT * .lambdarLT ^ 2)
                    .khiLT = Min(Min(1.0 / (.PhiLT + Sqrt(.PhiLT ^ 2 - betaLT * .lambdarLT ^ 2)), 1.0), 1.0 / .lambdarLT ^ 2)
                End If

                ' The f factor applies only when enabled and outside the general method. With C1 =
                ' 1.77, kc ≈ 0.752; at lambdarLT = 1.0, fLT = 1 - 0.5 * 0.248 * 0.92 ≈ 0.886, so
                ' khiLT = 0.639 becomes khiLTmod ≈ 0.722.
                If MyParameters.lFactorF AndAlso Not lMethodeGenerale Then

                    .kc = 1.0 / Sqrt(.C1)

                    .fLT = Min(1.0 - 0.5 * (1.0 - .kc) * (1.0 - 2.0 * (.lambdarLT - 0.8) ^ 2), 1.0)
                    .khiLTmod = Min(.khiLT / .fLT, 1.0)

                    If MyParameters.Standard = enu_Reglements.EurocodeANFrance Then
                        ' The French annex reapplies the 1 / lambdarLT^2 cap after dividing by
                        ' fLT, since the division can lift khiLTmod above it.
                        .khiLTmod = Min(.khiLTmod, 1.0 / .lambdarLT ^ 2)
                    End If

                Else
                    .khiLTmod = .khiLT
                End If

            Else
                .khiLT = 1.0
                .khiLTmod = 1.0
            End If

            .MbRd = .khiLTmod * MRk / MyParameters.GammaM1

        End With
    End Sub

    ''' <summary>
    ''' Overload for a member without a haunch. Like the overload above, when lambdarLT does not
    ''' exceed lambdarLT0 it sets khiLT and khiLTmod to 1, so MbRd equals MRk / GammaM1.
    ''' </summary>
    Public Sub Calculer(ByVal MySection As cls_Section,
                        ByVal MylambdarLT As Double,
                        ByVal MyParameters As struc_Parameters,
                        ByVal MRk As Double,
                        ByVal lMethodeGenerale As Boolean)

        ' No haunch is passed, so lambdarLT0 and alphaLT are computed with lJarret = False and the
        ' curve uses H/Bf only; the remaining steps match the haunch overload.
        With Me

            'Facteur d'imperfection et courbe de flambement correspondante
            .BucklingCurveLT = BucklingCurves_LT(MyParameters.LTBuckling, MySection)
            .alphaLT = ImperfectionFactor(.BucklingCurveLT)
            .lambdarLT = MylambdarLT

            'Calcul de lambdarLT0
            .lambdarLT0 = .CalculerLambdaLT0(MyParameters, MySection, False)

            'Verification de la stabilit? vis-?-vis du d?versement
            If Mod_Outils.IsGreater(.lambdarLT, .lambdarLT0) Then

                If MyParameters.LTBuckling = enu_LTBuckling.Clause6322 Then

                    .PhiLT = 0.5 * (1.0 + .alphaLT * (.lambdarLT - 0.2) + .lambdarLT ^ 2)
                    .khiLT = Min(1.0 / (.PhiLT + Sqrt(.PhiLT ^ 2 - .lambdarLT ^ 2)), 1.0)

                Else

                    If MyParameters.Standard = enu_Reglements.EurocodeANFrance AndAlso _
                            IsSmallerOrEqual(MySection.Tf / MySection.Tw, 3.0) _
                        Then
                        'NAD FRANCE 2007 -> 6.3.2.3(1)/NA
                        alphaLT = AlphaLT6323(.lambdarLT, MySection, False)
                    End If

                    'NAD FRANCE 2007 -> 6.3.2.2(2)
                    betaLT = BetaLT6322(MySection, MyParameters.Standard)

                    .PhiLT = 0.5 * (1.0 + alphaLT * (.lambdarLT - lambdarLT0) + betaLT * .lambdarLT ^ 2)
                    .khiLT = Min(Min(1.0 / (.PhiLT + Sqrt(.PhiLT ^ 2 - betaLT * .lambdarLT ^ 2)), 1.0), 1.0 / .lambdarLT ^ 2)

                End If

                ' C1 is read, not computed, so it must be set to a positive value before calling.
                If MyParameters.lFactorF AndAlso Not lMethodeGenerale Then
                    .kc = 1.0 / Sqrt(.C1)
                    .fLT = Min(1.0 - 0.5 * (1.0 - .kc) * (1.0 - 2.0 * (.lambdarLT - 0.8) ^ 2), 1.0)
                    .khiLTmod = Min(.khiLT / .fLT, 1.0)

                    If MyParameters.Standard = enu_Reglements.EurocodeANFrance Then
                        .khiLTmod = Min(.khiLTmod, 1.0 / .lambdarLT ^ 2)
                    End If

                Else
                    .khiLTmod = .khiLT
                End If

            Else
                .khiLT = 1.0
                .khiLTmod = 1.0
            End If

            .MbRd = .khiLTmod * MRk / MyParameters.GammaM1

        End With

    End Sub

    ''' <summary>
    ''' Returns 0.4 for any standard other than the French annex. Under it, a haunch or Clause6322
    ''' gives 0.2; otherwise Bf/H sets the value, e.g. Bf/H = 0.5 gives 0.2 + 0.05 = 0.25 for a
    ''' rolled section and 0.15 for any other profile.
    ''' </summary>
    Private Function CalculerLambdaLT0(ByVal MyParameters As struc_Parameters, ByVal MySection As cls_Section, ByVal lJarret As Boolean) As Double

        Dim lambdarLT0 As Double = 0.4

        If MyParameters.Standard = enu_Reglements.EurocodeANFrance Then
            If lJarret Then
                lambdarLT0 = 0.2
            Else
                If MyParameters.LTBuckling = enu_LTBuckling.Clause6322 Then
                    lambdarLT0 = 0.2
                Else
                    If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                        lambdarLT0 = 0.2 + 0.1 * MySection.Bf / MySection.H 'NAD FRANCE 2007 -> 6.3.2.3(1)/NA
                    Else
                        lambdarLT0 = 0.3 * MySection.Bf / MySection.H  'NAD FRANCE 2007 -> 6.3.2.3(3)
                    End If
                End If
            End If
        End If

        Return lambdarLT0
    End Function

    ''' <summary>
    ''' Returns 1.0 only under the French annex with Tf/Tw up to 3, e.g. Tf = 15 and Tw = 10 give
    ''' 1.5 and so 1.0; every other case gives 0.75.
    ''' </summary>
    Private Function BetaLT6322(ByVal MySection As cls_Section, ByVal Norme As enu_Reglements) As Double
        If Norme = enu_Reglements.EurocodeANFrance AndAlso
            MySection.Tf / MySection.Tw <= 3.0 Then
            Return 1.0  'cf 6.3.2.2(1) => tableau NA.2 de franchement 1 ? 1.0
        Else
            Return 0.75  'cf 6.3.2.2(2)
        End If
    End Function

    ''' <summary>
    ''' A haunch fixes the factor at 0.76; otherwise it falls with slenderness and never drops below
    ''' 0. For Bf/H = 0.5 and lambdaLT = 1.2, a rolled section gives 0.4 - 0.2 * 0.5 * 1.44 = 0.256,
    ''' and another profile gives 0.5 - 0.18 = 0.32.
    ''' </summary>
    Private Function AlphaLT6323(ByVal lambdaLT As Double, ByVal MySection As cls_Section, ByVal lJarret As Boolean) As Double
        'NAD FRANCE 2007 -> 6.3.2.3(1)/NA
        If lJarret Then
            Return 0.76
        Else
            If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                Return Math.Max(0.4 - 0.2 * MySection.Bf / MySection.H * lambdaLT ^ 2, 0.0)
            Else
                Return Math.Max(0.5 - 0.25 * MySection.Bf / MySection.H * lambdaLT ^ 2, 0.0)
            End If
        End If
    End Function


    ''' <summary>
    ''' Writes fifteen values with the enum last as an Int32; OpenResults must read them in this
    ''' exact order, and lOK is only ever cleared here.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As IO.BinaryWriter, ByRef lOK As Boolean)

        Try
            With Me

                BinaryStream.Write(.khiLT)
                BinaryStream.Write(.lambdarLT)
                BinaryStream.Write(.PhiLT)
                BinaryStream.Write(.khiLTmod)
                BinaryStream.Write(.GammaLT)
                BinaryStream.Write(.kc)
                BinaryStream.Write(.fLT)
                BinaryStream.Write(.MbRd)
                BinaryStream.Write(.Mcr)

                BinaryStream.Write(.C1)
                BinaryStream.Write(.C2)
                BinaryStream.Write(.alphaLT)
                BinaryStream.Write(.lambdarLT0)
                BinaryStream.Write(.betaLT)
                BinaryStream.Write(CInt(.BucklingCurveLT))

            End With

        Catch ex As Exception
            lOK = False
        End Try


    End Sub

    Public Sub OpenResults(ByRef BinaryStream As IO.BinaryReader, ByRef lOK As Boolean)

        lOK = True

        Try

            ' Reads in the order SaveResults writes; if the stream ends early, the exception sets
            ' lOK to False, leaving fields already read updated and the rest unchanged.
            khiLT = BinaryStream.ReadDouble
            lambdarLT = BinaryStream.ReadDouble
            PhiLT = BinaryStream.ReadDouble
            khiLTmod = BinaryStream.ReadDouble
            GammaLT = BinaryStream.ReadDouble
            kc = BinaryStream.ReadDouble
            fLT = BinaryStream.ReadDouble
            MbRd = BinaryStream.ReadDouble
            Mcr = BinaryStream.ReadDouble

            C1 = BinaryStream.ReadDouble
            C2 = BinaryStream.ReadDouble
            alphaLT = BinaryStream.ReadDouble
            lambdarLT0 = BinaryStream.ReadDouble
            betaLT = BinaryStream.ReadDouble
            BucklingCurveLT = CType(BinaryStream.ReadInt32, Enu_BucklingCurves)

        Catch ex As Exception
            lOK = False
        End Try

    End Sub


    ''' <summary>
    ''' Rolled sections with a depth-to-width ratio up to 2 get curve a under Clause6322 and b
    ''' otherwise, and deeper ones get b or c; other profiles get c or d by the same ratio whatever
    ''' the clause. The ratio is H/Bf without a haunch and Dh/Bf with one, e.g. Dh = 600 and Bf =
    ''' 200 give 3, so a rolled haunched member under Clause6322 uses curve b.
    ''' </summary>
    Public Function BucklingCurves_LT(ByVal Clause As enu_LTBuckling, ByVal MySection As cls_Section, ByVal MyJarret As struc_Jarret) As Enu_BucklingCurves

        Dim Courbe As Enu_BucklingCurves

        If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then
            If (Not MyJarret.lJarret AndAlso Mod_Outils.IsSmallerOrEqual(MySection.H / MySection.Bf, 2.0)) OrElse
                MyJarret.lJarret AndAlso Mod_Outils.IsSmallerOrEqual(MyJarret.Dh / MySection.Bf, 2.0) Then

                If Clause = enu_LTBuckling.Clause6322 Then
                    Courbe = Enu_BucklingCurves.a
                Else
                    Courbe = Enu_BucklingCurves.b

                End If
            Else
                If Clause = enu_LTBuckling.Clause6322 Then
                    Courbe = Enu_BucklingCurves.b
                Else
                    Courbe = Enu_BucklingCurves.c
                End If
            End If
        Else
            If (Not MyJarret.lJarret AndAlso Mod_Outils.IsSmallerOrEqual(MySection.H / MySection.Bf, 2.0)) OrElse
                MyJarret.lJarret AndAlso Mod_Outils.IsSmallerOrEqual(MyJarret.Dh / MySection.Bf, 2.0) Then

                Courbe = Enu_BucklingCurves.c
            Else
                Courbe = Enu_BucklingCurves.d
            End If
        End If

        Return Courbe
    End Function

    ''' <summary>
    ''' Makes the same choice as the haunch overload, with the ratio always H/Bf.
    ''' </summary>
    Private Function BucklingCurves_LT(ByVal Clause As enu_LTBuckling, ByVal MySection As cls_Section) As Enu_BucklingCurves

        Dim Courbe As Enu_BucklingCurves

        If MySection.TypeOfProfile = enu_TypeOfProfile.Rolled Then
            If Mod_Outils.IsSmallerOrEqual(MySection.H / MySection.Bf, 2.0) Then
                If Clause = enu_LTBuckling.Clause6322 Then
                    Courbe = Enu_BucklingCurves.a
                Else
                    Courbe = Enu_BucklingCurves.b
                End If
            Else
                If Clause = enu_LTBuckling.Clause6322 Then
                    Courbe = Enu_BucklingCurves.b
                Else
                    Courbe = Enu_BucklingCurves.c
                End If
            End If
        Else
            If Mod_Outils.IsSmallerOrEqual(MySection.H / MySection.Bf, 2.0) Then
                Courbe = Enu_BucklingCurves.c
            Else
                Courbe = Enu_BucklingCurves.d
            End If
        End If

        Return Courbe

    End Function

End Class
