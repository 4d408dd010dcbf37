' Computes the interaction factors kyy and kzy for a member under axial force and bending, by one
' of two routes. CalculerAnnexeA first derives buckling ratios, modulus ratios, slenderness terms
' and Cm factors. CalculerAnnexeB takes its Cm factors from CalculerCm. CalculerCmy0 yields the
' Cmy0 value a caller passes into CalculerAnnexeA. Results live in public fields, so an instance
' holds the outcome of its last calculation. SaveResults and OpenResults stream 24 of those fields
' as doubles in one fixed order.
Option Strict Off
Option Explicit On

Public Class Cls_InteractionMN
    Public muiy, wy As Double
    Public npl As Double
    Public aLT As Double
    Public Cmy, Cmy0, epsilony, CmyLT, CmyLT0 As Double
    Public lambdar0, lambdarmax, lambdar0lim As Double
    Public muiz, wz As Double
    Public NcrTF As Double
    Public CmLT As Double
    Public NcrT As Double
    Public Ncry As Double
    Public khiy, Cyy, Czy As Double
    Public kyy, kzy As Double
    Public GammabMN1 As Double = -1
    Public GammabMN2 As Double = -1

    Public Sub New()

    End Sub
    Public Sub New(ByVal MyInteractionMN As Cls_InteractionMN)
        With MyInteractionMN
            muiy = .muiy
            wy = .wy
            npl = .npl
            aLT = .aLT
            Cmy = .Cmy
            Cmy0 = .Cmy0
            epsilony = .epsilony
            CmyLT = .CmyLT
            CmyLT0 = .CmyLT0
            lambdar0 = .lambdar0
            lambdarmax = .lambdarmax
            lambdar0lim = .lambdar0lim
            muiz = .muiz
            wz = .wz
            NcrTF = .NcrTF
            CmLT = .CmLT
            NcrT = .NcrT
            Ncry = .Ncry
            khiy = .khiy
            Cyy = .Cyy
            Czy = .Czy
            kyy = .kyy
            kzy = .kzy
            GammabMN1 = .GammabMN1
            GammabMN2 = .GammabMN2
        End With
    End Sub

    'Calcul des coefficients de l'interaction M-N
    '********************************************
    'Annexe A
    Public Sub CalculerAnnexeA(ByVal MySection As cls_Section, ByVal MyClassSection As Short, ByVal maxNEd As Double, ByVal maxMEd As Double, ByVal FlambementEnPlan As Cls_FlambementEnPlan, ByVal FlambementHorsPlan As Cls_FlambementHorsPlan, ByVal C1 As Double, ByVal Cmy0 As Double, ByVal Cmy0LT As Double, ByVal NcrT As Double, ByVal NRk As Double, ByVal MRk As Double, ByVal GammaM1 As Double)
        ' Unqualified Cmy0 and NcrT inside this block resolve to the parameters, not the
        ' same-named fields, whereas .NcrTF is read from the instance and must already hold a
        ' value before the call.
        With Me
            'Calcul des parametres
            .muiy = (1 - maxNEd / FlambementEnPlan.Ncry) / (1 - FlambementEnPlan.khiy * maxNEd / FlambementEnPlan.Ncry)
            .muiz = (1 - maxNEd / FlambementHorsPlan.Ncrz) / (1 - FlambementHorsPlan.khiz * maxNEd / FlambementHorsPlan.Ncrz)
            .wy = Math.Min(MySection.Wply() / MySection.Wely(), 1.5)
            .wz = Math.Min(MySection.Wplz() / MySection.Welz(), 1.5)
            .npl = maxNEd / (NRk / GammaM1)
            ' Clamping at 0 means a section with It above Iyy gets aLT 0, which removes the
            ' epsilony terms from Cmy and CmyLT below.
            .aLT = Math.Max(1 - MySection.It() / MySection.Iyy(), 0)
            ' The divisor under MRk is built from Izz, Iw, It and Lcrz and falls as Lcrz grows, so
            ' a longer Lcrz raises lambdar0.
            .lambdar0 = Math.Sqrt(MRk / (2.0726169242287651E+12 * MySection.Izz() / FlambementHorsPlan.Lcrz ^ 2 * Math.Sqrt(MySection.Iw() / MySection.Izz() + (FlambementHorsPlan.Lcrz ^ 2 * 80769230769.23076 * MySection.It() / (2.0726169242287651E+12 * MySection.Izz())))))
            .lambdarmax = Math.Max(FlambementHorsPlan.lambdazr, FlambementEnPlan.lambdayr)
            .lambdar0lim = 0.2 * Math.Sqrt(C1) * ((1 - maxNEd / FlambementHorsPlan.Ncrz) * (1 - maxNEd / .NcrTF)) ^ 0.25
            ' At or below the limit, Cmy is taken straight from the Cmy0 argument and CmLT is 1,
            ' while epsilony and CmyLT keep whatever values they held before.
            If IsSmallerOrEqual(.lambdar0, .lambdar0lim) Then
                .Cmy = Cmy0
                .CmLT = 1
            Else
                If MyClassSection <= 3 Then
                    ' Classes up to 3 use the elastic modulus and area; e.g. |maxMEd| 50, Wely
                    ' 0.0005, A 0.005, maxNEd 250 gives 100000*0.005/250 = 2.
                    .epsilony = Math.Abs(maxMEd) / MySection.Wely() * MySection.A() / maxNEd
                Else
                    .epsilony = Math.Abs(maxMEd) / MRk * NRk / maxNEd
                End If
                ' Example: epsilony 4 and aLT 0.5 give sqrt(4)*0.5 = 1, so Cmy = Cmy0 + (1 -
                ' Cmy0)/2, which is 0.8 for Cmy0 0.6.
                .Cmy = Cmy0 + (1 - Cmy0) * Math.Sqrt(.epsilony) * .aLT / (1 + Math.Sqrt(.epsilony) * .aLT)
                .CmyLT = Cmy0LT + (1 - Cmy0LT) * Math.Sqrt(.epsilony) * .aLT / (1 + Math.Sqrt(.epsilony) * .aLT)
                ' CmLT is floored at 1; e.g. CmyLT 0.9, aLT 0.5 and both axial ratios 0.1 give
                ' 0.405/0.9 = 0.45, so CmLT becomes 1.
                .CmLT = Math.Max(.CmyLT ^ 2 * .aLT / Math.Sqrt((1 - maxNEd / FlambementHorsPlan.Ncrz) * (1 - maxNEd / NcrT)), 1)
            End If
            .Cyy = Math.Max(1 + (.wy - 1) * ((2 - 1.6 * .Cmy ^ 2 * .lambdarmax / .wy - 1.6 * .Cmy ^ 2 * .lambdarmax ^ 2 / .wy) * .npl), MySection.Wely() / MySection.Wply())
            .Czy = Math.Max(1 + (.wy - 1) * ((2 - 14 * .Cmy ^ 2 * .lambdarmax ^ 2 / .wy ^ 5) * .npl), 0.6 * Math.Sqrt(.wy / .wz) * MySection.Wely() / MySection.Wply())
            ' Classes 1 and 2 divide by Cyy and Czy and scale kzy by 0.6*sqrt(wy/wz). Higher
            ' classes use the plain product, so a class 3 section takes the elastic epsilony
            ' branch above but this undivided branch.
            If MyClassSection <= 2 Then
                .kyy = .Cmy * .CmLT * .muiy / (1 - maxNEd / FlambementEnPlan.Ncry) / .Cyy
                .kzy = .Cmy * .CmLT * .muiz / (1 - maxNEd / FlambementEnPlan.Ncry) / .Czy * 0.6 * Math.Sqrt(.wy / .wz)
            Else
                .kyy = .Cmy * .CmLT * .muiy / (1 - maxNEd / FlambementEnPlan.Ncry)
                .kzy = .Cmy * .CmLT * .muiz / (1 - maxNEd / FlambementEnPlan.Ncry)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mh of 0 returns 1 before any division. The test for alphaM equal to (1 + psi)/2 comes first
    ''' and overrides the range branches; e.g. Mh 100, Ms 50, psi 0 gives 0.6. Ranges 0..1 and -1..0
    ''' then use their own formulas, floored at 0.4.
    ''' </summary>
    Private Function CalculerCm(ByVal Mh As Double, Ms As Double, psi As Double) As Double

        If IsEqual(Mh, 0) Then
            CalculerCm = 1
        Else
            Dim alphaM As Double = Ms / Mh
            If IsEqual(alphaM - (1 + psi) / 2, 0) Then
                CalculerCm = Math.Max(0.6 + 0.4 * psi, 0.4)
            ElseIf IsGreaterOrEqual(alphaM, 0) AndAlso IsSmallerOrEqual(alphaM, 1) Then
                CalculerCm = Math.Max(0.2 + 0.8 * alphaM, 0.4)
            ElseIf IsSmaller(alphaM, 0) AndAlso IsGreaterOrEqual(alphaM, -1) Then
                If psi >= 0 Then
                    CalculerCm = Math.Max(0.1 - 0.8 * alphaM, 0.4)
                Else
                    CalculerCm = Math.Max(0.1 * (1 - psi) - 0.8 * alphaM, 0.4)
                End If
            Else
                ' Reached only when |alphaM| exceeds 1, so Ms is non-zero and mu lies strictly
                ' between -1 and 1; e.g. Mh 50, Ms 100 gives 0.975.
                Dim mu As Double = Mh / Ms
                If IsGreaterOrEqual(mu, 0) Then
                    CalculerCm = 0.95 + 0.05 * mu
                Else
                    If IsGreaterOrEqual(psi, 0) Then
                        CalculerCm = 0.95 + 0.05 * mu
                    Else
                        CalculerCm = 0.95 + 0.05 * mu * (1 + 2 * psi)
                    End If
                End If
            End If
        End If
    End Function
    'Annexe B
    Public Sub CalculerAnnexeB(ByVal MyClassSection As Short, ByVal maxNEd As Double, ByVal maxMex As Double, ByVal Mmilieu As Double, ByVal psi As Double, ByVal FlambementEnPlan As Cls_FlambementEnPlan, ByVal FlambementHorsPlan As Cls_FlambementHorsPlan, ByVal NRk As Double, ByVal GammaM1 As Double)

        With Me

            .Cmy = CalculerCm(FlambementEnPlan.maxMex, FlambementEnPlan.Ms, FlambementEnPlan.psi)
            .CmLT = CalculerCm(maxMex, Mmilieu, psi)

            If MyClassSection <= 2 Then
                ' With n = maxNEd/(khiy*NRk/GammaM1), kyy grows with lambdayr but is capped at
                ' Cmy*(1 + 0.8n); e.g. lambdayr 0.5 and n 0.5 give 1.15*Cmy.
                .kyy = Math.Min(.Cmy * (1 + (FlambementEnPlan.lambdayr - 0.2) * maxNEd / (FlambementEnPlan.khiy * NRk / GammaM1)), .Cmy * (1 + 0.8 * maxNEd / (FlambementEnPlan.khiy * NRk / GammaM1)))
                ' The Max makes any lambdazr above 1 act as 1. Most CalculerCm branches floor CmLT
                ' at 0.4, which keeps the CmLT - 0.25 divisor at 0.15 or more in those cases.
                If IsGreaterOrEqual(FlambementHorsPlan.lambdazr, 0.4) Then
                    .kzy = Math.Max(1 - 0.1 * FlambementHorsPlan.lambdazr * maxNEd / ((.CmLT - 0.25) * FlambementHorsPlan.khiz * NRk / GammaM1), 1 - 0.1 * maxNEd / ((.CmLT - 0.25) * FlambementHorsPlan.khiz * NRk / GammaM1))
                Else
                    .kzy = Math.Min(0.6 + FlambementHorsPlan.lambdazr, 1 - 0.1 * FlambementHorsPlan.lambdazr * maxNEd / ((.CmLT - 0.25) * FlambementHorsPlan.khiz * NRk / GammaM1))
                End If
            Else
                .kyy = Math.Min(.Cmy * (1 + 0.6 * FlambementEnPlan.lambdayr * maxNEd / (FlambementEnPlan.khiy * NRk / GammaM1)), .Cmy * (1 + 0.6 * maxNEd / (FlambementEnPlan.khiy * NRk / GammaM1)))
                .kzy = Math.Max(1 - 0.05 * FlambementHorsPlan.lambdazr * maxNEd / ((.CmLT - 0.25) * FlambementHorsPlan.khiz * NRk / GammaM1), 1 - 0.05 * maxNEd / ((.CmLT - 0.25) * FlambementHorsPlan.khiz * NRk / GammaM1))
            End If
        End With
    End Sub
    Public Function CalculerCmy0(ByVal MySection As cls_Section, ByVal maxNEd As Double, ByVal maxMEd As Double, ByVal maxWlocal As Double, ByVal qeq As Double, ByVal psi As Double, ByVal L As Double, ByVal Ncry As Double) As Double

        ' The ratio is zero when qeq or L is zero. A maxMEd of 0 makes it non-finite. Example for
        ' this branch: psi 1 and maxNEd/Ncry 0.1 give 1 + 0.36*0.67*0.1, about 1.024.
        If IsEqual(qeq * L ^ 2 / 8 / maxMEd, 0) Then
            'Charge dans la section ==> Section avec maintien
            CalculerCmy0 = 0.79 + 0.21 * psi + 0.36 * (psi - 0.33) * maxNEd / Ncry
        Else
            ' If the constant times Iyy*|maxWlocal|/(L^2*|maxMEd|) equals 1.5 and maxNEd/Ncry is
            ' 0.2, the result is 1 + 0.5*0.2 = 1.1.
            CalculerCmy0 = 1 + (2.0726169242287651E+12 * MySection.Iyy() * Math.Abs(maxWlocal) / (L ^ 2 * Math.Abs(maxMEd)) - 1) * maxNEd / Ncry
        End If
    End Function
    ''' <summary>
    ''' Field order must match OpenResults exactly. aLT is not written, so a reloaded object keeps
    ''' its previous aLT. lOK is set False on a write error but is not set True here.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)
        Try
            With Me

                BinaryStream.Write(.muiy)
                BinaryStream.Write(.wy)
                BinaryStream.Write(.npl)
                BinaryStream.Write(.Cmy)
                BinaryStream.Write(.Cmy0)
                BinaryStream.Write(.epsilony)
                BinaryStream.Write(.CmyLT)
                BinaryStream.Write(.CmyLT0)

                BinaryStream.Write(.lambdar0)
                BinaryStream.Write(.lambdarmax)
                BinaryStream.Write(.lambdar0lim)

                BinaryStream.Write(.muiz)
                BinaryStream.Write(.wz)
                BinaryStream.Write(.NcrTF)
                BinaryStream.Write(.CmLT)
                BinaryStream.Write(.NcrT)
                BinaryStream.Write(.Ncry)

                BinaryStream.Write(.khiy)
                BinaryStream.Write(.Cyy)
                BinaryStream.Write(.Czy)
                BinaryStream.Write(.kyy)
                BinaryStream.Write(.kzy)

                BinaryStream.Write(.GammabMN1)
                BinaryStream.Write(.GammabMN2)

            End With

        Catch ex As Exception
            lOK = False
        End Try
    End Sub

    ''' <summary>
    ''' lOK starts True and turns False if a read fails or the stream ends early, leaving the fields
    ''' read so far already overwritten.
    ''' </summary>
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)
        lOK = True
        Try
            With Me

                .muiy = BinaryStream.ReadDouble()
                .wy = BinaryStream.ReadDouble()
                .npl = BinaryStream.ReadDouble()
                .Cmy = BinaryStream.ReadDouble()
                .Cmy0 = BinaryStream.ReadDouble()
                .epsilony = BinaryStream.ReadDouble()
                .CmyLT = BinaryStream.ReadDouble()
                .CmyLT0 = BinaryStream.ReadDouble()
                .lambdar0 = BinaryStream.ReadDouble()
                .lambdarmax = BinaryStream.ReadDouble()
                .lambdar0lim = BinaryStream.ReadDouble()
                .muiz = BinaryStream.ReadDouble()
                .wz = BinaryStream.ReadDouble()
                .NcrTF = BinaryStream.ReadDouble()
                .CmLT = BinaryStream.ReadDouble()
                .NcrT = BinaryStream.ReadDouble()
                .Ncry = BinaryStream.ReadDouble()
                .khiy = BinaryStream.ReadDouble()
                .Cyy = BinaryStream.ReadDouble()
                .Czy = BinaryStream.ReadDouble()
                .kyy = BinaryStream.ReadDouble()
                .kzy = BinaryStream.ReadDouble()
                .GammabMN1 = BinaryStream.ReadDouble()
                .GammabMN2 = BinaryStream.ReadDouble()
            End With
        Catch ex As Exception
            lOK = False
        End Try
    End Sub
End Class
