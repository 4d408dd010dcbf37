' Stand-in for the outside solver library CTICM.LTBN_Solver (lateral-torsional buckling of one member), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Namespace CTICM
    Public Class LTBN_Solver               ' a CLASS (New CTICM.LTBN_Solver())
        Public Structure LTB_MATERIAU
            Public E As Single
            Public G As Single
        End Structure
        Public Structure LTB_NOEUDS
            Public ZN() As Single
            Public ZRC() As Single
            Public RV() As Single
            Public RVP() As Single
            Public RT() As Single
            Public RTP() As Single
        End Structure
        Public Structure LTB_BARRES
            Public NBELEM As Short
            Public LONGPROJ() As Single
            Public RYZ() As Single
            Public IT() As Single
            Public IZ() As Single
            Public IW() As Single
            Public BETAZ() As Single
            Public ZCG() As Single
            Public KT1() As Single
            Public KVP1() As Single
            Public KTP1() As Single
            Public TAPEREFFECT() As Boolean
            Public IPSI() As Single
            Public IWPSI() As Single
            Public IPSIY() As Single
            Public IY() As Single
            Public IZX() As Single
            Public IZX2() As Single
            Public IZZX() As Single
            Public IZZX2() As Single
            Public IZ2ZX() As Single
            Public AIRE() As Single
            Public AIREV() As Single
        End Structure
        Public Structure LTB_SOLLICITATIONS
            Public MY1() As Single
            Public MY2() As Single
            Public FN() As Single
            Public MYBLOCKED As Boolean
            Public FNBLOCKED As Boolean
        End Structure
        Public Structure LTB_CHARGESEXCENTREES
            Public NFZ As Integer
            Public XLFZ() As Single
            Public FZ() As Single
            Public ZFZC() As Single
            Public NQZ As Integer
            Public XLQZ1() As Single
            Public QZ1() As Single
            Public XLQZ2() As Single
            Public QZ2() As Single
            Public ZQZC() As Single
        End Structure
        Public Structure LTB_RESOLUTION
            Public NBVALP As Integer
            Public TOLERANCE As Double
            Public NOVECTP As Boolean
            Public MATRIXINDEX As Integer
            Public TXT_PROGRESS As Object
            Public TXT_RECEPTEUR As Object
        End Structure
        Public Structure LTB_RESULTATS
            Public VALP() As Double
            Public MOMMAXDANCM As Double
            Public TEXTERROR As String
        End Structure
        Public Function Exec(ByRef MAT As LTB_MATERIAU, ByRef BARRES As LTB_BARRES, ByRef NOEUDS As LTB_NOEUDS,
                             ByRef SOLLICITATIONS As LTB_SOLLICITATIONS,
                             ByRef CHARGESEXCENTREES As LTB_CHARGESEXCENTREES,
                             ByRef RESOLUTION As LTB_RESOLUTION, ByRef RESULTATS As LTB_RESULTATS) As Integer
            ' Inconnues par noeud : v, v', theta, theta' (Hermite cubiques, daN et cm). Plus petit lambda > 0 avec
            ' det(K_E + lambda.K_G) = 0, par dichotomie sur le nombre de pivots négatifs d'un LDLt en bande.
            Dim nv As Integer = Math.Max(1, RESOLUTION.NBVALP)
            ReDim RESULTATS.VALP(nv)
            RESULTATS.TEXTERROR = "" : RESULTATS.MOMMAXDANCM = 0
            Try
                Dim ne As Integer = BARRES.NBELEM, n As Integer = 4 * (ne + 1), e, g, a, c, k As Integer
                If ne < 1 Then Throw New ArgumentException("NBELEM < 1")
                Dim A0(n - 1, BANDE), A1(n - 1, BANDE) As Double   ' partie fixe et partie multipliée par lambda (bande supérieure)
                Dim Ke(7, 7), KM(7, 7), KN(7, 7), H(3), H1(3), H2(3) As Double
                Dim x0, L, xi, w, M, xa, xb As Double
                With SOLLICITATIONS
                    For e = 1 To ne
                        L = BARRES.LONGPROJ(e)
                        If Not L > 0 Then Throw New ArgumentException("LONGPROJ(" & e & ") <= 0")
                        RESULTATS.MOMMAXDANCM = Math.Max(RESULTATS.MOMMAXDANCM, Math.Max(Math.Abs(.MY1(e)), Math.Abs(.MY2(e))))
                        Array.Clear(Ke, 0, 64) : Array.Clear(KM, 0, 64) : Array.Clear(KN, 0, 64)
                        For g = 0 To 4
                            xi = (1 + XG(g)) / 2 : w = WG(g) * L / 2
                            Hermite(xi, L, H, H1, H2)
                            M = .MY1(e) + (.MY2(e) - .MY1(e)) * xi
                            For a = 0 To 3
                                For c = 0 To 3
                                    Ke(DDLV(a), DDLV(c)) += w * MAT.E * BARRES.IZ(e) * H2(a) * H2(c)
                                    Ke(DDLT(a), DDLT(c)) += w * (MAT.G * BARRES.IT(e) * H1(a) * H1(c) + MAT.E * BARRES.IW(e) * H2(a) * H2(c))
                                    KM(DDLV(a), DDLT(c)) -= w * M * H2(a) * H(c) : KM(DDLT(c), DDLV(a)) -= w * M * H2(a) * H(c)
                                    KM(DDLT(a), DDLT(c)) -= 2 * w * BARRES.BETAZ(e) * M * H1(a) * H1(c)
                                    KN(DDLV(a), DDLV(c)) += w * .FN(e) * H1(a) * H1(c)
                                    KN(DDLV(a), DDLT(c)) += w * .FN(e) * BARRES.ZCG(e) * H1(a) * H1(c) : KN(DDLT(c), DDLV(a)) += w * .FN(e) * BARRES.ZCG(e) * H1(a) * H1(c)
                                    KN(DDLT(a), DDLT(c)) += w * .FN(e) * BARRES.RYZ(e) ^ 2 * H1(a) * H1(c)
                                Next
                            Next
                        Next
                        ' Hauteur des charges (charges hors du centre de cisaillement), rattachée au moment
                        With CHARGESEXCENTREES
                            For k = 1 To .NFZ
                                If (.XLFZ(k) < x0 + L OrElse e = ne) AndAlso (.XLFZ(k) >= x0 OrElse e = 1) Then
                                    Theta2(KM, Math.Min(1, Math.Max(0, (.XLFZ(k) - x0) / L)), L, .FZ(k) * .ZFZC(k))
                                End If
                            Next
                            For k = 1 To .NQZ
                                xa = Math.Max(x0, .XLQZ1(k)) : xb = Math.Min(x0 + L, .XLQZ2(k))
                                For g = 0 To 4
                                    If xb <= xa Then Exit For
                                    xi = xa + (1 + XG(g)) / 2 * (xb - xa)
                                    Theta2(KM, (xi - x0) / L, L, WG(g) * (xb - xa) / 2 * .ZQZC(k) *
                                           (.QZ1(k) + (.QZ2(k) - .QZ1(k)) * (xi - .XLQZ1(k)) / (.XLQZ2(k) - .XLQZ1(k))))
                                Next
                            Next
                        End With
                        For a = 0 To 7
                            For c = a To 7
                                A0(4 * e - 4 + a, c - a) += Ke(a, c) + If(.MYBLOCKED, KM(a, c), 0) + If(.FNBLOCKED, KN(a, c), 0)
                                A1(4 * e - 4 + a, c - a) += If(.MYBLOCKED, 0, KM(a, c)) + If(.FNBLOCKED, 0, KN(a, c))
                            Next
                        Next
                        x0 += L
                    Next
                End With
                ' Maintiens : -1 rigide, > 0 ressort ; RV porte sur v - ZRC.theta (déplacement au niveau ZRC)
                With NOEUDS
                    For k = 1 To ne + 1
                        Dim p As Integer = 4 * k - 4, z As Double = .ZRC(k)
                        If .RV(k) > 0 Then A0(p, 0) += .RV(k) : A0(p, 2) -= .RV(k) * z : A0(p + 2, 0) += .RV(k) * z * z
                        If .RVP(k) > 0 Then A0(p + 1, 0) += .RVP(k)
                        If .RT(k) > 0 Then A0(p + 2, 0) += .RT(k)
                        If .RTP(k) > 0 Then A0(p + 3, 0) += .RTP(k)
                        If .RV(k) < 0 AndAlso Not .RT(k) < 0 AndAlso z <> 0 Then Relie(A0, p, z) : Relie(A1, p, z)
                        If .RV(k) < 0 Then Bloque(A0, A1, p)
                        If .RVP(k) < 0 Then Bloque(A0, A1, p + 1)
                        If .RT(k) < 0 Then Bloque(A0, A1, p + 2)
                        If .RTP(k) < 0 Then Bloque(A0, A1, p + 3)
                    Next
                End With
                Dim c0 As Integer = Negatifs(A0, A1, 0)
                If c0 > 0 AndAlso Not (SOLLICITATIONS.MYBLOCKED OrElse SOLLICITATIONS.FNBLOCKED) Then
                    RESULTATS.TEXTERROR = "LTBN : matrice de rigidité singulière (maintiens insuffisants)"
                    Return 2
                End If
                For k = 1 To nv
                    Dim lo As Double = 0, hi As Double = 1
                    Do Until Negatifs(A0, A1, hi) - c0 >= k
                        If hi >= 1000000.0 Then hi = -1 : Exit Do
                        lo = hi : hi = Math.Min(2 * hi, 1000000.0)
                    Loop
                    If hi < 0 Then RESULTATS.VALP(k) = 1000000.0 : Continue For   ' pas de lambda positif : non dimensionnant
                    For g = 1 To 100
                        If hi - lo <= RESOLUTION.TOLERANCE * hi Then Exit For
                        If Negatifs(A0, A1, (lo + hi) / 2) - c0 >= k Then hi = (lo + hi) / 2 Else lo = (lo + hi) / 2
                    Next
                    RESULTATS.VALP(k) = (lo + hi) / 2
                Next
                Return 0
            Catch ex As Exception
                RESULTATS.VALP(1) = 0
                RESULTATS.TEXTERROR = "LTBN : données incorrectes (" & ex.Message & ")"
                Return 1
            End Try
        End Function

        Private Const BANDE As Integer = 7      ' demi-largeur de bande : 2 noeuds x 4 ddl - 1
        Private Shared ReadOnly DDLV() As Integer = {0, 1, 4, 5}, DDLT() As Integer = {2, 3, 6, 7}  ' ddl v et theta d'un élément
        Private Shared ReadOnly XG() As Double = {-0.906179845938664, -0.538469310105683, 0, 0.538469310105683, 0.906179845938664}
        Private Shared ReadOnly WG() As Double = {0.236926885056189, 0.478628670499366, 0.568888888888889, 0.478628670499366, 0.236926885056189}

        Private Shared Sub Hermite(xi As Double, L As Double, H() As Double, H1() As Double, H2() As Double)
            H(0) = 1 - 3 * xi ^ 2 + 2 * xi ^ 3 : H(1) = L * (xi - 2 * xi ^ 2 + xi ^ 3) : H(2) = 3 * xi ^ 2 - 2 * xi ^ 3 : H(3) = L * (xi ^ 3 - xi ^ 2)
            H1(0) = 6 * (xi ^ 2 - xi) / L : H1(1) = 1 - 4 * xi + 3 * xi ^ 2 : H1(2) = -H1(0) : H1(3) = 3 * xi ^ 2 - 2 * xi
            H2(0) = (12 * xi - 6) / L ^ 2 : H2(1) = (6 * xi - 4) / L : H2(2) = -H2(0) : H2(3) = (6 * xi - 2) / L
        End Sub

        ' Ajoute c.theta(xi)^2 à l'énergie (la forme quadratique de K vaut 2 x énergie)
        Private Shared Sub Theta2(K(,) As Double, xi As Double, L As Double, c As Double)
            Dim H(3), H1(3), H2(3) As Double
            Hermite(xi, L, H, H1, H2)
            For a = 0 To 3
                For b = 0 To 3
                    K(DDLT(a), DDLT(b)) += c * H(a) * H(b)
                Next
            Next
        End Sub

        ' Terme (i, j) de la matrice symétrique en bande
        Private Shared Function Terme(A(,) As Double, i As Integer, j As Integer) As Double
            If j < i Then Return Terme(A, j, i)
            If j - i > BANDE OrElse j > A.GetUpperBound(0) Then Return 0
            Return A(i, j - i)
        End Function

        ' v = z.theta au noeud (ddl v = p, theta = p + 2) : la ligne et la colonne de v s'ajoutent à celles de theta
        Private Shared Sub Relie(A(,) As Double, p As Integer, z As Double)
            Dim q As Integer = p + 2
            A(q, 0) += 2 * z * A(p, 2) + z * z * A(p, 0)
            For k = Math.Max(0, p - 4) To Math.Min(A.GetUpperBound(0), p + 7)
                If k = p OrElse k = q Then Continue For
                If k > q Then A(q, k - q) += z * Terme(A, p, k) Else A(k, q - k) += z * Terme(A, p, k)
            Next
        End Sub

        ' ddl p bloqué : ligne et colonne annulées, pivot 1 sur la partie fixe
        Private Shared Sub Bloque(A0(,) As Double, A1(,) As Double, p As Integer)
            For k = Math.Max(0, p - BANDE) To p
                A0(k, p - k) = 0 : A1(k, p - k) = 0
            Next
            For k = 0 To BANDE
                A0(p, k) = 0 : A1(p, k) = 0
            Next
            A0(p, 0) = 1
        End Sub

        ' Nombre de pivots négatifs (ou quasi nuls) de LDLt(A0 + s.A1) = nombre de valeurs propres dans (0, s)
        Private Shared Function Negatifs(A0(,) As Double, A1(,) As Double, s As Double) As Integer
            Dim n As Integer = A0.GetLength(0), W(n - 1, BANDE) As Double, t As Double, nb As Integer = 0
            For i = 0 To n - 1
                For j = i To Math.Min(n - 1, i + BANDE)
                    t = A0(i, j - i) + s * A1(i, j - i)
                    For k = Math.Max(0, j - BANDE) To i - 1
                        t -= W(k, i - k) * W(k, j - k) / W(k, 0)
                    Next
                    W(i, j - i) = t
                Next
                If W(i, 0) <= 0.0000000001 * Math.Abs(A0(i, 0) + s * A1(i, 0)) Then
                    nb += 1
                    If W(i, 0) = 0 Then W(i, 0) = -1.0E-30
                End If
            Next
            Return nb
        End Function
    End Class
End Namespace
