Imports A = DllNET_Analys2D.Analys2D

Public Class Analys2DTests
    ' The model and results are passed to Exec as Cls_Portique.Analyse2D passes them: SI units, IPE 300 strong axis.
    Private MAT As A.MATERIAU, NOEUDS As A.STR_NOEUDS, BARRES As A.STR_BARRES, CH_NOEUDS As A.CHRG_NOEUDS, CH_BARRES As A.CHRG_BARRES
    Private OUT_NOEUDS As A.RES_NOEUDS, OUT_BARRES As A.RES_BARRES, TYPE_ANALYSE As A.TYPE_ANALYSE, TextErr As String
    Private Const E As Double = 210000000000.0, Aire As Double = 0.005381, Iyy As Double = 0.00008356

    ' Nodes (x, y) and bars (start node, end node): free nodes, rigid bar ends, no load, 2 result intervals, 1st order.
    Private Sub Modele(XY As Double(,), Jx As Integer(,), nCas As Integer)
        Dim nn As Integer = XY.GetLength(0), nb As Integer = Jx.GetLength(0), i, c As Integer
        MAT.E = E
        NOEUDS.NNT = nn : ReDim NOEUDS.X(nn), NOEUDS.Y(nn), NOEUDS.RESN(3, nn)
        For i = 1 To nn : NOEUDS.X(i) = XY(i - 1, 0) : NOEUDS.Y(i) = XY(i - 1, 1) : Next
        BARRES.NBT = nb : ReDim BARRES.JEXB(2, nb), BARRES.SECT(nb), BARRES.XIN(nb), BARRES.RESB(2, nb), BARRES.OM0(nb), BARRES.NBTRONC(nb)
        For i = 1 To nb
            BARRES.JEXB(1, i) = Jx(i - 1, 0) : BARRES.JEXB(2, i) = Jx(i - 1, 1) : BARRES.SECT(i) = Aire : BARRES.XIN(i) = Iyy
            BARRES.RESB(1, i) = -1 : BARRES.RESB(2, i) = -1
        Next
        ReDim CH_NOEUDS.FN(nCas, 3, nn)
        With CH_BARRES
            ReDim .NBTR(nCas, nb), .TEMPB(nCas, nb), .NCC(nCas, nb), .XFC(nCas, 0, nb), .FCX(nCas, 0, nb), .FCY(nCas, 0, nb), .FCZ(nCas, 0, nb)
            ReDim .NCR(nCas, nb), .XFR1(nCas, 1, nb), .XFR2(nCas, 1, nb), .FRX1(nCas, 1, nb), .FRX2(nCas, 1, nb), .FRY1(nCas, 1, nb), .FRY2(nCas, 1, nb)
        End With
        TYPE_ANALYSE.NCAS = nCas
        ReDim TYPE_ANALYSE.SECONDORDRE(nCas), TYPE_ANALYSE.NBITERSOMAX(nCas), TYPE_ANALYSE.TOLERSO(nCas), TYPE_ANALYSE.GETALPHACR(nCas), TYPE_ANALYSE.ALPHACR(nCas)
        For c = 1 To nCas
            TYPE_ANALYSE.NBITERSOMAX(c) = 100 : TYPE_ANALYSE.TOLERSO(c) = 0.000001
            For i = 1 To nb : CH_BARRES.NBTR(c, i) = 2 : Next
        Next
    End Sub

    Private Sub Bloquer(Noeud As Integer, ParamArray Ddl As Integer())
        For Each k As Integer In Ddl : NOEUDS.RESN(k, Noeud) = -1 : Next
    End Sub

    ' Uniform load q (N/m, local y) over the whole bar.
    Private Sub Repartie(Cas As Integer, Barre As Integer, q As Double)
        With CH_BARRES
            .NCR(Cas, Barre) = 1 : .XFR1(Cas, 1, Barre) = 0 : .XFR2(Cas, 1, Barre) = 1 : .FRY1(Cas, 1, Barre) = q : .FRY2(Cas, 1, Barre) = q
        End With
    End Sub

    Private Function Exec() As Integer
        Dim TxtTag As Object = Nothing
        Return New A().Exec(MAT, NOEUDS, BARRES, CH_NOEUDS, CH_BARRES, OUT_NOEUDS, OUT_BARRES, TYPE_ANALYSE, TxtTag, TextErr)
    End Function

    Private Shared Sub Proche(Attendu As Double, Valeur As Double)
        Dim Ecart As Double = Math.Max(0.0001 * Math.Abs(Attendu), 0.00000001)
        Assert.InRange(Valeur, Attendu - Ecart, Attendu + Ecart)
    End Sub

    ' L = 6 m, q = -10 kN/m, pinned / roller. Bar 1 is the beam in one bar; bars 2-3 the same beam split at midspan.
    <Fact>
    Public Sub SimplySupportedBeamUnderUniformLoad()
        Modele({{0, 0}, {6, 0}, {0, 10}, {3, 10}, {6, 10}}, {{1, 2}, {3, 4}, {4, 5}}, 1)
        Bloquer(1, 1, 2) : Bloquer(2, 2) : Bloquer(3, 1, 2) : Bloquer(5, 2)
        Repartie(1, 1, -10000) : Repartie(1, 2, -10000) : Repartie(1, 3, -10000)
        Assert.Equal(0, Exec())
        Assert.Equal("", TextErr)
        Assert.True(TYPE_ANALYSE.CONVERGEANA(1))
        Assert.Equal(3, OUT_BARRES.NSINT(1, 1))
        Assert.Equal({0.0, 0.5, 1.0}, {OUT_BARRES.XF(1, 1, 1), OUT_BARRES.XF(1, 2, 1), OUT_BARRES.XF(1, 3, 1)})
        Proche(0, OUT_BARRES.SOLLIC(1, 1, 2, 1)) : Proche(0, OUT_BARRES.SOLLIC(1, 2, 2, 1)) : Proche(45000, OUT_BARRES.SOLLIC(1, 3, 2, 1))
        Proche(-30000, OUT_BARRES.SOLLIC(1, 2, 1, 1)) : Proche(30000, OUT_BARRES.SOLLIC(1, 2, 3, 1))
        Proche(30000, OUT_NOEUDS.REACT(1, 2, 1)) : Proche(30000, OUT_NOEUDS.REACT(1, 2, 2)) : Proche(0, OUT_NOEUDS.REACT(1, 1, 1))
        Proche(-0.0096167, OUT_NOEUDS.DEPT(1, 2, 4)) : Proche(45000, OUT_BARRES.SOLLIC(1, 3, 3, 2))
    End Sub

    ' Fixed-base column H = 5 m in 10 bars, P = 100 kN down and 1 kN across at the top. Case 1: 1st order and alpha_cr;
    ' case 2: 2nd order.
    <Fact>
    Public Sub CantileverColumnCriticalFactorAndSecondOrder()
        Dim XY(10, 1) As Double, Jx(9, 1) As Integer, i As Integer
        For i = 0 To 10 : XY(i, 1) = 0.5 * i : Next
        For i = 0 To 9 : Jx(i, 0) = i + 1 : Jx(i, 1) = i + 2 : Next
        Modele(XY, Jx, 2)
        Bloquer(1, 1, 2, 3)
        For i = 1 To 2 : CH_NOEUDS.FN(i, 2, 11) = -100000.0 : CH_NOEUDS.FN(i, 1, 11) = 1000 : Next
        TYPE_ANALYSE.GETALPHACR(1) = True : TYPE_ANALYSE.SECONDORDRE(2) = True
        Assert.Equal(0, Exec())
        Proche(17.319, TYPE_ANALYSE.ALPHACR(1))
        Assert.True(TYPE_ANALYSE.CONVERGEACR(1))
        Assert.Equal(0.0, TYPE_ANALYSE.ALPHACR(2))
        Proche(0.0023745, OUT_NOEUDS.DEPT(1, 1, 11)) : Proche(5000, OUT_NOEUDS.REACT(1, 3, 1))
        Assert.True(TYPE_ANALYSE.CONVERGEANA(2))
        Proche(0.0025181, OUT_NOEUDS.DEPT(2, 1, 11)) : Proche(5251.8, OUT_NOEUDS.REACT(2, 3, 1))
        Proche(-5251.8, OUT_BARRES.SOLLIC(2, 3, 1, 1)) : Proche(-100000.0, OUT_BARRES.SOLLIC(2, 1, 1, 1))
    End Sub

    ' Two fixed columns (h = 5 m) joined by a 10 m beam hinged at both ends (RESB = 0), q = -10 kN/m on the beam and
    ' H = 20 kN at the left eave: the beam is a pinned link, the columns are cantilevers sharing H through it.
    <Fact>
    Public Sub HingedBeamCarriesNoEndMoment()
        Modele({{0, 0}, {0, 5}, {10, 5}, {10, 0}}, {{1, 2}, {2, 3}, {4, 3}}, 1)
        Bloquer(1, 1, 2, 3) : Bloquer(4, 1, 2, 3)
        BARRES.RESB(1, 2) = 0 : BARRES.RESB(2, 2) = 0
        Repartie(1, 2, -10000) : CH_NOEUDS.FN(1, 1, 2) = 20000
        Assert.Equal(0, Exec())
        Proche(0, OUT_BARRES.SOLLIC(1, 3, 1, 2)) : Proche(0, OUT_BARRES.SOLLIC(1, 3, 3, 2)) : Proche(125000, OUT_BARRES.SOLLIC(1, 3, 2, 2))
        Proche(0, OUT_BARRES.SOLLIC(1, 3, 3, 1)) : Proche(0, OUT_BARRES.SOLLIC(1, 3, 3, 3))
        Dim kc As Double = 3 * E * Iyy / 5 ^ 3, kb As Double = E * Aire / 10
        Proche(20000 * 5 * (kc + kb) / (kc + 2 * kb), OUT_NOEUDS.REACT(1, 3, 1)) : Proche(20000 * 5 * kb / (kc + 2 * kb), OUT_NOEUDS.REACT(1, 3, 4))
        Proche(-50000, OUT_BARRES.SOLLIC(1, 1, 1, 1)) : Proche(-50000, OUT_BARRES.SOLLIC(1, 1, 1, 3))
    End Sub

    <Fact>
    Public Sub ZeroLengthBarIsRejectedWithResultsAllocated()
        Modele({{1, 1}, {1, 1}}, {{1, 2}}, 1)
        Bloquer(1, 1, 2, 3)
        Assert.Equal(1011, Exec())
        Assert.Equal("ELEMENT 1 UNSTABLE", TextErr)
        Assert.Equal(2, OUT_NOEUDS.DEPT.GetUpperBound(2))
        Assert.Equal(1, OUT_BARRES.NSINT.GetUpperBound(1))
        Assert.Equal(1, TYPE_ANALYSE.CONVERGEANA.GetUpperBound(0))
        Assert.Equal(1, TYPE_ANALYSE.CONVERGEACR.GetUpperBound(0))
    End Sub
End Class
