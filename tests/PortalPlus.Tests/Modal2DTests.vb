Imports DllNET_Modal2D

Public Class Modal2DTests
    Private MAT As Modal2D.MATERIAU, NOEUDS As Modal2D.STR_NOEUDS, BARRES As Modal2D.STR_BARRES
    Private MASSES As Modal2D.MAS_BARRES, RESOLUTION As Modal2D.MOD_RESOLUTION, RESULTATS As Modal2D.MOD_RESULTATS

    ' Straight member from (0,0) to (dX,dY) in nb IPE 300 bars (strong axis), one case, nbModes modes,
    ' with a point mass at the far end (kg) or a uniform mass on every bar (kg/m).
    Private Sub Modele(nb As Integer, dX As Double, dY As Double, MasseBout As Double, MasseLineique As Double, nbModes As Integer)
        MAT.E = 210000000000.0
        NOEUDS.NNT = nb + 1 : ReDim NOEUDS.X(nb + 1), NOEUDS.Y(nb + 1), NOEUDS.RESN(3, nb + 1)
        BARRES.NBT = nb : ReDim BARRES.JEXB(2, nb), BARRES.SECT(nb), BARRES.XIN(nb), BARRES.RESB(2, nb)
        ReDim MASSES.NMC(1, nb), MASSES.XMC(1, 1, nb), MASSES.MC(1, 1, nb), MASSES.NMR(1, nb), MASSES.XMR1(1, 1, nb), MASSES.XMR2(1, 1, nb), MASSES.MR1(1, 1, nb), MASSES.MR2(1, 1, nb)
        For i As Integer = 1 To nb + 1
            NOEUDS.X(i) = dX * (i - 1) / nb : NOEUDS.Y(i) = dY * (i - 1) / nb
        Next
        For iBarre As Integer = 1 To nb
            BARRES.JEXB(1, iBarre) = iBarre : BARRES.JEXB(2, iBarre) = iBarre + 1
            BARRES.SECT(iBarre) = 0.005381 : BARRES.XIN(iBarre) = 0.00008356 : BARRES.RESB(1, iBarre) = -1 : BARRES.RESB(2, iBarre) = -1
            If MasseLineique > 0 Then
                MASSES.NMR(1, iBarre) = 1 : MASSES.XMR2(1, 1, iBarre) = 1 : MASSES.MR1(1, 1, iBarre) = MasseLineique : MASSES.MR2(1, 1, iBarre) = MasseLineique
            End If
        Next
        If MasseBout > 0 Then MASSES.NMC(1, nb) = 1 : MASSES.XMC(1, 1, nb) = 1 : MASSES.MC(1, 1, nb) = MasseBout
        RESOLUTION.NCAS = 1 : RESOLUTION.NBVALP = nbModes : RESOLUTION.TOLERANCE = 0.000000001 : RESOLUTION.NOVECTP = False
    End Sub

    Private Function Exec() As Integer
        Dim MyAnalysMod2D As New Modal2D
        Exec = MyAnalysMod2D.Exec(MAT, NOEUDS, BARRES, MASSES, RESOLUTION, RESULTATS)
        MyAnalysMod2D = Nothing
    End Function

    ' Massless 5 m cantilever with a 1000 kg tip mass: omega² = 3EI/(mL³); all the horizontal mass in mode 1.
    <Fact>
    Public Sub ColumnWithTipMass()
        Modele(10, 0, 5, 1000, 0, 3)
        NOEUDS.RESN(1, 1) = -1 : NOEUDS.RESN(2, 1) = -1 : NOEUDS.RESN(3, 1) = -1
        Assert.Equal(0, Exec())
        Assert.Equal(421.14, RESULTATS.VALP(1, 1), 2)
        Assert.Equal(1000.0, RESULTATS.MAS_TOT(1), 6)
        Assert.Equal(1000.0, RESULTATS.H_MAS_MOD(1, 1), 6)
        Assert.Equal(0.0, RESULTATS.H_MAS_MOD(1, 0))
        Assert.Equal(1000000000000.0, RESULTATS.VALP(1, 3))     ' only two mass DOFs: the third mode is empty
        Assert.Equal(33, RESULTATS.VECTP.GetUpperBound(2))
        Assert.Equal(10, RESULTATS.OMT.GetUpperBound(2))
    End Sub

    ' Simply supported 6 m beam, 100 kg/m: omega² -> pi^4 EI/(mL^4) = 13189, vertical modal mass about 0.81 of the total.
    <Fact>
    Public Sub SimplySupportedBeam()
        Modele(40, 6, 0, 0, 100, 4)
        NOEUDS.RESN(1, 1) = -1 : NOEUDS.RESN(2, 1) = -1 : NOEUDS.RESN(2, 41) = -1
        Assert.Equal(0, Exec())
        Assert.Equal(13189, RESULTATS.VALP(1, 1), 0)
        Assert.InRange(RESULTATS.V_MAS_MOD(1, 1) / 600, 0.8, 0.82)
    End Sub

    ' A frame with no support is a mechanism: non-zero code, every output allocated and zero.
    <Fact>
    Public Sub MechanismGivesErrorAndZeroOutputs()
        Modele(10, 0, 5, 1000, 0, 3)
        Assert.NotEqual(0, Exec())
        Assert.Equal(0.0, RESULTATS.MAS_TOT(1))
        Assert.Equal(0.0, RESULTATS.H_MAS_MOD(1, 3))
        Assert.Equal(0.0, RESULTATS.V_aMD_MZ(1, 3, 11))
    End Sub
End Class
