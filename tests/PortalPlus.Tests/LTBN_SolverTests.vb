Public Class LTBN_SolverTests

    ' IPE 300 de 6 m à fourches (daN, cm), ne éléments. M : moment uniforme ; q : charge répartie (daN/cm, + vers le haut)
    ' à la hauteur zq au-dessus du centre de cisaillement ; zrc <> 0 : maintien latéral à chaque noeud à cette hauteur.
    Private Shared Function Modele(M As Single, FN As Single, q As Single, zq As Single, zrc As Single, Optional ne As Short = 50) As Cls_LTBeamN
        Dim LTB As New Cls_LTBeamN
        With LTB
            .BARRES.NBELEM = ne
            ReDim .BARRES.LONGPROJ(ne), .BARRES.RYZ(ne), .BARRES.IT(ne), .BARRES.IZ(ne), .BARRES.IW(ne), .BARRES.BETAZ(ne), .BARRES.ZCG(ne)
            ReDim .SOLLICITATIONS.MY1(ne), .SOLLICITATIONS.MY2(ne), .SOLLICITATIONS.FN(ne)
            ReDim .NOEUDS.ZN(ne + 1), .NOEUDS.ZRC(ne + 1), .NOEUDS.RV(ne + 1), .NOEUDS.RVP(ne + 1), .NOEUDS.RT(ne + 1), .NOEUDS.RTP(ne + 1)
            For i = 1 To ne
                .BARRES.LONGPROJ(i) = 600.0F / ne : .BARRES.RYZ(i) = 12.9F : .BARRES.IT(i) = 20.12F : .BARRES.IZ(i) = 603.8F : .BARRES.IW(i) = 125900.0F
                .SOLLICITATIONS.MY1(i) = M - q * (i - 1) * .BARRES.LONGPROJ(i) * (600 - (i - 1) * .BARRES.LONGPROJ(i)) / 2
                .SOLLICITATIONS.MY2(i) = M - q * i * .BARRES.LONGPROJ(i) * (600 - i * .BARRES.LONGPROJ(i)) / 2
                .SOLLICITATIONS.FN(i) = FN
            Next
            For i = 1 To ne + 1
                If zrc <> 0 Then .NOEUDS.RV(i) = -1 : .NOEUDS.ZRC(i) = zrc
            Next
            .NOEUDS.RV(1) = -1 : .NOEUDS.RT(1) = -1 : .NOEUDS.RV(ne + 1) = -1 : .NOEUDS.RT(ne + 1) = -1
            With .CHARGESEXCENTREES
                ReDim .XLFZ(0), .FZ(0), .ZFZC(0), .XLQZ1(1), .QZ1(1), .XLQZ2(1), .QZ2(1), .ZQZC(1)
                If zq <> 0 Then .NQZ = 1 : .XLQZ2(1) = 600 : .QZ1(1) = q : .QZ2(1) = q : .ZQZC(1) = zq
            End With
            .RESOLUTION.NBVALP = 1 : .RESOLUTION.TOLERANCE = 0.0001 : .RESOLUTION.NOVECTP = True : .RESOLUTION.MATRIXINDEX = 1
            Dim LTBNSolver As New CTICM.LTBN_Solver()
            .CodErr = LTBNSolver.Exec(.MAT, .BARRES, .NOEUDS, .SOLLICITATIONS, .CHARGESEXCENTREES, .RESOLUTION, .RESULTATS)
            .TextErr = .RESULTATS.TEXTERROR
        End With
        Return LTB
    End Function

    <Theory>
    <InlineData(100000.0F, 0.0F, 0.0F, 0.0F, 0.0F, 9.0382)>      ' moment uniforme : Mcr de la formule fermée
    <InlineData(100000.0F, 0.0F, 0.0F, 0.0F, -14.3F, 10.702)>    ' maintiens sur la semelle tendue (axe de rotation imposé)
    <InlineData(0.0F, 0.0F, -1.0F, 0.0F, 0.0F, 22.71)>           ' charge répartie au centre de cisaillement (C1 = 1.131)
    <InlineData(0.0F, 0.0F, -1.0F, 15.0F, 0.0F, 17.5)>           ' la même sur la semelle supérieure
    <InlineData(0.0F, -1000.0F, 0.0F, 0.0F, 0.0F, 34.762)>       ' compression seule : pi².E.Iz/L²/1000
    Public Sub FacteurCritique(M As Single, FN As Single, q As Single, zq As Single, zrc As Single, attendu As Double)
        Dim LTB = Modele(M, FN, q, zq, zrc)
        Assert.Equal(0, LTB.CodErr)
        Assert.Equal("", LTB.TextErr)
        Assert.InRange(LTB.ALPHACROP, attendu * 0.999, attendu * 1.001)
        Assert.Equal(Math.Max(Math.Abs(M), -q * 45000), LTB.RESULTATS.MOMMAXDANCM, 3)
    End Sub

    <Fact>
    Public Sub SansElement_CodeErreurEtFacteurNul()
        Dim LTB = Modele(100000.0F, 0.0F, 0.0F, 0.0F, 0.0F, 0)
        Assert.NotEqual(0, LTB.CodErr)
        Assert.Contains(" ", LTB.TextErr)
        Assert.Equal(0.0, LTB.ALPHACROP)
    End Sub

End Class
