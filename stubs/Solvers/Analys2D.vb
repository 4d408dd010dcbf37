' Stand-in for the outside solver library DllNET_Analys2D (2D static frame analysis: first order, second order, elastic critical factor), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Namespace DllNET_Analys2D
    Public Class Analys2D
        Public Structure MATERIAU
            Public E As Double
            Public ALPHAT As Double
        End Structure
        Public Structure STR_NOEUDS
            Public NNT As Integer
            Public X() As Double
            Public Y() As Double
            Public RESN(,) As Double
        End Structure
        Public Structure STR_BARRES
            Public NBT As Integer
            Public JEXB(,) As Integer
            Public SECT() As Double
            Public XIN() As Double
            Public RESB(,) As Double
            Public OM0() As Double
            Public NBTRONC() As Integer
        End Structure
        Public Structure CHRG_NOEUDS
            Public FN(,,) As Double
        End Structure
        Public Structure CHRG_BARRES
            Public NBTR(,) As Integer
            Public TEMPB(,) As Double
            Public NCC(,) As Integer
            Public XFC(,,) As Double
            Public FCX(,,) As Double
            Public FCY(,,) As Double
            Public FCZ(,,) As Double
            Public NCR(,) As Integer
            Public XFR1(,,) As Double
            Public XFR2(,,) As Double
            Public FRX1(,,) As Double
            Public FRX2(,,) As Double
            Public FRY1(,,) As Double
            Public FRY2(,,) As Double
        End Structure
        Public Structure RES_NOEUDS
            Public DEPT(,,) As Double
            Public REACT(,,) As Double
        End Structure
        Public Structure RES_BARRES
            Public NSINT(,) As Integer
            Public NSINTRI(,,) As Integer
            Public XF(,,) As Double
            Public SOLLIC(,,,) As Double
            Public JSOLM(,,,) As Integer
            Public ROTEX(,,) As Double
            Public OMT(,) As Double
        End Structure
        Public Structure TYPE_ANALYSE
            Public NCAS As Integer
            Public SECONDORDRE() As Boolean
            Public NBITERSOMAX() As Integer
            Public TOLERSO() As Double
            Public GETALPHACR() As Boolean
            Public CONSTANTMATRIX As Boolean
            Public ALPHACR() As Double
            Public CONVERGEANA() As Boolean
            Public CONVERGEACR() As Boolean
        End Structure
        ' Modèle de travail (un objet par appel) : données, géométrie des barres, ddl et profil de la matrice réduite
        Private LesNoeuds As STR_NOEUDS, LesBarres As STR_BARRES, ChB As CHRG_BARRES, ResN As RES_NOEUDS, ResB As RES_BARRES, Ana As TYPE_ANALYSE
        Private NN, NB, nDdl, nEq As Integer
        Private Lg(), Co(), Si(), EA(), EI() As Double
        Private DB(,) As Integer          ' (1..6, barre) : ddl uX1, uY1, rotation d'extrémité 1, uX2, uY2, rotation d'extrémité 2
        Private Eq() As Integer           ' équation de chaque ddl (0 = bloqué)
        Private Prem() As Integer         ' première colonne de chaque ligne du profil (ligne de ciel)
        Private Shared ReadOnly GX() As Double = {0.5 - Math.Sqrt(0.15), 0.5, 0.5 + Math.Sqrt(0.15)}, GW() As Double = {5 / 18, 8 / 18, 5 / 18}

        Public Function Exec(ByRef MAT As MATERIAU, ByRef NOEUDS As STR_NOEUDS, ByRef BARRES As STR_BARRES,
                             ByRef CH_NOEUDS As CHRG_NOEUDS, ByRef CH_BARRES As CHRG_BARRES,
                             ByRef OUT_NOEUDS As RES_NOEUDS, ByRef OUT_BARRES As RES_BARRES,
                             ByRef TypeAnalyse As TYPE_ANALYSE, ByRef TxtTag As Object,
                             ByRef TextErr As String) As Integer
            ' Unités SI, axes globaux X à droite, Y vers le haut, rotations positives dans le sens trigonométrique.
            ' Efforts aux sections en axes de barre, convention de la face positive : N > 0 en traction, M = EI.v''.
            Dim NC As Integer = TypeAnalyse.NCAS, NSMAX As Integer = 1, c, b, i, k, n As Integer
            NN = NOEUDS.NNT : NB = BARRES.NBT : TextErr = ""
            Dim St(NC, NB) As List(Of Double), Erreur As Exception = Nothing
            Try ' sections de résultats, avant l'allocation qui en dépend
                For c = 1 To NC
                    For b = 1 To NB
                        St(c, b) = Stations(CH_BARRES, c, b) : NSMAX = Math.Max(NSMAX, St(c, b).Count)
                    Next
                Next
            Catch ex As Exception
                Erreur = ex
            End Try
            ' Tous les résultats sont alloués avant toute erreur : le programme les enregistre même après un échec
            ReDim OUT_NOEUDS.DEPT(NC, 3, NN), OUT_NOEUDS.REACT(NC, 3, NN)
            ReDim OUT_BARRES.NSINT(NC, NB), OUT_BARRES.NSINTRI(NC, NSMAX, NB), OUT_BARRES.XF(NC, NSMAX, NB), OUT_BARRES.SOLLIC(NC, 3, NSMAX, NB)
            ReDim OUT_BARRES.JSOLM(NC, 2, 3, NB), OUT_BARRES.ROTEX(NC, 2, NB), OUT_BARRES.OMT(NC, NB)
            ReDim TypeAnalyse.CONVERGEANA(NC), TypeAnalyse.CONVERGEACR(NC)
            ReDim Preserve TypeAnalyse.ALPHACR(NC)
            Try
                If Erreur IsNot Nothing Then Throw Erreur
                If NC = 0 Then Return 0
                LesNoeuds = NOEUDS : LesBarres = BARRES : ChB = CH_BARRES : ResN = OUT_NOEUDS : ResB = OUT_BARRES : Ana = TypeAnalyse
                For c = 1 To NC
                    For b = 1 To NB
                        ResB.NSINT(c, b) = St(c, b).Count
                        For i = 1 To St(c, b).Count
                            ResB.NSINTRI(c, i, b) = i : ResB.XF(c, i, b) = St(c, b)(i - 1)
                        Next
                    Next
                Next

                ' Barres
                ReDim Lg(NB), Co(NB), Si(NB), EA(NB), EI(NB)
                For b = 1 To NB
                    Dim n1 As Integer = BARRES.JEXB(1, b), n2 As Integer = BARRES.JEXB(2, b)
                    Dim Valide As Boolean = n1 >= 1 AndAlso n1 <= NN AndAlso n2 >= 1 AndAlso n2 <= NN
                    If Valide Then Lg(b) = Math.Sqrt((NOEUDS.X(n2) - NOEUDS.X(n1)) ^ 2 + (NOEUDS.Y(n2) - NOEUDS.Y(n1)) ^ 2)
                    If Not Valide OrElse Lg(b) <= 0.000000001 OrElse BARRES.SECT(b) <= 0 OrElse BARRES.XIN(b) <= 0 Then
                        TextErr = "ELEMENT " & b & " UNSTABLE" : Return 1011
                    End If
                    Co(b) = (NOEUDS.X(n2) - NOEUDS.X(n1)) / Lg(b) : Si(b) = (NOEUDS.Y(n2) - NOEUDS.Y(n1)) / Lg(b)
                    EA(b) = MAT.E * BARRES.SECT(b) : EI(b) = MAT.E * BARRES.XIN(b)
                Next

                ' ddl : uX, uY, rZ par noeud, puis une rotation propre par extrémité de barre non rigide (RESB >= 0)
                nDdl = 3 * NN
                ReDim DB(6, NB)
                For b = 1 To NB
                    For k = 0 To 3 Step 3
                        n = BARRES.JEXB(k \ 3 + 1, b)
                        DB(k + 1, b) = 3 * n - 2 : DB(k + 2, b) = 3 * n - 1 : DB(k + 3, b) = 3 * n
                        If BARRES.RESB(k \ 3 + 1, b) >= 0 Then nDdl += 1 : DB(k + 3, b) = nDdl
                    Next
                Next
                ' un ddl sans aucune raideur (rotation d'un noeud dont toutes les barres sont articulées) est bloqué sans erreur
                Dim Raide(nDdl) As Boolean
                For b = 1 To NB
                    For i = 1 To 6 : Raide(DB(i, b)) = True : Next
                    For k = 1 To 2
                        If BARRES.RESB(k, b) > 0 Then Raide(3 * BARRES.JEXB(k, b)) = True
                    Next
                Next
                ' équations : les ddl libres de chaque noeud, suivis des rotations d'extrémité de barre qui s'y attachent
                ReDim Eq(nDdl) : nEq = 0
                For n = 1 To NN
                    For k = 1 To 3
                        If NOEUDS.RESN(k, n) >= 0 AndAlso (Raide(3 * n - 3 + k) OrElse NOEUDS.RESN(k, n) > 0) Then nEq += 1 : Eq(3 * n - 3 + k) = nEq
                    Next
                    For b = 1 To NB
                        For k = 3 To 6 Step 3
                            If BARRES.JEXB(k \ 3, b) = n AndAlso DB(k, b) > 3 * NN Then nEq += 1 : Eq(DB(k, b)) = nEq
                        Next
                    Next
                Next
                ReDim Prem(nEq)
                For i = 1 To nEq : Prem(i) = i : Next
                For b = 1 To NB
                    For i = 1 To 6
                        For k = 1 To 6 : Lier(DB(i, b), DB(k, b)) : Next
                    Next
                    For k = 3 To 6 Step 3 : Lier(DB(k, b), 3 * BARRES.JEXB(k \ 3, b)) : Next
                Next

                ' Premier ordre : une seule factorisation de K_E sert à tous les cas
                Dim Sing As Boolean, Zero(NB) As Double
                Dim KE As Double()() = Assembler(Zero)
                If Factoriser(KE, Sing) > 0 OrElse Sing Then TextErr = "STRUCTURE UNSTABLE" : Return 1021
                Dim Imparfait As Boolean = BARRES.OM0.Any(Function(x) x <> 0)

                For c = 1 To NC
                    ' charges : noeuds (axes globaux) + charges nodales équivalentes des charges de barre (axes locaux)
                    Dim F0(nDdl) As Double, Fe(NB)() As Double
                    For n = 1 To NN
                        For k = 1 To 3 : F0(3 * n - 3 + k) = CH_NOEUDS.FN(c, k, n) : Next
                    Next
                    For b = 1 To NB
                        Fe(b) = ChargesBarre(c, b)
                        Dim g() As Double = Glob(b, Fe(b))
                        For i = 1 To 6 : F0(DB(i, b)) += g(i) : Next
                    Next
                    Dim Tol As Double = TypeAnalyse.TOLERSO(c), nIter As Integer = Math.Max(1, TypeAnalyse.NBITERSOMAX(c))
                    ' Nu : efforts normaux qui ont servi au calcul de u (forces horizontales équivalentes de OM0, raideur géométrique)
                    Dim Nu(NB) As Double, u() As Double = Deplacements(KE, F0, Nu)
                    If Imparfait Then ' forces horizontales équivalentes de l'imperfection, N pris au passage précédent
                        For i = 1 To nIter
                            Nu = Normales(u, Fe)
                            Dim un() As Double = Deplacements(KE, F0, Nu), Fini As Boolean = Ecart(un, u) <= Tol * Norme(un)
                            u = un
                            If Fini Then Exit For
                        Next
                    End If
                    TypeAnalyse.CONVERGEANA(c) = True
                    If TypeAnalyse.GETALPHACR(c) Then AlphaCritique(c, Normales(u, Fe))
                    If TypeAnalyse.SECONDORDRE(c) Then ' K_T = K_E + K_G(N), itéré sur N
                        Dim Converge As Boolean = False
                        For i = 1 To nIter
                            Nu = Normales(u, Fe)
                            Dim KT As Double()() = Assembler(Nu)
                            If Factoriser(KT, Sing) > 0 OrElse Sing Then TextErr = "CASE " & c & " UNSTABLE" : Return 1040
                            Dim un() As Double = Deplacements(KT, F0, Nu)
                            If Double.IsNaN(Norme(un)) OrElse Double.IsInfinity(Norme(un)) Then TextErr = "CASE " & c & " UNSTABLE" : Return 1040
                            Converge = Ecart(un, u) <= Tol * Norme(un) : u = un
                            If Converge Then Exit For
                        Next
                        TypeAnalyse.CONVERGEANA(c) = Converge
                    End If
                    Resultats(c, u, Fe, Nu, TypeAnalyse.SECONDORDRE(c), CH_NOEUDS)
                Next
                Return 0
            Catch ex As Exception
                TextErr = "ERROR " & ex.Message
                Return 1
            End Try
        End Function

        ' Sections : k/NBTR (k = 0..NBTR), plus les abscisses des charges à l'intérieur de la barre, triées, sans doublon
        Private Function Stations(Ch As CHRG_BARRES, c As Integer, b As Integer) As List(Of Double)
            Dim n As Integer = Math.Max(1, Ch.NBTR(c, b)), k As Integer, St As New List(Of Double)
            For k = 0 To n : St.Add(k / n) : Next
            Dim Ajout As Action(Of Double) = Sub(x) If x > 0.000000001 AndAlso x < 1 - 0.000000001 AndAlso Not St.Exists(Function(y) Math.Abs(y - x) < 0.000000001) Then St.Add(x)
            For k = 1 To Ch.NCC(c, b) : Ajout(Ch.XFC(c, k, b)) : Next
            For k = 1 To Ch.NCR(c, b) : Ajout(Ch.XFR1(c, k, b)) : Ajout(Ch.XFR2(c, k, b)) : Next
            St.Sort()
            Return St
        End Function

        ' Charge ponctuelle (Px, Py, couple C) à l'abscisse relative xi : ajoute ses charges nodales équivalentes (fonctions d'Hermite)
        Private Shared Sub Ponctuelle(f() As Double, xi As Double, L As Double, Px As Double, Py As Double, C As Double)
            Dim x2 As Double = xi * xi, x3 As Double = x2 * xi
            f(1) += Px * (1 - xi) : f(4) += Px * xi
            f(2) += Py * (1 - 3 * x2 + 2 * x3) + C * (6 * x2 - 6 * xi) / L
            f(3) += Py * L * (xi - 2 * x2 + x3) + C * (1 - 4 * xi + 3 * x2)
            f(5) += Py * (3 * x2 - 2 * x3) + C * (6 * xi - 6 * x2) / L
            f(6) += Py * L * (x3 - x2) + C * (3 * x2 - 2 * xi)
        End Sub

        ' Charges nodales équivalentes des charges de la barre b dans le cas c, axes locaux ; charges réparties : Gauss à 3 points
        Private Function ChargesBarre(c As Integer, b As Integer) As Double()
            Dim f(6) As Double, k, g As Integer
            For k = 1 To ChB.NCC(c, b)
                Ponctuelle(f, ChB.XFC(c, k, b), Lg(b), ChB.FCX(c, k, b), ChB.FCY(c, k, b), ChB.FCZ(c, k, b))
            Next
            For k = 1 To ChB.NCR(c, b)
                Dim a As Double = ChB.XFR1(c, k, b), l As Double = (ChB.XFR2(c, k, b) - a) * Lg(b)
                For g = 0 To 2
                    Ponctuelle(f, a + GX(g) * l / Lg(b), Lg(b), (ChB.FRX1(c, k, b) + GX(g) * (ChB.FRX2(c, k, b) - ChB.FRX1(c, k, b))) * GW(g) * l,
                               (ChB.FRY1(c, k, b) + GX(g) * (ChB.FRY2(c, k, b) - ChB.FRY1(c, k, b))) * GW(g) * l, 0)
                Next
            Next
            Return f
        End Function

        ' Matrice de rigidité locale de la barre : K_E + K_G(N) (matrice géométrique cohérente, N > 0 en traction)
        Private Function MatLoc(b As Integer, N As Double) As Double(,)
            Dim L As Double = Lg(b), a As Double = EI(b) / L ^ 3, g As Double = N / L, K(6, 6) As Double, i, j As Integer
            K(1, 1) = EA(b) / L : K(1, 4) = -K(1, 1) : K(4, 4) = K(1, 1)
            K(2, 2) = 12 * a + 1.2 * g : K(2, 3) = 6 * a * L + g * L / 10 : K(2, 5) = -K(2, 2) : K(2, 6) = K(2, 3)
            K(3, 3) = 4 * a * L ^ 2 + 2 * g * L ^ 2 / 15 : K(3, 5) = -K(2, 3) : K(3, 6) = 2 * a * L ^ 2 - g * L ^ 2 / 30
            K(5, 5) = K(2, 2) : K(5, 6) = -K(2, 3) : K(6, 6) = K(3, 3)
            For i = 2 To 6
                For j = 1 To i - 1 : K(i, j) = K(j, i) : Next
            Next
            Return K
        End Function

        ' Passage global -> local des 6 ddl de la barre (u tableau de tous les ddl) et local -> global d'un vecteur de barre
        Private Function Loc(b As Integer, u() As Double) As Double()
            Dim v(6) As Double
            For k As Integer = 0 To 3 Step 3
                v(k + 1) = Co(b) * u(DB(k + 1, b)) + Si(b) * u(DB(k + 2, b)) : v(k + 2) = -Si(b) * u(DB(k + 1, b)) + Co(b) * u(DB(k + 2, b))
                v(k + 3) = u(DB(k + 3, b))
            Next
            Return v
        End Function
        Private Function Glob(b As Integer, f() As Double) As Double()
            Dim v(6) As Double
            For k As Integer = 0 To 3 Step 3
                v(k + 1) = Co(b) * f(k + 1) - Si(b) * f(k + 2) : v(k + 2) = Si(b) * f(k + 1) + Co(b) * f(k + 2) : v(k + 3) = f(k + 3)
            Next
            Return v
        End Function

        ' Forces horizontales équivalentes de l'imperfection OM0 : +N.OM0 en y local à l'origine, -N.OM0 à l'extrémité
        Private Function Ehf(b As Integer, N As Double) As Double()
            Return New Double() {0, 0, N * LesBarres.OM0(b), 0, 0, -N * LesBarres.OM0(b), 0}
        End Function

        ' Effort normal moyen de chaque barre (traction > 0)
        Private Function Normales(u() As Double, Fe()() As Double) As Double()
            Dim N(NB) As Double
            For b As Integer = 1 To NB
                Dim ul() As Double = Loc(b, u)
                N(b) = EA(b) / Lg(b) * (ul(4) - ul(1)) + (Fe(b)(1) - Fe(b)(4)) / 2
            Next
            Return N
        End Function

        Private Sub Lier(d1 As Integer, d2 As Integer)
            Dim e1 As Integer = Math.Max(Eq(d1), Eq(d2)), e2 As Integer = Math.Min(Eq(d1), Eq(d2))
            If e2 > 0 Then Prem(e1) = Math.Min(Prem(e1), e2)
        End Sub
        Private Sub Ajouter(A()() As Double, d1 As Integer, d2 As Integer, v As Double)
            If Eq(d2) > 0 AndAlso Eq(d1) >= Eq(d2) Then A(Eq(d1))(Eq(d2) - Prem(Eq(d1))) += v
        End Sub

        ' Matrice réduite en profil (triangle inférieur par lignes) : K_E + K_G(Ng) + ressorts d'appui et d'extrémité
        Private Function Assembler(Ng() As Double) As Double()()
            Dim A(nEq)() As Double, i, j, p, q, b, k As Integer
            For i = 1 To nEq : A(i) = New Double(i - Prem(i)) {} : Next
            For b = 1 To NB
                Dim Kl(,) As Double = MatLoc(b, Ng(b)), T(6, 6) As Double
                For k = 0 To 3 Step 3
                    T(k + 1, k + 1) = Co(b) : T(k + 1, k + 2) = Si(b) : T(k + 2, k + 1) = -Si(b) : T(k + 2, k + 2) = Co(b) : T(k + 3, k + 3) = 1
                Next
                For i = 1 To 6 ' K global = Tt.Kl.T
                    For j = 1 To 6
                        Dim s As Double = 0
                        For p = 1 To 6
                            For q = 1 To 6 : s += T(p, i) * Kl(p, q) * T(q, j) : Next
                        Next
                        Ajouter(A, DB(i, b), DB(j, b), s)
                    Next
                Next
                For k = 3 To 6 Step 3 ' ressort entre l'extrémité libérée et la rotation du noeud
                    Dim kr As Double = LesBarres.RESB(k \ 3, b), r As Integer = 3 * LesBarres.JEXB(k \ 3, b)
                    If kr > 0 Then Ajouter(A, r, r, kr) : Ajouter(A, DB(k, b), DB(k, b), kr) : Ajouter(A, r, DB(k, b), -kr) : Ajouter(A, DB(k, b), r, -kr)
                Next
            Next
            For i = 1 To 3 * NN ' appuis élastiques
                If LesNoeuds.RESN((i - 1) Mod 3 + 1, (i - 1) \ 3 + 1) > 0 Then Ajouter(A, i, i, LesNoeuds.RESN((i - 1) Mod 3 + 1, (i - 1) \ 3 + 1))
            Next
            Return A
        End Function

        ' Factorisation LDLt en place sur le profil ; rend le nombre de pivots négatifs (suite de Sturm), Sing (et arrêt) si un pivot est nul
        Private Function Factoriser(A()() As Double, ByRef Sing As Boolean) As Integer
            Dim i, j, k, Neg As Integer
            Sing = False
            For i = 1 To nEq
                Dim R() As Double = A(i), mi As Integer = Prem(i), Diag As Double = Math.Abs(R(i - mi))
                For j = mi To i - 1
                    Dim Rj() As Double = A(j), mj As Integer = Prem(j), s As Double = R(j - mi)
                    For k = Math.Max(mi, mj) To j - 1 : s -= R(k - mi) * Rj(k - mj) : Next
                    R(j - mi) = s
                Next
                Dim d As Double = R(i - mi)
                For j = mi To i - 1
                    Dim t As Double = R(j - mi)
                    R(j - mi) = t / A(j)(j - Prem(j)) : d -= t * R(j - mi)
                Next
                If Double.IsNaN(d) Then Throw New ArithmeticException("NaN PIVOT")
                R(i - mi) = d
                If d < 0 Then Neg += 1
                If Math.Abs(d) <= 0.00000000001 * Diag Then Sing = True : Exit For
            Next
            Return Neg
        End Function

        ' Déplacements (tous les ddl, 0 aux ddl bloqués) pour les charges F0 et les forces équivalentes de OM0 sous Nu
        Private Function Deplacements(A()() As Double, F0() As Double, Nu() As Double) As Double()
            Dim F() As Double = CType(F0.Clone(), Double()), x(nEq), u(nDdl) As Double, i, k, d As Integer
            For b As Integer = 1 To NB
                If LesBarres.OM0(b) <> 0 Then
                    Dim g() As Double = Glob(b, Ehf(b, Nu(b)))
                    For i = 1 To 6 : F(DB(i, b)) += g(i) : Next
                End If
            Next
            For d = 1 To nDdl
                If Eq(d) > 0 Then x(Eq(d)) = F(d)
            Next
            For i = 1 To nEq ' L.D.Lt.x = F
                For k = Prem(i) To i - 1 : x(i) -= A(i)(k - Prem(i)) * x(k) : Next
            Next
            For i = 1 To nEq : x(i) /= A(i)(i - Prem(i)) : Next
            For i = nEq To 1 Step -1
                For k = Prem(i) To i - 1 : x(k) -= A(i)(k - Prem(i)) * x(i) : Next
            Next
            For d = 1 To nDdl
                If Eq(d) > 0 Then u(d) = x(Eq(d))
            Next
            Return u
        End Function

        Private Shared Function Norme(u() As Double) As Double
            Return u.Max(Function(x) Math.Abs(x))
        End Function
        Private Shared Function Ecart(u() As Double, v() As Double) As Double
            Return u.Select(Function(x, i) Math.Abs(x - v(i))).Max()
        End Function

        ' Facteur critique : plus petit alpha > 0 tel que det(K_E + alpha.K_G(N)) = 0, par bissection sur le nombre de pivots négatifs
        Private Sub AlphaCritique(c As Integer, N() As Double)
            Try
                Dim Negatifs As Func(Of Double, Integer) = Function(a)
                                                               Dim Ng(NB) As Double, Sing As Boolean
                                                               For b As Integer = 1 To NB : Ng(b) = a * N(b) : Next
                                                               Dim nNeg As Integer = Factoriser(Assembler(Ng), Sing)
                                                               Return If(Sing, nNeg + 1, nNeg) ' matrice singulière : alpha est une valeur critique
                                                           End Function
                Dim Bas As Double = 0, Haut As Double = 1
                Do While Negatifs(Haut) = 0
                    If Haut >= 1000000.0 Then Ana.ALPHACR(c) = 1000000.0 : Ana.CONVERGEACR(c) = True : Return ' pas de compression : plafond
                    Bas = Haut : Haut = Math.Min(2 * Haut, 1000000.0)
                Loop
                Do While Haut - Bas > 0.000001 * Haut
                    Dim m As Double = (Bas + Haut) / 2
                    If Negatifs(m) = 0 Then Bas = m Else Haut = m
                Loop
                Ana.ALPHACR(c) = (Bas + Haut) / 2 : Ana.CONVERGEACR(c) = True
            Catch ex As Exception
                Ana.ALPHACR(c) = 0 : Ana.CONVERGEACR(c) = False
            End Try
        End Sub

        ' Résultats du cas c : déplacements, réactions, efforts aux sections, rotations d'extrémité, rotation de corde
        Private Sub Resultats(c As Integer, u() As Double, Fe()() As Double, Nu() As Double, Second As Boolean, ChN As CHRG_NOEUDS)
            Dim r(nDdl) As Double, b, i, j, k, n As Integer
            For b = 1 To NB
                Dim L As Double = Lg(b), ul() As Double = Loc(b, u), Kb(,) As Double = MatLoc(b, If(Second, Nu(b), 0)), p(6), h(6) As Double
                Dim fh() As Double = Ehf(b, Nu(b))
                For i = 1 To 6 ' p : forces des noeuds sur la barre, hors forces équivalentes de OM0 (qui agissent sur la barre)
                    For j = 1 To 6 : p(i) += Kb(i, j) * ul(j) : Next
                    p(i) -= Fe(b)(i) : h(i) = p(i) - fh(i)
                Next
                Dim g() As Double = Glob(b, h)
                For i = 1 To 6 : r(DB(i, b)) += g(i) : Next
                For k = 3 To 6 Step 3
                    n = 3 * LesBarres.JEXB(k \ 3, b)
                    If LesBarres.RESB(k \ 3, b) > 0 Then r(n) += LesBarres.RESB(k \ 3, b) * (u(n) - u(DB(k, b)))
                Next
                ResB.ROTEX(c, 1, b) = ul(3) : ResB.ROTEX(c, 2, b) = ul(6)
                ResB.OMT(c, b) = LesBarres.OM0(b) + (ul(5) - ul(2)) / L
                ' sections : équilibre du tronçon [0, x] ; à l'abscisse d'une charge ponctuelle, valeur à droite
                For i = 1 To ResB.NSINT(c, b)
                    Dim xi As Double = ResB.XF(c, i, b), x As Double = xi * L
                    Dim Nx As Double = -p(1), Vy As Double = -p(2), Mz As Double = -p(3) + x * p(2)
                    For k = 1 To ChB.NCC(c, b)
                        If ChB.XFC(c, k, b) <= xi + 0.000000001 Then
                            Nx -= ChB.FCX(c, k, b) : Vy -= ChB.FCY(c, k, b) : Mz += (x - ChB.XFC(c, k, b) * L) * ChB.FCY(c, k, b) - ChB.FCZ(c, k, b)
                        End If
                    Next
                    For k = 1 To ChB.NCR(c, b)
                        Dim a As Double = ChB.XFR1(c, k, b), e As Double = Math.Min(ChB.XFR2(c, k, b), xi)
                        For j = 0 To 2
                            If e <= a Then Exit For
                            Dim s As Double = a + GX(j) * (e - a), w As Double = GW(j) * (e - a) * L, t As Double = (s - a) / (ChB.XFR2(c, k, b) - a)
                            Dim qy As Double = ChB.FRY1(c, k, b) + t * (ChB.FRY2(c, k, b) - ChB.FRY1(c, k, b))
                            Nx -= (ChB.FRX1(c, k, b) + t * (ChB.FRX2(c, k, b) - ChB.FRX1(c, k, b))) * w : Vy -= qy * w : Mz += (x - s * L) * qy * w
                        Next
                    Next
                    If Second Then ' équilibre sur la barre déformée : N.(v(x) - v(0)), v interpolé par Hermite
                        Dim hv(6) As Double
                        Ponctuelle(hv, xi, L, 0, 1, 0)
                        Mz -= p(1) * (hv(2) * ul(2) + hv(3) * ul(3) + hv(5) * ul(5) + hv(6) * ul(6) - ul(2))
                    End If
                    ResB.SOLLIC(c, 1, i, b) = Nx : ResB.SOLLIC(c, 2, i, b) = Vy : ResB.SOLLIC(c, 3, i, b) = Mz
                Next
                For j = 1 To 3 ' section du minimum et du maximum de chaque effort
                    ResB.JSOLM(c, 1, j, b) = 1 : ResB.JSOLM(c, 2, j, b) = 1
                    For i = 2 To ResB.NSINT(c, b)
                        If ResB.SOLLIC(c, j, i, b) < ResB.SOLLIC(c, j, ResB.JSOLM(c, 1, j, b), b) Then ResB.JSOLM(c, 1, j, b) = i
                        If ResB.SOLLIC(c, j, i, b) > ResB.SOLLIC(c, j, ResB.JSOLM(c, 2, j, b), b) Then ResB.JSOLM(c, 2, j, b) = i
                    Next
                Next
            Next
            ' réaction = action de l'appui sur la structure : somme des forces des barres moins la charge nodale ; ressort : -k.u
            For n = 1 To NN
                For k = 1 To 3
                    Dim d As Integer = 3 * n - 3 + k, Rs As Double = LesNoeuds.RESN(k, n)
                    ResN.DEPT(c, k, n) = u(d)
                    ResN.REACT(c, k, n) = If(Rs < 0, r(d) - ChN.FN(c, k, n), If(Rs > 0, -Rs * u(d), 0))
                Next
            Next
        End Sub
    End Class
End Namespace
