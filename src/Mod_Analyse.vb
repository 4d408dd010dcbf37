Module Mod_Analyse


    Private Const RIGID As Double = 1.0E+20
    Private Const ARTIC As Double = 0.0001

    'Variables privées du module
    Private NCOL() As Integer ' nombre de colonnes de la matrice de rigidité
    Private FN() As Double ' vecteur des réactions d'appui
    Private MAXA() As Long ' tableau de pointage obtenu à partir de ncol
    Private XLONG() As Double ' longueur des barres

    Private S() As Double
    Private SB(,) As Double

    Private SOL(,,) As Double ' sollicitations à chaque extrémité des barres
    Private DEP() As Single


    Public Sub COLSOL(ByVal A() As Double, ByVal V() As Double, ByVal MAXA() As Long, ByVal NN As Integer, ByVal KKK As Integer, ByRef DET As Double, ByRef NEXP As Double)

        ''' <pre> 
        '''----------------------------------------------------------------------------------------------------   
        ''' Opération des descentes et remontées triangulaires avec une matrice
        ''' A sous forme profil 
        '''
        '''----------------------------------------------------------------------------------------------------   
        ''' KKK=1 -> factorisation + calcul du déterminant
        ''' KKK#1 -> réduction - remontée
        ''' V(NN) vecteur des seconds membres
        ''' A(NWK)  matrice sous forme profil 
        ''' MAXA(NN+1) de pointeurs
        ''' DET determinant
        '''----------------------------------------------------------------------------------------------------   
        ''' Variables locales 
        '''----------------------------------------------------------------------------------------------------   
        ''' H:     hauteur de ciel
        ''' KL:    indice de la colonne
        ''' K:     indice de ligne
        ''' NWK:   taille du stockage de la matrice A
        ''' C :    terme courant
        ''' B :    terme courant
        '''----------------------------------------------------------------------------------------------------    
        ''' </pre> 

        Dim h, kl, k, nwk, kd As Long
        Dim m, c, j, ll, k1 As Long
        Dim i As Integer
        Dim b As Double

        Dim nrb As Long
        Dim bol As Double

        ' KKK = 1 overwrites A with its factors: the pivots on the diagonal and the
        ' unit-triangular terms in the off-diagonal skyline slots. Any other KKK expects A already
        ' factored and overwrites V with the solution.
        If KKK = 1 Then
            'Factorisation
            '********************
            For i = 1 To NN
                kd = MAXA(i)
                k1 = kd + 1
                h = MAXA(i + 1) - 1
                ' nrb is the column height above the diagonal minus one. The topmost stored term
                ' has nothing above it to reduce, so reduction starts one row below it, at kl = i
                ' - nrb.
                nrb = h - k1
                If nrb >= 0 Then
                    If nrb <> 0 Then
                        kl = i - nrb
                        k = h
                        For ll = 1 To nrb
                            k = k - 1
                            c = MAXA(kl)
                            m = MAXA(kl + 1) - c - 1
                            If m > 0 Then
                                ' Only rows stored in both column kl and column i contribute,
                                ' hence the shorter of the two heights.
                                nwk = MINI(ll, m)
                                bol = 0.0
                                For j = 1 To nwk
                                    bol = bol + A(c + j) * A(k + j)
                                Next j
                                A(k) = A(k) - bol
                            End If
                            kl = kl + 1
                        Next ll
                    End If
                    kl = i
                    b = 0.0
                    nwk = h
                    k = k1
                    ' Each term above the diagonal is divided by the pivot of its row, and g^2/d
                    ' is taken off the diagonal.
                    While (k <= nwk)
                        kl = kl - 1
                        c = MAXA(kl)
                        bol = A(k) / A(c)
                        b = b + bol * A(k)
                        A(k) = bol
                        k = k + 1
                    End While

                    A(kd) = A(kd) - b
                End If
                ' A zero or negative pivot means the assembled matrix is not positive definite.
                ' DET = -1 lets ANALYS report instability; A is then only partly factored.
                If (A(kd) <= 0.0) Then
                    DET = -1.0
                    NEXP = 0.0
                    Exit Sub
                End If
            Next i

            'Calcul des déterminants
            '*************************
            DET = 1.0
            NEXP = 0.0
            ' The determinant is kept as a mantissa and a power of ten so the product cannot
            ' overflow. Pivots multiplying to 2500 leave DET = 0.25 and NEXP = 4. With all pivots
            ' positive, DET ends between 0.1 and 1.
            For i = 1 To NN
                DET = DET * A(MAXA(i))
                Do While (Math.Abs(DET) > 1.0)
                    DET = DET / 10.0
                    NEXP = NEXP + 1.0
                Loop
                Do While (Math.Abs(DET) < 1.0 / 10.0)
                    DET = DET * 10.0
                    NEXP = NEXP - 1.0
                Loop
            Next i


        Else 'Réduction - remontée
            '**********************************

            For i = 1 To NN
                ' Forward reduction: V(i) loses the stored terms of column i times the already
                ' reduced V of the rows above.
                kl = MAXA(i) + 1
                k1 = MAXA(i + 1) - 1
                If (k1 >= kl) Then
                    m = i
                    b = 0.0
                    For k = kl To k1
                        m = m - 1
                        b = b + A(k) * V(m)
                    Next k
                    V(i) = V(i) - b
                End If
            Next i

            For i = 1 To NN
                m = MAXA(i)
                V(i) = V(i) / A(m)
            Next i
            ' Back substitution spreads V(i) to the rows above it, column by column from NN down;
            ' a single equation needs none.
            If (NN = 1) Then Exit Sub
            i = NN
            For j = 2 To NN
                kl = MAXA(i) + 1
                k1 = MAXA(i + 1) - 1
                If (k1 >= kl) Then
                    m = i
                    For k = kl To k1
                        m = m - 1
                        V(m) = V(m) - A(k) * V(i)
                    Next k
                End If
                i = i - 1
            Next j
        End If
    End Sub


    ''' <pre>
    '''----------------------------------------------------------------------
    ''' MATRICE DE RIGIDITE LOCALE SB D'UNE BARRE
    ''' AVEC PRISE EN COMPTE DES CONDITIONS AUX LIMITES RESBI DES EXTREMITES
    '''----------------------------------------------------------------------
    ''' </pre>
    Public Sub MATLOC(ByVal E As Single, ByVal A As Single, ByVal IY As Single, ByVal IZ As Single, ByVal IT As Single, ByVal L As Single, ByVal RESBI() As Double, ByRef SB(,) As Double, ByVal NDDLB As Integer, ByRef IER As Integer)
        ' G = E / 2.6 is E / (2(1 + ν)) with a Poisson ratio of 0.3.
        Dim G As Double = E / 2.6
        Dim I, J, K, M As Integer

        For I = 1 To NDDLB
            For J = 1 To NDDLB
                SB(I, J) = 0.0
            Next J
        Next I

        ' Only the upper triangle is written, then mirrored. Freedoms 1-6 are end 1 (translations
        ' x, y, z, then rotations x, y, z) and 7-12 are end 2, so NDDLB is expected to be 12. L
        ' must be non-zero; ANALYS rejects bars under 0.01.
        SB(1, 1) = E * A / L
        SB(1, 7) = -SB(1, 1)
        SB(2, 2) = 12 * E * IZ / L ^ 3
        SB(2, 8) = -SB(2, 2)
        SB(2, 6) = 6 * E * IZ / L ^ 2
        SB(2, 12) = SB(2, 6)
        SB(3, 3) = 12 * E * IY / L ^ 3
        SB(3, 9) = -SB(3, 3)
        ' In the x-z plane, translation z pairs with rotation y with the opposite sign to the x-y
        ' plane, hence the minus signs.
        SB(3, 5) = -6 * E * IY / L ^ 2
        SB(3, 11) = SB(3, 5)
        SB(4, 4) = G * IT / L
        SB(4, 10) = -SB(4, 4)
        SB(5, 5) = 4 * E * IY / L
        SB(5, 9) = 6 * E * IY / L ^ 2
        SB(5, 11) = 2 * E * IY / L
        SB(6, 6) = 4 * E * IZ / L
        SB(6, 8) = -6 * E * IZ / L ^ 2
        SB(6, 12) = 2 * E * IZ / L
        SB(7, 7) = SB(1, 1)
        SB(8, 8) = SB(2, 2)
        SB(8, 12) = -SB(2, 12)
        SB(9, 9) = SB(3, 3)
        SB(9, 11) = -SB(3, 11)
        SB(10, 10) = SB(4, 4)
        SB(11, 11) = SB(5, 5)
        SB(12, 12) = SB(6, 6)

        'Symétrisation
        For K = 2 To NDDLB
            For M = 1 To K - 1
                SB(K, M) = SB(M, K)
            Next M
        Next K

        ' End releases and springs are applied to the full 12x12 matrix. When IER is non-zero,
        ' MATRES leaves SB as the unreleased matrix.
        MATRES(RESBI, SB, NDDLB, IER)

    End Sub


    ''' <pre>
    '''--------------------------------------------------------------------------------
    ''' ASSEMBLAGE DE LA MATRICE SB DANS LA MATRICE GLOBALE S 
    ''' REALISE AVEC LE NUMERO GLOBAL JE1 ET J2 DES DEUX EXTREMITES 
    '''--------------------------------------------------------------------------------
    ''' I, J, : POINTEURS ==> VOIR LE SCHEMA  (7) 
    ''' LS :    MINORANT POUR LES DEUX POINTS D'ANCRAGE DE L'ELEMENT FINI
    ''' P0 :    DECALAGE MINIMAL POUR LE CHOIX DE LA BANDE EN STOCKAGE PROFIL
    ''' MM : POINTEUR
    '''--------------------------------------------------------------------------------
    ''' </pre>
    Public Sub ASSEMB(ByVal NDDL As Integer, ByVal JEXB1 As Integer, ByVal JEXB2 As Integer, ByVal MAXA() As Long, ByVal SBG(,) As Double, ByVal S() As Double)


        Dim I, J, LS, P0, MM As Long

        LS = NDDL * (JEXB1 - 1)
        P0 = NDDL * (JEXB1 - 1)
        ' Diagonal block of each end: only J <= I, the upper triangle, is stored.
        For I = 1 To NDDL
            For J = 1 To I
                MM = IND(MAXA, LS + J, P0 + I)
                S(MM) = S(MM) + SBG(J, I)
            Next J
        Next I


        LS = NDDL * (JEXB2 - 1)
        P0 = NDDL * (JEXB2 - 1)
        For I = 1 To NDDL
            For J = 1 To I
                MM = IND(MAXA, LS + J, P0 + I)
                S(MM) = S(MM) + SBG(NDDL + J, NDDL + I)
            Next J
        Next I


        LS = NDDL * (JEXB1 - 1)
        P0 = NDDL * (JEXB2 - 1)
        ' The coupling block is added in full. When JEXB1 > JEXB2, IND swaps the indices, putting
        ' each term at its transposed position, which holds the same value by symmetry.
        For I = 1 To (NDDL)
            For J = 1 To (NDDL)
                MM = IND(MAXA, LS + J, P0 + I)
                S(MM) = S(MM) + SBG(J, (NDDL + I))
            Next J
        Next I

        'Fin de la subroutine

    End Sub

    Public Function IND(ByVal MAXA() As Long, ByVal I As Long, ByVal J As Long) As Long

        ''' <pre>
        '''--------------------------------------------------------------------------------   
        ''' POSITION DES  COEFFICIENT DANS LA MATRICE GLOBALE , STOCKEE EN PROFIL
        ''' I ET J , LE COEFF DE K , AUX COORDONNEES(I,J) , K ETANT DANS UN TABLEAU 1D
        ''' LA CONVENTION UTILISEE POUR S ET SB : MATRICES DIAGONALES SUPERIEUR 
        ''' MAXA : TABLEAU DE POINTEURS ===> CF LE GRAPHE DE STOCKAGE PROFIL (7)
        ''' IND : POSITION CALCULEE
        '''--------------------------------------------------------------------------------
        ''' </pre>

        Dim II, JJ, IJ As Long
        If J > I Then
            II = J
        Else
            II = I
        End If
        If J < I Then
            JJ = J
        Else
            JJ = I
        End If

        ' S keeps only the upper triangle, each column stored from its diagonal upward. Entry (r,
        ' c) with r <= c therefore sits at MAXA(c) + c - r. Either argument order gives the same
        ' slot: (13, 10) and (10, 13) both give MAXA(13) + 3.
        IJ = MAXA(II) + II - JJ

        IND = IJ

    End Function


    Public Function MAXI(ByVal I As Object, ByVal J As Object) As Integer
        If I > J Then
            MAXI = I
        Else
            MAXI = J
        End If

    End Function


    Public Function MINI(ByVal I As Object, ByVal J As Object) As Integer
        If I < J Then
            MINI = I
        Else
            MINI = J
        End If

    End Function

    Public Sub STOCKAGE(ByVal NNT As Integer, ByVal NBT As Integer, ByVal NDDL As Integer, ByVal JEXB(,) As Integer, ByRef NCOL() As Integer, ByRef NDIM As Integer, ByVal MAXA() As Long)

        ''' <pre> 
        '''----------------------------------------------------------------------
        ''' COMPLETE LE TABLEAU MAXA() DES ADRESSES DES ELEMENTS DIAGONAUX  
        ''' ET CALCULE FINALEMENT LA TAILLE NDIM DE LA MATRICE (STOCKAGE PROFIL)
        '''
        ''' VARIABLES LOCALES :
        '''
        ''' NS    PLUS GRANDE DES COORDONNEES DES BARRES 
        ''' N     DIFFERENCE NS-NI 
        ''' KNL   NOMBRE DE COLONNES NON NULLES 
        ''' K     COMPTEUR DIAGONAUX 
        ''' L     GRAND COMPTEUR 
        '''----------------------------------------------------------------------
        ''' </pre>
        Dim i, ns, n, l, k, knl As Integer

        For i = 1 To NNT
            NCOL(i) = 1
        Next i

        For k = 1 To NBT
            ns = Math.Max(JEXB(1, k), JEXB(2, k))
            n = Math.Abs(JEXB(1, k) - JEXB(2, k)) + 1
            ' A bar sets its higher-numbered node's column count to at least the node span plus
            ' one. The lower node's columns need nothing for this bar, since only the upper
            ' triangle is stored.
            NCOL(ns) = Math.Max(NCOL(ns), n)
        Next k

        MAXA(1) = 1

        l = 1
        For i = 1 To NNT
            For knl = 1 To NDDL
                l = l + 1
                ' MAXA(l) is the diagonal address of freedom l: that of freedom l - 1 plus the
                ' height of freedom l - 1, which is freedom knl of node i. With NDDL = 6 and
                ' NCOL(i) = 3, freedom 1 of node i holds 6*2 + 1 = 13 terms, reaching back to the
                ' first freedom of node i - 2.
                MAXA(l) = MAXA(l - 1) + NDDL * (NCOL(i) - 1) + knl
            Next knl
        Next i

        ' MAXA has NNT*NDDL + 1 entries. The last is the address just past the final column, so
        ' MAXA(n + 1) - MAXA(n) gives every column's height and NDIM the total storage.
        NDIM = MAXA(l) - 1

    End Sub

    ''' <pre>      
    '''----------------------------------------------------------------------
    ''' MODIFICATION DES SONT AJOUTES AUX TERMES DIAGONAUX DES DDL 
    ''' SELON LES CONDITIONS AUX LIMITES AUX DEUX EXTREMITES DE CHAQUE ELEMENT 
    '''----------------------------------------------------------------------
    ''' </pre>
    Public Sub SUPPORT(ByVal NNT As Integer, ByVal NDDL As Integer, ByVal MAXA() As Long, ByVal RESN(,) As Double, ByVal S() As Double)
        Dim i, j As Integer
        Dim IP As Long

        For j = 1 To NNT
            For i = 1 To NDDL
                IP = NDDL * (j - 1) + i
                ' -1 marks a fixed freedom, enforced by a RIGID (1e20) spring on the diagonal. Any
                ' other value is an elastic support stiffness, 0 meaning free. ANALYS reads the
                ' same coding to compute reactions.
                If RESN(i, j) = -1 Then
                    S(MAXA(IP)) = S(MAXA(IP)) + RIGID
                Else
                    S(MAXA(IP)) = S(MAXA(IP)) + RESN(i, j)
                End If
            Next i
        Next j

    End Sub

    ''' <pre>
    '''----------------------------------------------------------------------
    ''' REAJUSTEMENT DES SOLICITATIONS LOCALES  DU PORTIQUE
    ''' SUIVANT LES CONDITIONS AUX LIMITES 
    '''----------------------------------------------------------------------
    ''' </pre>
    Public Sub SOLLIC(ByVal NNT As Integer, ByVal NBT As Integer, ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal NDDL As Integer, ByVal E As Double, ByVal XTETA() As Double, ByVal XA() As Double, ByVal XIY() As Double, ByVal XIZ() As Double, ByVal XIT() As Double, ByVal CALSOL() As Boolean, ByVal JEXB(,) As Integer, ByVal RESB(,) As Double, ByVal XLONG() As Double, ByVal DEPT() As Double, ByRef SOL(,) As Double)
        Dim K, L, M, IER As Integer
        Dim SB(12, 12), DEPL(), SOLL(), RESBI() As Double
        Dim J As Integer = 2 * NDDL
        ReDim SOL(J, NBT)


        ' on boucle sur les barres

        For K = 1 To NBT

            If CALSOL(K) Then

                'matrice de passage barre globale
                'RESTETA--> ANGLES DE ROTATION AUTOUR DES AXES  (0 A PI)
                MATRANSF(X, Y, Z, JEXB(1, K), JEXB(2, K), XTETA(K), SB)

                'DEP ()->SAUVEGARDE DU VECTEUR EN DEPLACEMENT  A LA FACE 1 ET 2 DE L'ELEMENT
                ReDim DEPL(12)
                For L = 1 To NDDL
                    DEPL(L) = DEPT(NDDL * (JEXB(1, K) - 1) + L)
                Next
                For L = 1 To NDDL
                    DEPL(NDDL + L) = DEPT(NDDL * (JEXB(2, K) - 1) + L)
                Next

                'DEPL->VECTEUR COLONNE DES DEPLACEMENTT LOCAUX

                'SB-->MATRICE DE PASSAGE GLOBAL LOCAL
                'SOLL--> COLONNE DES SOLLICITATIONS LOCALES
                'ON ROTATIONNE LES DEPLACEMENT GLOBAUX EN DEPLAVEMENT LOCAUX POUR
                ' POUVOIR OBTENIR LES SOLLICITATIONS LOCALES
                'SOLL--> SOLLICITATIONS LOCALES
                'DEPL EN DEPLACEMENT LOCAUX

                ReDim SOLL(12)
                For L = 1 To J
                    SOLL(L) = 0.0
                    For M = 1 To J
                        SOLL(L) = SOLL(L) + SB(L, M) * DEPL(M)
                    Next M
                Next L


                'ON MODIFIE LES SOLLICITATIONS GLOBALE
                ' EN INTRODUISANT LES CONDITIONS LIMITES DES BARRES

                ReDim RESBI(12)
                ' Same coding as ANALYS (-1 rigid, 0 released, otherwise a spring), so the forces
                ' match the assembled matrix.
                For L = 1 To J
                    If RESB(L, K) = -1 Then
                        RESBI(L) = RIGID
                    ElseIf RESB(L, K) = 0 Then
                        RESBI(L) = ARTIC
                    Else
                        RESBI(L) = RESB(L, K)

                    End If


                Next L

                'ON CALCULE
                'LES SOLLICITATIONS LOCALES 'PFS' DE LA MISE EN DEFORMEE

                MATLOC(E, XA(K), XIY(K), XIZ(K), XIT(K), XLONG(K), RESBI, SB, J, IER)


                For L = 1 To J
                    'SOLL--> VECTEUR COLONNE
                    'DE LA LOCALE TOTALE 'PTOT'
                    'SOL -> MATRICE DES SOLLICITATIONS LOCALES
                    'VECTEUR COLONNE SOLL->'PS' SOLICITATIONS DE BLOCAGE
                    '             TETA
                    For M = 1 To J
                        ' ReDim zeroed SOL, so this sum starts from zero for every bar; bars with
                        ' CALSOL false stay zero.
                        SOL(L, K) = SOL(L, K) + SB(L, M) * SOLL(M)
                    Next
                Next L

                ' Only end 1 changes sign here. DEPRES then negates end 2, so after both steps
                ' each end holds minus the raw local force divided by its spring.
                For M = 1 To NDDL
                    SOL(M, K) = -SOL(M, K)
                Next M

            End If


        Next K

    End Sub

    Public Sub ANALYS(ByVal NNT As Integer, ByVal NBT As Integer, ByVal NDDL As Integer, ByVal E As Single, ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal RESN(,) As Double, ByVal JEXB(,) As Integer, ByVal XA() As Double, ByVal XIY() As Double, ByVal XIZ() As Double, ByVal XIT() As Double, ByVal XTETA() As Double, ByVal RESB(,) As Double, ByVal CALSOL() As Boolean, ByVal NBCAS As Integer, ByVal FFN(,) As Double, ByRef DEPALL(,) As Double, ByRef SOLALL(,,) As Double, ByRef REACALL(,) As Double, ByRef DEPRALL(,,) As Double, ByRef IERREUR As Integer, ByRef MESSAGE As String)

        ''' <pre>
        '''-----------------------------------------------------------------------------     
        ''' PROGRAMME CALCULANT LES SOLLICITATIONS DUES AUX FORCES APPLIQUEES 
        ''' SUR LE PORTIQUE 
        ''' VARIABLES LOCALES :
        '''-----------------------------------------------------------------------------     
        ''' FN(NWK) :   TABLEAU DES CHARGEMENTS NODAUX 
        ''' JEXB(1,J):  NUMERO DU 1ER NOEUD A L'EXTREMITE DE LA BARRE J 
        ''' JEXB(2,J):  NUMERO DU 2EME NOEUD A L'EXTREMITE DE LA BARRE J 
        ''' RESB(L,J):  DEGRES DE LIBERTE DES BARRES J BLOQUES(-1), LIBRES(0) OU RAIDEUR
        ''' X(NNT), Y(NNT), Z(NNT)
        '''             COORDONNEES DES NODALES
        '''-----------------------------------------------------------------------------     
        ''' </pre>
        Dim i, j, k, ns As Integer
        Dim NBDDL As Integer
        Dim NDMAX As Integer
        Dim detm As Double
        Dim expo As Double
        Dim lg As Double
        Dim xmin, xmax, ymin, ymax, zmin, zmax As Double
        Dim deltax, deltay, deltaz As Double
        Dim ddl As Long
        Dim RESBI() As Double
        Dim IERR As Integer
        Dim nnoeud As Integer

        IERREUR = 0
        MESSAGE = "OK"

        NBDDL = NNT * NDDL

        '''-----------------------------------------------------------------------------   
        ''' CALCUL DES LONGUEURS DES ELEMENTS  
        ''' STOCKAGE DANS XLONG
        '''-----------------------------------------------------------------------------   
        Dim J1 As Integer
        J1 = 2 * NDDL
        ReDim SOL(NBCAS, J1, NBT)

        ns = 0
        ReDim NCOL(NNT)
        ReDim FN(NBDDL)
        ReDim MAXA(NBDDL + 1)
        ReDim SB(J1, J1)
        ReDim XLONG(NBT)

        'Pour visu
        ReDim DEPALL(NBCAS, NBDDL)
        ReDim REACALL(NBCAS, NBDDL)
        ReDim SOLALL(NBCAS, 2 * NDDL, NBT)
        ReDim DEPRALL(NBCAS, 2 * NDDL, NBT)

        For i = 1 To NBT
            XLONG(i) = Math.Sqrt((X(JEXB(2, i)) - X(JEXB(1, i))) ^ 2 + (Y(JEXB(2, i)) - Y(JEXB(1, i))) ^ 2 + (Z(JEXB(2, i)) - Z(JEXB(1, i))) ^ 2)
            ' 0.01 is the 1 cm of the message, so coordinates are in metres. Lengths are divisors
            ' in MATLOC and MATRANSF.
            If XLONG(i) < 0.01 Then
                IERREUR = 1001
                MESSAGE = "Longueur de la barre" & Str(i) & " < 1 cm !"
                Exit Sub
            End If
        Next i

        STOCKAGE(NNT, NBT, NDDL, JEXB, NCOL, NDMAX, MAXA)

        ns = 0
        ' The body runs before the test, so NBCAS must be at least 1.
        Do

            'ON BOUCLE SUR LES CAS DE CHARGEMENT
            'ON RECULPERE LE VECTEUR FOCRES FN 

            ns = ns + 1

            For i = 1 To NBDDL
                FN(i) = FFN(ns, i)
            Next
            ' Assembly and factorization happen only for the first load case. S stays factored in
            ' place, and later cases only reduce and back-substitute their own FN.
            If ns <= 1 Then



                ' ASSEMBLAGE DES MATRICES  LOCALES

                ReDim S(NDMAX + 1)


                For i = 1 To NBT
                    'RESBI-> CONDITION AUX LIMITES
                    ReDim RESBI(12)
                    For ddl = 1 To J1
                        If RESB(ddl, i) = -1 Then
                            RESBI(ddl) = RIGID
                        ElseIf RESB(ddl, i) = 0 Then
                            RESBI(ddl) = ARTIC
                        Else
                            RESBI(ddl) = RESB(ddl, i)

                        End If


                    Next ddl


                    MATLOC(E, XA(i), XIY(i), XIZ(i), XIT(i), XLONG(i), RESBI, SB, J1, IERR)


                    If IERR <> 0 Then
                        IERREUR = 1002
                        MESSAGE = "Problème de matrice locale de la barre" & Str(i)
                        Exit Sub
                    End If
                    'TRANSFORMATION DE LA MATRICE LOCAL SB DANS LE REPERE GENERAL


                    ROTAX(X, Y, Z, JEXB(1, i), JEXB(2, i), XTETA(i), SB, J1)


                    ASSEMB(NDDL, JEXB(1, i), JEXB(2, i), MAXA, SB, S)

                Next i

                SUPPORT(NNT, NDDL, MAXA, RESN, S)
            End If

            ' RESOLUTION DU SYSTEME 'SX=F' PAR FACTORISATION
            ' CHOLESKI ET RESOLUTION

            If ns <= 1 Then
                COLSOL(S, FN, MAXA, NBDDL, 1, detm, expo)
                ' COLSOL returns DET = -1 at the first non-positive pivot, so any value at or
                ' below zero means the structure is unstable.
                If detm <= 0.0 Then
                    IERREUR = 1003
                    MESSAGE = "Déterminant non positif - Structure instable"
                    Exit Sub
                End If
            End If

            ' FN is overwritten with the displacements; everything below reads it as
            ' displacements.
            COLSOL(S, FN, MAXA, NBDDL, 2, detm, expo)

            ''' <pre>  
            '''-----------------------------------------------------------------------------   
            ''' IDENTIFICATION ZERO NUMERIQUE
            ''' POUR EVITER DES DEPLACEMENTS PARASITES
            '''-----------------------------------------------------------------------------   
            ''' </pre> 

            For i = 1 To NBDDL
                ' Displacements under 1e-5 are stored as zero; the checks below still use the raw
                ' FN.
                If (Math.Abs(FN(i)) < 0.00001) Then
                    DEPALL(ns, i) = 0.0
                Else
                    DEPALL(ns, i) = FN(i)
                End If
            Next i

            '  SAUVEGARDE DES REACTIONS D'APPUIS

            For j = 1 To NNT
                For i = 1 To NDDL
                    ddl = NDDL * (j - 1) + i
                    If RESN(i, j) = -1 Then
                        ' A fixed freedom moves by about force / 1e20, so multiplying back by
                        ' RIGID recovers the support force. Elastic supports give -k u, and free
                        ' freedoms (0) give zero.
                        REACALL(ns, ddl) = -RIGID * FN(ddl)
                    Else
                        REACALL(ns, ddl) = -RESN(i, j) * FN(ddl)
                    End If
                Next i
            Next j

            ' organisation du vecteur  de deplacement et solicitations pour une meilleure lecture
            ' la premiere colonne du tableau DEPL correspond aux noeuds
            ' la seconde,troisieme et quatrieme colonne correspondent aux deplacement de TX,TY,TZ aux differents noeuds 
            ' FN est le tableau sequantiel de la solution


            For i = 1 To 3
                ' Freedoms 4 to 6 of each node are rotations, and above 1 radian counts as
                ' instability. Chr(87 + i) gives X, Y, Z. With NDDL = 6, j = 10 gives node Int(9 /
                ' 6) + 1 = 2.
                For j = 3 + i To NBDDL Step NDDL
                    If (Math.Abs(FN(j)) > 1) Then
                        IERREUR = 1004

                        nnoeud = Int((j - 1) / NDDL) + 1
                        MESSAGE = "Rotation " & Chr(87 + i) & " du noeud" & nnoeud & " trop importante - Structure instable"
                        Exit Sub
                    End If
                Next
            Next

            'ON TEST LA STABILITE DE LA STRUCTURE
            'DEPLACEMENT MAX DU PORTIQUE

            If ns <= 1 Then
                ' lg, the largest extent of the nodes' bounding box, is computed once and kept for
                ' all load cases. A translation larger than the frame itself counts as
                ' instability.
                xmin = RIGID
                xmax = -1.0E+20
                ymin = RIGID
                ymax = -1.0E+20
                zmin = RIGID
                zmax = -1.0E+20
                For j = 1 To NNT
                    If (X(j) < xmin) Then xmin = X(j)
                    If (Y(j) < ymin) Then ymin = Y(j)
                    If (Z(j) < zmin) Then zmin = Z(j)
                    If (X(j) > xmax) Then xmax = X(j)
                    If (Y(j) > ymax) Then ymax = Y(j)
                    If (Z(j) > zmax) Then zmax = Z(j)
                Next j
                deltax = xmax - xmin
                deltay = ymax - ymin
                deltaz = zmax - zmin
                lg = -1.0E+20
                If (deltax > lg) Then lg = deltax
                If (deltay > lg) Then lg = deltay
                If (deltaz > lg) Then lg = deltaz
            End If
            For i = 1 To 3
                For j = i To NBDDL Step NDDL
                    If (Math.Abs(FN(j)) > lg) Then
                        IERREUR = 1005
                        nnoeud = Int((j - 1) / NDDL) + 1
                        MESSAGE = "Translation " & Chr(87 + i) & " du noeud" & nnoeud & " trop importante - Structure instable"
                        Exit Sub
                    End If
                Next j
            Next i


            ''' <pre>  
            '''-----------------------------------------------------------------------------   
            ''' CALCUL ET EVALUATION NUMERIQUE DES SOLLICITATIONS   LA CONFIGURATION DES 
            ''' ELEMENTS 
            '''-----------------------------------------------------------------------------   
            ''' </pre> 
            Dim SOLORD(,) As Double
            Dim J0, J2 As Integer
            Dim i3, m As Integer
            ReDim SOLORD(0, 0)

            SOLLIC(NNT, NBT, X, Y, Z, NDDL, E, XTETA, XA, XIY, XIZ, XIT, CALSOL, JEXB, RESB, XLONG, FN, SOLORD)

            '*****************************************************************
            ' SAUVEGARDE DES SOLICITATIONS LOCALES ET DES DEPLACEMENTS ROTATIONS
            ' RELATIF AUX APPUIS 
            '
            ' COPIE LE RESULTAT DANS LE TABLEAU DES SOLICITATIONS 
            '*****************************************************************
            For J = 1 To NBT
                For i = 1 To J1
                    If (Math.Abs(SOLORD(i, J)) < ARTIC) Then
                        SOLALL(ns, i, J) = 0.0
                    Else
                        SOLALL(ns, i, J) = SOLORD(i, J)
                    End If
                Next i
            Next J

            ' DEPRES rewrites SOLORD in place, turning end forces into end-spring deformations.
            ' The forces must therefore be copied into SOLALL before this call, and DEPRALL taken
            ' after it.
            DEPRES(NBT, SOLORD, RESB, J1, CALSOL)

            '  VERIFICATION DE LA VALIDITE DES SOLUTIONS
            '   TRANSLATION MAXIMALE LG
            '   ROTATION MAXIMALE 1
            For i = 1 To NBT
                For k = 1 To J1
                    Select Case k
                        Case 1, 2, 3, 7, 8, 9
                            If (Math.Abs(SOLORD(k, i)) > lg) Then
                                IERREUR = 1006
                                ' Maps k = 1..3 and 7..9 to an axis and an end: k = 8 gives (7 Mod
                                ' 6) + 1 = 2, Y, at end Int(7 / 6) + 1 = 2.
                                J2 = (k - 1) Mod 6 + 1
                                J0 = Int((k - 1) / 6) + 1
                                MESSAGE = "Translation " & Chr(87 + J2) & " à l'extrémité" & Str(J0) & " trop importante - Structure instable"
                                Exit Sub
                            End If
                        Case Else
                            If (Math.Abs(SOLORD(k, i)) > 1.0) Then
                                IERREUR = 1007
                                ' k = 11 gives (10 Mod 6) + 1 - 3 = 2, Y, at end 2.
                                J2 = (k - 1) Mod 6 + 1 - 3
                                J0 = Int((k - 1) / 6) + 1
                                MESSAGE = "Rotation " & Chr(87 + J2) & " à l'extrémité" & Str(J0) & " trop importante - Structure instable"
                                Exit Sub
                            End If
                    End Select
                Next k
            Next i

            '*****************************************************************
            'SAUVEGARDE DU RESULTAT
            '
            ' COPIE LE RESULTAT DANS LE TABLEAU DES D?PLACEMNETS DES SOLICITATIONS
            ' RELATIF AUX APPUIS 
            '*****************************************************************

            For i3 = 1 To NBT
                For m = 1 To J1
                    If (Math.Abs(SOLORD(m, i3)) < 0.00001) Then
                        DEPRALL(ns, m, i3) = 0.0
                    Else
                        DEPRALL(ns, m, i3) = SOLORD(m, i3)
                    End If
                Next
            Next i3


        Loop Until ns >= NBCAS


    End Sub


    Public Sub ROTAX(ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal JEXB1 As Integer, ByVal JEXB2 As Integer, ByVal TETA As Double, ByRef SB(,) As Double, ByVal NDDLB As Integer)

        ''' <pre>
        '''--------------------------------------------------------------------------------   
        ''' CETTE SOUS PROGRAMME RECOIT LA MATRICE TRANSFORMEE SB
        ''' EXPRIME DANS LE REPERE LOCAL DANS LE REPERE GLOBAL ET RESTITUE
        ''' LA MATRICE EXPRIMEE DANS LE REPERE GLOBAL
        ''' EXPLOITATION DES FORMULES DU PRODUIT MATRICIEL CLASSIQUE
        '''--------------------------------------------------------------------------------   
        ''' K, L , M , INDICES DE VARIATION
        ''' NDDLB, NOMBRE DE DEGRES DE LIBERTE DE CHAQUE EXTREMITE
        ''' TETA ,ANGLE DE ROTATION ENTRE LES REPERES
        ''' SOMME ,VARIABLE INTERMMEDIAIRE POUR LES ADDITIONS
        ''' TR ,MATRICE DE LA TRANSFORMATION
        '''--------------------------------------------------------------------------------   
        ''' </pre>
        Dim K, L, M As Integer
        Dim TR(12, 12) As Double
        Dim SOMME(,) As Double

        MATRANSF(X, Y, Z, JEXB1, JEXB2, TETA, TR)

        SOMME = New Double(12, 12) {}

        ' TR(M, K) reads TR transposed, so SOMME = transpose(TR) · SB.
        For K = 1 To NDDLB
            For L = 1 To NDDLB
                For M = 1 To NDDLB
                    SOMME(K, L) = SOMME(K, L) + TR(M, K) * SB(M, L)
                Next M
            Next L
        Next K

        'deuxieme produit: element( transp(TR),TR )
        ReDim SB(NDDLB, NDDLB)
        ' SB was reallocated empty just above because this product accumulates into it: SB =
        ' transpose(TR) · K_local · TR.
        For K = 1 To NDDLB
            For L = 1 To NDDLB
                For M = 1 To NDDLB
                    SB(K, L) = SB(K, L) + SOMME(K, M) * TR(M, L)

                Next M
            Next L
        Next K

        'Fin de la sub routine Rotax

    End Sub

    Public Sub MATRANSF(ByVal X() As Double, ByVal Y() As Double, ByVal Z() As Double, ByVal JEXB1 As Integer, ByVal JEXB2 As Integer, ByVal TETA As Double, ByRef TR(,) As Double)
        '************************************************************************
        ' SOUS PROGRAMME  CONSTRUISANT LA MATRICE DE PASSAGE SB A PARTIR D'UN
        ' TABLEAU DES ADRESSES DES NOEUDS EXTREMITES DE L'ELEMENT JEXB1 ET JEXB2
        ' ET DE L'ANGLE TETA FORME ENTRE LES REPERES
        '************************************************************************

        Dim K, L, LM As Integer
        Dim SL, CL, SM, CM, ST, CT As Double

        'INITIALISATION
        Dim x1, x2, y1, y2, z1, z2 As Double
        Dim l1, l2, eps As Double
        Dim TD(3, 3) As Double
        For K = 1 To 12
            For L = 1 To 12
                TR(K, L) = 0.0
            Next L
        Next K

        ' DEFINIR LA POSITION SPATIALE DES EXTREMITES DES BARRES
        ' INITIALISATION DES COMPOSANTES DU DEPLACEMENT A UTILISER
        ' DANS CALCUL DES COSINUS ET SINUS DENSS

        'AVOIR LES COORDONNEES DES NOEUDS DES BARRES
        x1 = X(JEXB1)
        x2 = X(JEXB2)
        y1 = Y(JEXB1)
        y2 = Y(JEXB2)
        z1 = Z(JEXB1)
        z2 = Z(JEXB2)


        'ON CALCULER LA LONGUEUR DES BARRES
        l2 = (((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2) ^ 0.5)

        l1 = ((x2 - x1) ^ 2 + (y2 - y1) ^ 2) ^ 0.5
        eps = ARTIC * l2

        ' l1 is the plan length of the bar. For a near-vertical bar (l1 at most 0.0001 of its
        ' length) the plan angle is undefined, so CM = 1 and SL = 0 take global X as reference. A
        ' bar going straight up gets first row (0, 0, 1).
        If l1 > eps Then
            SL = (y2 - y1) / l1
        Else
            SL = 0.0
        End If
        CL = (z2 - z1) / l2
        ST = System.Math.Sin(TETA)
        If l1 > eps Then
            CM = (x2 - x1) / l1
        Else
            CM = 1.0
        End If
        SM = l1 / l2
        CT = System.Math.Cos(TETA)
        ' Row 1 is the bar axis, (dx, dy, dz) / l2. Rows 2 and 3 are the section axes turned by
        ' TETA about it.
        TD(1, 1) = CM * SM
        TD(1, 2) = SL * SM
        TD(1, 3) = CL
        TD(2, 1) = -CM * CL * ST - SL * CT
        TD(2, 2) = -SL * CL * ST + CM * CT
        TD(2, 3) = ST * SM
        TD(3, 1) = -CM * CL * CT + SL * ST
        TD(3, 2) = -SL * CL * CT - CM * ST
        TD(3, 3) = CT * SM

        ' The same 3x3 block rotates translations and rotations at both ends, filling the four
        ' diagonal blocks of TR.
        For K = 1 To 4
            For L = 1 To 3
                For LM = 1 To 3
                    TR(L + 3 * (K - 1), LM + 3 * (K - 1)) = TD(L, LM)
                Next LM
            Next L

        Next K

    End Sub

    Public Sub CHOL(ByRef A() As Double, ByVal N As Integer, ByRef IER As Integer)
        ''' <pre>
        ''' FACTORISATION DE CHOLESKI DE LA MATRICE DE RIGIDITE 
        ''' STOCKEE SOUS FORME BANDE SOUS LA FORME DE VECTEUR UNIQUE
        '''---------------------------------------------------------------------------------
        ''' </pre>
        Dim c, eps, d, a1, a2, le As Double
        Dim i, j, jj, k1 As Integer
        Dim ji, k, ij, kk As Long
        Dim NA As Long

        NA = N * (N + 1) / 2
        eps = 0.00001

        ' CONTROLE DE DIMENSION
        If N < 1 Then
            IER = -1
            Exit Sub
        End If

        ' FACTORISATION DE CHOLESKI

        IER = 0
        ji = 0
        For j = 1 To N
            ' ji walks the diagonal positions j(j+1)/2; k starts there and steps by i, moving down
            ' column j one row at a time.
            ji = ji + j
            k = ji
            jj = j - 1
            le = Math.Abs(eps * A(ji))
            For i = j To N
                d = 0.0

                If (jj = 0) Then ' isole le 1er terme de la somme
                Else
                    For k1 = 1 To jj
                        ij = ji - k1
                        kk = k - k1
                        a1 = A(ij)
                        a2 = A(kk)
                        d = d + a1 * a2
                    Next k1
                End If

                d = A(k) - d

                If (i <> j) Then 'le coef in inverse
                    ' c still holds 1/L(j, j), since i = j is always the first pass of this loop.
                    A(k) = d * c
                Else ' la diagonale est traitee a part

                    ' A pivot reduced to at most eps (1e-5) of its original diagonal records IER =
                    ' j - 1 for the first such column and keeps it. Only a pivot at or below zero
                    ' stops with IER = -1.
                    If (d <= le) Then

                        If (d <= 0.0) Then
                            IER = -1
                            Exit Sub
                        End If

                        If (IER <= 0) Then
                            IER = j - 1
                        End If

                    End If

                    c = Math.Sqrt(d)
                    A(ji) = c
                    c = 1.0 / c

                End If

                k = k + i
            Next i
        Next j

        For k1 = 1 To NA

            If (Math.Abs(A(k1)) < 0.000000001) Then
                A(k1) = 0.0
            End If
        Next k1
    End Sub


    Public Sub MATRES(ByRef C() As Double, ByVal BB(,) As Double, ByVal NDDLB As Integer, ByRef IER As Integer)
        ''' <pre>
        ''' RESOLUTION DU SYSTEME LINEAIRE (AX=B) AVEC A MATRICE 
        ''' SYMETRIQUE STOCKEE SOUS LA FORME D'UN VECTEUR
        '''---------------------------------------------------------------------------------
        ''' SORTIES -> MATRICE INVERSE IA()
        '''           -> MATRICE SOLUTION B()
        ''' VARIABLES LOCALES ET RECUPEREES
        ''' NB      TAILLE DU STOCKAGE SYMETRIQUE DE LA MATRICE A
        ''' NDIM    TAILLE DE LA MATRICE A 
        ''' A(NB)   MATRICE A FACTORISEE 
        ''' EX: A=MATRICE BB();  B= MATRICE C()   (A*X=B)
        ''' Z(NDIM) SECOND MEMBRE
        ''' X(NDIM) MATRICE SOLUTIONS
        '''---------------------------------------------------------------------------------
        ''' </pre>

        Dim NB, NDIM As Integer
        Dim A(), Z(), X(), ZJ() As Double
        Dim j, j1, j0, n, m, i As Integer
        Dim ij, I1, K As Integer

        '--------------------------------------------------------------------------------

        NDIM = NDDLB
        ' For NDIM = 12 this is 78, the fixed size of A and ZJ, so NDIM may not exceed 12.
        NB = NDIM * (NDIM + 1) / 2
        ReDim Z(12)
        ReDim X(12)

        '--------------------------------------------------------------------------------
        ReDim A(78)
        ReDim ZJ(78)
        K = 0

        For j = 1 To NDIM
            For ij = 1 To j
                K = K + 1
                ZJ(K) = BB(j, ij)
            Next ij
        Next j

        For j = 1 To NB
            A(j) = ZJ(j)
        Next j

        For j = 1 To NDIM
            ' The end springs C go on the diagonal of a copy, A = K + C. Each pass below solves (K
            ' + C) z = K e_j0 and scales z by C. BB therefore becomes C (K + C)^-1 K, the bar
            ' stiffness in series with its end springs. A RIGID spring leaves a freedom almost
            ' unchanged; ARTIC (0.0001) nearly zeroes it, which releases that end freedom.
            A(IndL(j, j)) = ZJ(IndL(j, j)) + C(j)
        Next j

        '--------------------------------------------------------------------------------
        CHOL(A, NDIM, IER)
        'Factorisation de Cholesky des lignes et colonnes
        If IER <> 0 Then
        Else
            '--------------------------------------------------------------------------------
            'Resolution du systeme de cholesky
            'Remontée des colonnes
            For j0 = NDIM To 1 Step -1
                '----------------------------------------------
                If (j0 <> 1) Then
                    For m = 1 To j0 - 1
                        Z(m) = ZJ(IndL(j0, m))
                    Next m
                End If
                For n = j0 To NDIM
                    Z(n) = ZJ(IndL(n, j0))
                Next n
                '----------------------------------------------
                X(1) = Z(1) / A(1)
                For j = 2 To NDIM
                    X(j) = Z(j)
                    For j1 = 1 To j - 1
                        X(j) = X(j) - A(IndL(j, j1)) * X(j1)
                    Next j1
                    X(j) = X(j) / A(IndL(j, j))
                Next j
                '----------------------------------
                Z(NDIM) = X(NDIM) / A(IndL(NDIM, NDIM))
                For i = NDIM - 1 To 1 Step -1
                    Z(i) = X(i)
                    For j = i + 1 To NDIM
                        Z(i) = Z(i) - A(IndL(j, i)) * Z(j)
                    Next j
                    Z(i) = Z(i) / A(IndL(i, i))
                Next i
                '----------------------------------
                For I1 = j0 To NDIM
                    ' Column j0 is written back in place, only on and below its diagonal. Later
                    ' passes use smaller j0 and read row j0' left of its diagonal and column j0'.
                    ' Neither has been overwritten yet, which is why the columns run from NDIM
                    ' down to 1.
                    ZJ(IndL(I1, j0)) = Z(I1) * C(I1)
                Next I1
                '----------------------------------------------
            Next j0

            '-----------------------------------------------------------------------------------------------------------
            K = 0
            'Transposer la matrice ZJ en matrice carree BB
            For i = 1 To NDIM
                For j = 1 To i
                    K = K + 1
                    BB(i, j) = ZJ(K)
                    BB(j, i) = ZJ(K)
                Next j
            Next i

        End If
    End Sub

    Public Function IndL(ByVal I, ByVal J) As Long
        ' Position of (I, J), J <= I, in a lower triangle packed row by row: (3, 2) gives 3 + 2 =
        ' 5. I*(I-1) is always even, so the division is exact.
        IndL = ((I * (I - 1)) / 2) + J
    End Function

    Public Sub DEPRES(ByVal NBT As Integer, ByVal SOL(,) As Double, ByVal RESB(,) As Double, ByVal NDDLB As Integer, ByVal CALSOL() As Boolean)
        ''' <pre>  
        '''-----------------------------------------------------------------------------   
        ''' VERIFICATION DE LA STABILITE DU PORTIQUE 
        ''' ON LE DEFORME DE MANIERE AUTOMATIQUE 
        '''-----------------------------------------------------------------------------   
        ''' </pre>
        Dim K, I, L As Integer
        Dim RESBI() As Double
        '''-----------------------------------------------------------------------------   
        ''' ON PASSE EN RADIANTS LES ROTATIONS A CHAQUE EXTREMITE DES ELEMENTS
        '''-----------------------------------------------------------------------------   

        ReDim RESBI(12)
        For K = 1 To NBT
            If CALSOL(K) Then


                For I = 1 To NDDLB
                    If RESB(I, K) = -1 Then
                        RESBI(I) = RIGID
                    ElseIf RESB(I, K) = 0 Then
                        RESBI(I) = ARTIC
                    Else
                        RESBI(I) = RESB(I, K)
                    End If
                Next I


                For L = 1 To NDDLB
                    'selon l'extrémité de la barre
                    Select Case L
                        Case 1, 2, 3, 4, 5, 6
                            ' End force over end-spring stiffness is that spring's deformation:
                            ' near zero at a rigid end, the relative movement at a release.
                            SOL(L, K) = SOL(L, K) / RESBI(L)

                        Case 7, 8, 9, 10, 11, 12
                            SOL(L, K) = -SOL(L, K) / RESBI(L)

                    End Select
                Next L
            End If
        Next K

        'Fin de la subroutine DEPRES

    End Sub


End Module
