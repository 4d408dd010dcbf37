' Stand-in for the outside solver library DllNET_Modal2D (2D modal analysis of a plane frame), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Factorization

Namespace DllNET_Modal2D
    Public Class Modal2D
        Public Structure MATERIAU
            Public E As Double
        End Structure
        Public Structure STR_NOEUDS          ' same field types as Analys2D.STR_NOEUDS
            Public NNT As Integer
            Public X() As Double
            Public Y() As Double
            Public RESN(,) As Double
        End Structure
        Public Structure STR_BARRES          ' same field types as Analys2D.STR_BARRES
            Public NBT As Integer
            Public JEXB(,) As Integer
            Public SECT() As Double
            Public XIN() As Double
            Public RESB(,) As Double
        End Structure
        Public Structure MAS_BARRES
            Public NMC(,) As Integer
            Public XMC(,,) As Double
            Public MC(,,) As Double
            Public NMR(,) As Integer
            Public XMR1(,,) As Double
            Public XMR2(,,) As Double
            Public MR1(,,) As Double
            Public MR2(,,) As Double
        End Structure
        Public Structure MOD_RESOLUTION
            Public NCAS As Integer
            Public NBVALP As Integer
            Public TOLERANCE As Double
            Public NOVECTP As Boolean
            Public DUMP As Boolean
            Public TXT_RECEPTEUR As Object
            Public TXT_PROGRESS As Object
        End Structure
        Public Structure MOD_RESULTATS
            Public VALP(,) As Double
            Public VECTP(,,) As Double
            Public MAS_TOT() As Double
            Public H_MAS_MOD(,) As Double
            Public V_MAS_MOD(,) As Double
            Public OMT(,,) As Double
            Public H_aMD_FX(,,) As Double
            Public H_aMD_FY(,,) As Double
            Public H_aMD_MZ(,,) As Double
            Public V_aMD_FX(,,) As Double
            Public V_aMD_FY(,,) As Double
            Public V_aMD_MZ(,,) As Double
        End Structure
        Public Function Exec(ByRef MAT As MATERIAU, ByRef NOEUDS As STR_NOEUDS, ByRef BARRES As STR_BARRES,
                             ByRef MASSES As MAS_BARRES, ByRef RESOLUTION As MOD_RESOLUTION,
                             ByRef RESULTATS As MOD_RESULTATS) As Integer
            ' Unités SI (m, N, Pa, kg). Codes : 0 = correct, 1 = barre de longueur nulle, 2 = structure instable
            ' (mécanisme), 3 = données incomplètes ou échec du calcul. Les résultats restent alloués (à zéro) en cas d'erreur.
            Dim NC As Integer = RESOLUTION.NCAS, NV As Integer = RESOLUTION.NBVALP
            Dim NN As Integer = NOEUDS.NNT, NB As Integer = BARRES.NBT
            Allouer(RESULTATS, NC, NV, NN, NB)
            Try
                ' ddl : uX, uY, rZ par noeud, puis une rotation propre par extrémité de barre libérée (RESB >= 0)
                Dim nd As Integer = 3 * NN, b, i, j, p, q, n, iM As Integer
                Dim ddlExt(2, NB) As Integer
                For b = 1 To NB
                    For j = 1 To 2
                        If BARRES.RESB(j, b) >= 0 Then nd += 1 : ddlExt(j, b) = nd
                    Next
                Next
                Dim Rig(nd, nd), Lb(NB), Cb(NB), Sb(NB) As Double
                For b = 1 To NB
                    Dim n1 As Integer = BARRES.JEXB(1, b), n2 As Integer = BARRES.JEXB(2, b)
                    Lb(b) = Math.Sqrt((NOEUDS.X(n2) - NOEUDS.X(n1)) ^ 2 + (NOEUDS.Y(n2) - NOEUDS.Y(n1)) ^ 2)
                    If Lb(b) <= 0 Then Return 1
                    Cb(b) = (NOEUDS.X(n2) - NOEUDS.X(n1)) / Lb(b) : Sb(b) = (NOEUDS.Y(n2) - NOEUDS.Y(n1)) / Lb(b)
                    Dim L As Double = Lb(b), c As Double = Cb(b), s As Double = Sb(b), EI As Double = MAT.E * BARRES.XIN(b)
                    Dim a As Double = MAT.E * BARRES.SECT(b) / L, k1 As Double = 12 * EI / L ^ 3, k2 As Double = 6 * EI / L ^ 2
                    Dim k3 As Double = 4 * EI / L, k4 As Double = 2 * EI / L
                    Dim kl(,) As Double = {{a, 0, 0, -a, 0, 0}, {0, k1, k2, 0, -k1, k2}, {0, k2, k3, 0, -k2, k4},
                                           {-a, 0, 0, a, 0, 0}, {0, -k1, -k2, 0, k1, -k2}, {0, k2, k4, 0, -k2, k3}}
                    Dim T(5, 5) As Double
                    For j = 0 To 3 Step 3
                        T(j, j) = c : T(j, j + 1) = s : T(j + 1, j) = -s : T(j + 1, j + 1) = c : T(j + 2, j + 2) = 1
                    Next
                    Dim d() As Integer = {3 * n1 - 2, 3 * n1 - 1, If(ddlExt(1, b) > 0, ddlExt(1, b), 3 * n1),
                                          3 * n2 - 2, 3 * n2 - 1, If(ddlExt(2, b) > 0, ddlExt(2, b), 3 * n2)}
                    For i = 0 To 5 ' K global = Tt.kl.T
                        For j = 0 To 5
                            For p = 0 To 5
                                For q = 0 To 5
                                    Rig(d(i), d(j)) += T(p, i) * kl(p, q) * T(q, j)
                                Next
                            Next
                        Next
                    Next
                    For j = 1 To 2 ' ressort entre l'extrémité libérée et le noeud
                        If BARRES.RESB(j, b) > 0 Then
                            Dim e As Integer = ddlExt(j, b), r As Integer = 3 * BARRES.JEXB(j, b), kRes As Double = BARRES.RESB(j, b)
                            Rig(e, e) += kRes : Rig(r, r) += kRes : Rig(e, r) -= kRes : Rig(r, e) -= kRes
                        End If
                    Next
                Next
                ' appuis : -1 bloqué, > 0 ressort ; un ddl sans raideur (rotation d'un noeud dont toutes les barres sont articulées) est écarté
                Dim Libre(nd), Ordre(nd) As Integer, nl As Integer = 0
                For i = 1 To nd
                    Dim rs As Double = If(i <= 3 * NN, NOEUDS.RESN((i - 1) Mod 3 + 1, (i - 1) \ 3 + 1), 0)
                    If rs > 0 Then Rig(i, i) += rs
                    If rs >= 0 AndAlso Rig(i, i) > 0 Then nl += 1 : Libre(i) = nl : Ordre(nl) = i
                Next
                Dim Kr As Matrix(Of Double) = Matrix(Of Double).Build.Dense(nl, nl, Function(r1, s1) Rig(Ordre(r1 + 1), Ordre(s1 + 1)))
                Dim Chol As Cholesky(Of Double)
                Try
                    Chol = Kr.Cholesky()
                Catch ex As ArgumentException
                    Return 2
                End Try
                For i = 0 To nl - 1
                    If Chol.Factor(i, i) ^ 2 < 0.00000000001 * Kr(i, i) Then Return 2
                Next

                For C As Integer = 1 To NC
                    ' masses concentrées aux noeuds (règle du levier), en X et en Y ; pas d'inertie de rotation
                    Dim Mn(NN) As Double
                    For b = 1 To NB
                        Dim n1 As Integer = BARRES.JEXB(1, b), n2 As Integer = BARRES.JEXB(2, b)
                        For iM = 1 To MASSES.NMC(C, b)
                            Mn(n1) += (1 - MASSES.XMC(C, iM, b)) * MASSES.MC(C, iM, b) : Mn(n2) += MASSES.XMC(C, iM, b) * MASSES.MC(C, iM, b)
                        Next
                        For iM = 1 To MASSES.NMR(C, b)
                            Dim x1 As Double = MASSES.XMR1(C, iM, b), x2 As Double = MASSES.XMR2(C, iM, b)
                            Dim m1 As Double = MASSES.MR1(C, iM, b), m2 As Double = MASSES.MR2(C, iM, b)
                            Dim Mt As Double = Lb(b) * (x2 - x1) * (m1 + m2) / 2
                            Dim M2n As Double = Lb(b) * (x2 - x1) / 6 * (m1 * (2 * x1 + x2) + m2 * (x1 + 2 * x2))
                            Mn(n1) += Mt - M2n : Mn(n2) += M2n
                        Next
                    Next
                    ' ddl massiques (libres, de masse > 0) ; condensation exacte : C = D.K-1.D avec D = racine des masses, valeurs propres 1/w²
                    Dim Dm As New List(Of Integer), Rm As New List(Of Double)
                    For n = 1 To NN
                        If Libre(3 * n - 2) > 0 Then RESULTATS.MAS_TOT(C) += Mn(n)
                        For j = 1 To 2
                            If Libre(3 * n - 3 + j) > 0 AndAlso Mn(n) > 0 Then Dm.Add(Libre(3 * n - 3 + j) - 1) : Rm.Add(Math.Sqrt(Mn(n)))
                        Next
                    Next
                    Dim nm As Integer = Dm.Count
                    Dim Phi(3 * NN) As Double
                    If nm > 0 Then
                        Dim E As Matrix(Of Double) = Matrix(Of Double).Build.Dense(nl, nm)
                        For j = 0 To nm - 1 : E(Dm(j), j) = Rm(j) : Next
                        Dim X As Matrix(Of Double) = Chol.Solve(E)
                        Dim Cm As Matrix(Of Double) = E.TransposeThisAndMultiply(X)
                        Dim Vp As Evd(Of Double) = (Cm + Cm.Transpose()).Multiply(0.5).Evd(Symmetricity.Symmetric)
                        Dim Mu(nm - 1) As Double, Rang(nm - 1) As Integer
                        For j = 0 To nm - 1 : Mu(j) = -Vp.EigenValues(j).Real : Rang(j) = j : Next
                        Array.Sort(Mu, Rang)
                        For iM = 1 To Math.Min(NV, nm)
                            If -Mu(iM - 1) <= 0 Then Exit For
                            Dim mu1 As Double = -Mu(iM - 1)
                            RESULTATS.VALP(C, iM) = 1 / mu1
                            ' forme propre normée en masse : phi = K-1.D.psi / mu
                            Dim Pf As Vector(Of Double) = X.Multiply(Vp.EigenVectors.Column(Rang(iM - 1))).Divide(mu1)
                            For i = 1 To 3 * NN
                                Phi(i) = If(Libre(i) > 0, Pf(Libre(i) - 1), 0)
                                RESULTATS.VECTP(C, iM, i) = Phi(i)
                            Next
                            Dim gX As Double = 0, gY As Double = 0
                            For n = 1 To NN
                                gX += Mn(n) * Phi(3 * n - 2) : gY += Mn(n) * Phi(3 * n - 1)
                            Next
                            RESULTATS.H_MAS_MOD(C, iM) = gX ^ 2 : RESULTATS.V_MAS_MOD(C, iM) = gY ^ 2
                            For n = 1 To NN
                                RESULTATS.H_aMD_FX(C, iM, n) = gX * Mn(n) * Phi(3 * n - 2) : RESULTATS.H_aMD_FY(C, iM, n) = gX * Mn(n) * Phi(3 * n - 1)
                                RESULTATS.V_aMD_FX(C, iM, n) = gY * Mn(n) * Phi(3 * n - 2) : RESULTATS.V_aMD_FY(C, iM, n) = gY * Mn(n) * Phi(3 * n - 1)
                            Next
                            For b = 1 To NB ' rotation de corde (v2 - v1) / L en axes locaux
                                Dim n1 As Integer = BARRES.JEXB(1, b), n2 As Integer = BARRES.JEXB(2, b)
                                RESULTATS.OMT(C, iM, b) = (Cb(b) * (Phi(3 * n2 - 1) - Phi(3 * n1 - 1)) - Sb(b) * (Phi(3 * n2 - 2) - Phi(3 * n1 - 2))) / Lb(b)
                            Next
                        Next
                    End If
                    ' modes en nombre insuffisant : valeur propre 1E+12, forme et masses nulles
                    For iM = 1 To NV
                        If RESULTATS.VALP(C, iM) = 0 Then RESULTATS.VALP(C, iM) = 1000000000000.0
                    Next
                Next
                Return 0
            Catch ex As Exception
                Allouer(RESULTATS, NC, NV, NN, NB)
                Return 3
            End Try
        End Function

        Private Shared Sub Allouer(ByRef R As MOD_RESULTATS, NC As Integer, NV As Integer, NN As Integer, NB As Integer)
            ReDim R.VALP(NC, NV), R.VECTP(NC, NV, 3 * NN), R.MAS_TOT(NC), R.H_MAS_MOD(NC, NV), R.V_MAS_MOD(NC, NV), R.OMT(NC, NV, NB)
            ReDim R.H_aMD_FX(NC, NV, NN), R.H_aMD_FY(NC, NV, NN), R.H_aMD_MZ(NC, NV, NN)
            ReDim R.V_aMD_FX(NC, NV, NN), R.V_aMD_FY(NC, NV, NN), R.V_aMD_MZ(NC, NV, NN)
        End Sub
    End Class
End Namespace
