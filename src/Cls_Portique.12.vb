Option Explicit On
Imports System.Math
Imports Cticm.Modal2D
Imports Cticm.Analys2D
Imports System.Resources


Partial Public Class Cls_Portique

#Region "Methodes"

#Region "Calcule de la position des noeuds physique du portique"

    ''' <summary>
    ''' Calcule de la position des noeuds physique
    ''' </summary>
    Public Sub CalculePositionNoeudPhysique(ByVal MyTypeDeDimensions As enu_TypeOfDimensions, ByVal MyEpLongpan As Double, ByVal MyLargeur As Double, ByVal MylAcrotere As Boolean, ByVal MyHAcrotere As Double, ByVal MyHPoteaux As Double, ByVal MyParameters As STRUC_Parameters, ByVal lFloorLevelRecal As Boolean)

        Dim Mylongueur As Double, MypenteIntroduite As Double, MysIntersection As Double, MyX As Double, MyY As Double, MyR As Double
        Dim MyXSi As Double, MyYSi As Double, _
            a As Double, b As Double, c As Double, d As Double, g As Double, MyH As Double, _
            NoeudHSiPrecedent As Double, NoeudBSiPrecedent As Double, _
            MyYG As Double, MyYD As Double, _
            MyHFaitage As Double, HPoteaux As Double, HPoteauxInt As Double
        Dim i, j, ii As Integer

        'POUTRES
        '---------------------------------------------------------------------------------
        For i = 0 To Poteaux.Count - 2
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Spécifications
            '
            ' L'élément impose la position
            ' L'élément est centré sur la ligne moyenne
            ' MysIntersection : Distance de l'intersection des médianes au faitage
            '
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'La poutre gauche
            Poutres(2 * i).Type = enu_TypeElement.Poutre
            'Point B noeud : point haut extérieur de la poutre
            MyX = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + Poteaux(i).Section.H / 2
            ''''''''''''''''''''
            'Recherche du point D : cote intérieur du poteau gauche
            MyY = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + pFaitage(i) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur))
            'Point B noeudSi : intersection me la médiane avec le cote intérieur du poteau.
            MyYSi = MyY
            'Point A : point haut intérieur de la poutre
            MyXSi = MyX
            'Cote des poteaux
            'La Hauteur interieur des poteaux doit prendre en compte la hauteur du faitage (Ok)
            HPoteaux = MyHPoteaux
            'Hauteur du faitage
            MyHFaitage = HFaitage(i)
            'La Hauteur du faitage du portique.(Ok)
            'La Hauteur du faitage doit prendre en compte l'inclinaison de la médiane (Ok)
            If IsGreater(Poteaux(i + 1).Section.H / 2 - Poteaux(i).Section.H / 2, (1 - 2 * pFaitage(i)) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur))) Then
                'Calcule de la pente de la medianne
                MypenteIntroduite = Atan((HFaitage(i) - MyHPoteaux) / ((1 - pFaitage(i)) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)) - Poteaux(i + 1).Section.H / 2))
                'Calcul de la coordonnée du point A' (sur le bord supérieur de la médiane)
                MysIntersection = MyHFaitage - Poutres(2 * i + 1).Section.H / Cos(MypenteIntroduite) / 2
                'h est la hauteur de la section de la poutre
                MyH = Poutres(2 * i).Section.H
                ' This block runs only when the half-depth difference of the two columns exceeds
                ' (1 - 2·pFaitage) times the span. When both sides are equal, neither this block
                ' nor the right-rafter one runs. It solves a·t² - 2·b·t + c = 0 for t, the height
                ' above MysIntersection of a point on a circle of radius H/2 centred at (MyY,
                ' MysIntersection).
                a = (HPoteaux - MysIntersection) ^ 2 + (MyX - MyY) ^ 2
                b = (MyH / 2) ^ 2 * (HPoteaux - MysIntersection)
                c = (MyH / 2) ^ 2 * ((MyH / 2) ^ 2 - (MyX - MyY) ^ 2)
                ' A negative d makes d ^ 0.5 NaN, and that NaN passes into MyHFaitage and every
                ' node built from it.
                d = b ^ 2 - a * c
                'La solution est : x = (b + d^0.5)/a
                NoeudHSiPrecedent = (b + d ^ 0.5) / a + MysIntersection
                ' The negative root puts the point left of the ridge line. The right rafter takes
                ' the positive root.
                NoeudBSiPrecedent = -(((MyH / 2) ^ 2 - (NoeudHSiPrecedent - MysIntersection) ^ 2) ^ 0.5) + MyY
                ' Extends the line from the column top (MyX, HPoteaux) through the circle point to
                ' the ridge vertical x = MyY. This gives the corrected ridge height used for the
                ' slope below.
                MyHFaitage = (NoeudHSiPrecedent - HPoteaux) / (NoeudBSiPrecedent - MyX) * (MyY - MyX) + HPoteaux
            End If
            'Le Noeud B est le point de départ d'un poteau repéré par HFaitage et par HPoteaux

            'Le Calcule de l'angle doit prendre en compte la hauteur du faitage
            MypenteIntroduite = Atan((MyHFaitage - HPoteaux) / (MyY - MyX))
            ' Angle is set here because the depth terms below divide by Cos(Angle).
            Poutres(2 * i).Angle = MypenteIntroduite

            'Calcule des points de repère des poteaux
            g = MyHFaitage - Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle)
            HPoteauxInt = HPoteaux - Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle)

            'Creations du noeud non actif
            With Poutres(2 * i)
                'Le Noeud A est le point de départ d'un poteau repéré par HPoteaux
                .Noeud(0).X = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)
                'Le Calcule de HPoteaux doit prendre en compte la hauteur du faitage
                .Noeud(0).Y = MyHPoteaux - Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle) / 2 _
                - Poteaux(i).Section.H / 2 * Tan(Poutres(2 * i).Angle)
                If Jarrets(2 * i).lJarret Then
                    'Ajustement de la longueur du poteau
                    'Appel de la méthode pour determiner l'angle du Jarret
                    Poutres(2 * i).AngleJarret = Atan((.Noeud(0).Y + Poteaux(i).Section.H / 2 * Tan(Poutres(2 * i).Angle) + Jarrets(2 * i).Lh * Sin(Poutres(2 * i).Angle) - (MyHPoteaux - Jarrets(2 * i).Dh / 2)) / (Jarrets(2 * i).Lh * Cos(Poutres(2 * i).Angle)))

                    ' AngleJarret must already be set because MyR depends on it. MyR is how far
                    ' the rafter end node is pulled back along the rafter axis to the haunch.
                    MyR = (.Noeud(0).Y - (MyHPoteaux - Jarrets(2 * i).Dh / 2 - Poteaux(i).Section.H / 2 * Tan(Poutres(2 * i).AngleJarret))) * Sin(Poutres(2 * i).Angle)
                    .Noeud(0).X = .Noeud(0).X - MyR * Cos(Poutres(2 * i).Angle)
                    .Noeud(0).Y = .Noeud(0).Y - MyR * Sin(Poutres(2 * i).Angle)
                Else
                    ' With no haunch, the end node is not moved and the restraint zone below gets
                    ' no extra length.
                    MyR = 0
                End If
            End With
            'Points de repère des noeuds
            With Poutres(2 * i)
                ' Ridge X is the pFaitage fraction of the span from the left column. Columns at 0
                ' and 20 with pFaitage 0.5 give 10.
                .Noeud(1).X = MyY
                ' Midpoint between the top-edge height MyHFaitage and the bottom edge g, which is
                ' the rafter axis at the ridge.
                .Noeud(1).Y = (MyHFaitage + g) / 2
            End With

            'Calcule de l'angle du Jarret des lucarnes
            If JarretsFaitage(i).lJarret Then
                ' Uses Angle, so it must follow the line that sets it.
                Poutres(2 * i).AngleJarretFaitage = Atan((JarretsFaitage(i).Lh * Sin(Poutres(2 * i).Angle) - (JarretsFaitage(i).Dh / 2 - Poutres(2 * i).Section.H / 2 / Cos(Poutres(2 * i).Angle))) / (JarretsFaitage(i).Lh * Cos(Poutres(2 * i).Angle)))
            End If

            ' Read only after both end nodes are placed.
            Poutres(2 * i).Longueur = Poutres(2 * i).PhysicalLength

            ' On alloue de la longueur pour accrocher une lucarne
            Poutres(2 * i).ZoneMaintiens.Lgauche = MyR + Poteaux(i).Section.H / 2 / Cos(MypenteIntroduite) + Poutres(2 * i).Section.H / 2 * Tan(MypenteIntroduite)
            ' The ridge end reserves only the slope offset of half the rafter depth. The column
            ' end on the previous line also adds MyR and the column half-width measured along the
            ' rafter.
            Poutres(2 * i).ZoneMaintiens.Ldroite = Tan(MypenteIntroduite) * Poutres(2 * i).Section.H / 2
            'Homothetie pour placer les maintiens sur la poutre
            Mylongueur = Poutres(2 * i).PhysicalLength / Poutres(2 * i).Maintiens(Poutres(2 * i).Maintiens.Count - 1).Position
            ' The scale factor is the physical length over the last restraint's position, which is
            ' taken as the member end. For example, a last restraint at 10 and a physical length
            ' of 12.5 give 1.25, so a restraint at 4 moves to 5. The loads below use the same
            ' factor. The last restraint position must be nonzero.
            For j = 0 To Poutres(2 * i).Maintiens.Count - 1
                Poutres(2 * i).Maintiens(j).Position *= Mylongueur
            Next j
            'Homothetie pour placer les charges concentrées sur la poutre
            For j = 0 To Poutres(2 * i).ChargesConcentrees.Count - 1
                Poutres(2 * i).ChargesConcentrees(j).x *= Mylongueur
            Next j
            'Homothetie pour placer les charges reparties sur la poutre
            For j = 0 To Poutres(2 * i).ChargesReparties.Count - 1
                Poutres(2 * i).ChargesReparties(j).x1 *= Mylongueur
                Poutres(2 * i).ChargesReparties(j).x2 *= Mylongueur
            Next j
            'Forces du au poids propre de la poutre
            With Poutres(2 * i).ChargesReparties(0)
                ' Distributed load 0 is reserved for self-weight. Its x1 and x2 were scaled above
                ' and are overwritten here, so at least one distributed load must exist.
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0.0
                .qh2 = 0.0
                ' Uniform downward load proportional to section area, with the same factor on
                ' every member. For example, A = 0.005 gives -385.0425.
                .qv1 = -77008.5 * Poutres(2 * i).Section.A
                .qv2 = -77008.5 * Poutres(2 * i).Section.A
                .x1 = 0.0
                .x2 = Poutres(2 * i).Longueur
                ' lActive follows the class-level lDeadWeight switch, while the load's own
                ' lDeadWeight flag is always set so the entry stays marked as self-weight.
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Spécifications
            '
            ' L'élément impose la position
            ' L'élément est centré sur la ligne moyenne
            ' MysIntersection : Distance de l'intersection des médianes au faitage
            '
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '
            'Calcul des coordonnées du noeud A de la poutre droite
            Poutres(2 * i + 1).Type = enu_TypeElement.Poutre
            ' The right rafter starts at the left rafter's ridge node, so both rafters meet at one
            ' point.
            Poutres(2 * i + 1).Noeud(0) = Poutres(2 * i).Noeud(1)

            'Point B noeud : W0 point haut extérieur de la poutre
            MyX = yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - Poteaux(i + 1).Section.H / 2
            'Recherche du point D : cote intérieur du poteau droit
            MyY = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + pFaitage(i) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur))
            'Point B noeudSi : intersection me la médiane avec le cote intérieur du poteau.
            MyYSi = MyY
            'Point A : point W0
            MyXSi = MyX
            'Cote des poteaux
            'La Hauteur interieur des poteaux doit prendre en compte la hauteur du faitage (Ok)
            HPoteaux = MyHPoteaux
            'Hauteur du faitage
            MyHFaitage = HFaitage(i)
            'La Hauteur du faitage du portique.(Ok)
            'La Hauteur du faitage doit prendre en compte l'inclinaison de la médiane (Ok)
            If IsSmaller(Poteaux(i + 1).Section.H / 2 - Poteaux(i).Section.H / 2, (1 - 2 * pFaitage(i)) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur))) Then
                'Calcule de la pente de la medianne
                MypenteIntroduite = Atan((HFaitage(i) - MyHPoteaux) / (pFaitage(i) * (yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)) - Poteaux(i).Section.H / 2))
                'Calcul de la coordonnée du point A' (sur le bord supérieur de la médiane)
                MysIntersection = MyHFaitage - Poutres(2 * i).Section.H / Cos(MypenteIntroduite) / 2
                'h est la hauteur de la section de la poutre
                MyH = Poutres(2 * i + 1).Section.H
                a = (HPoteaux - MysIntersection) ^ 2 + (MyX - MyY) ^ 2
                b = (MyH / 2) ^ 2 * (HPoteaux - MysIntersection)
                c = (MyH / 2) ^ 2 * ((MyH / 2) ^ 2 - (MyX - MyY) ^ 2)
                d = b ^ 2 - a * c
                'La solution est : x = (b + d^0.5)/a
                NoeudHSiPrecedent = (b + d ^ 0.5) / a + MysIntersection
                ' Positive root: the mirror of the left rafter, with the point right of the ridge
                ' line.
                NoeudBSiPrecedent = ((MyH / 2) ^ 2 - (NoeudHSiPrecedent - MysIntersection) ^ 2) ^ 0.5 + MyY
                MyHFaitage = (NoeudHSiPrecedent - HPoteaux) / (NoeudBSiPrecedent - MyX) * (MyY - MyX) + HPoteaux
            End If

            ' Calcule de la pente de la poutre
            MypenteIntroduite = Atan((MyHFaitage - HPoteaux) / (MyX - MyY))
            ' The right-rafter angle is stored negative. Later expressions negate it again to get
            ' a positive slope for Tan and Cos.
            Poutres(2 * i + 1).Angle = -MypenteIntroduite

            ' The ridge haunch angle uses this rafter's Angle, so it must come after Angle is
            ' assigned.
            If JarretsFaitage(i).lJarret Then
                'Appel de la méthode pour determiner l'angle du Jarret
                Poutres(2 * i + 1).AngleJarretFaitage = -Atan((JarretsFaitage(i).Lh * Sin(-Poutres(2 * i + 1).Angle) - (JarretsFaitage(i).Dh / 2 - Poutres(2 * i + 1).Section.H / 2 / Cos(-Poutres(2 * i + 1).Angle))) / (JarretsFaitage(i).Lh * Cos(-Poutres(2 * i + 1).Angle)))
            End If

            'Creations du noeud non actif
            With Poutres(2 * i + 1)
                'Le Noeud A est le point de départ d'un poteau repéré par HPoteau
                .Noeud(1).X = yPoteau(i + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur)
                ' The axis end sits over the right column centreline: half the rafter's vertical
                ' depth and the rise over half the column depth are taken off the column top.
                .Noeud(1).Y = MyHPoteaux - Poutres(2 * i + 1).Section.H / Cos(-Poutres(2 * i + 1).Angle) / 2 - Poteaux(i + 1).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle)
                'Ajustement de la longueur du poteau
                If Jarrets(2 * i + 1).lJarret Then
                    'Appel de la méthode pour determiner l'angle du Jarret
                    Poutres(2 * i + 1).AngleJarret = -Atan((.Noeud(1).Y + Poteaux(i + 1).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle) + Jarrets(2 * i + 1).Lh * Sin(-Poutres(2 * i + 1).Angle) - (MyHPoteaux - Jarrets(2 * i + 1).Dh / 2)) / (Jarrets(2 * i + 1).Lh * Cos(-Poutres(2 * i + 1).Angle)))
                    MyR = (.Noeud(1).Y - (MyHPoteaux - Jarrets(2 * i + 1).Dh / 2 - Poteaux(i + 1).Section.H / 2 * Tan(-Poutres(2 * i + 1).AngleJarret))) * Sin(-Poutres(2 * i + 1).Angle)
                Else
                    MyR = 0
                End If
                ' Moves the end node along the rafter axis by MyR.
                .Noeud(1).X = .Noeud(1).X + (MyR * Cos(-Poutres(2 * i + 1).Angle))
                .Noeud(1).Y = .Noeud(1).Y - (MyR * Sin(-Poutres(2 * i + 1).Angle))

            End With

            Poutres(2 * i + 1).Longueur = Poutres(2 * i + 1).PhysicalLength
            ' Mirror of the left rafter: the ridge-side zone is here, and the column-side zone
            ' with MyR is on the next line.
            Poutres(2 * i + 1).ZoneMaintiens.Lgauche = Tan(MypenteIntroduite) * Poutres(2 * i + 1).Section.H / 2
            Poutres(2 * i + 1).ZoneMaintiens.Ldroite = MyR + Poteaux(i + 1).Section.H / 2 / Cos(-Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle)

            'Homothetie pour placer les maintiens sur la poutre
            Mylongueur = Poutres(2 * i + 1).PhysicalLength / Poutres(2 * i + 1).Maintiens(Poutres(2 * i + 1).Maintiens.Count - 1).Position
            For j = 0 To Poutres(2 * i + 1).Maintiens.Count - 1
                Poutres(2 * i + 1).Maintiens(j).Position *= Mylongueur
            Next j
            'Homothetie pour placer les charges concentrées sur la poutre
            For j = 0 To Poutres(2 * i + 1).ChargesConcentrees.Count - 1
                Poutres(2 * i + 1).ChargesConcentrees(j).x *= Mylongueur
            Next j
            'Homothetie pour placer les charges reparties sur la poutre
            For j = 0 To Poutres(2 * i + 1).ChargesReparties.Count - 1
                Poutres(2 * i + 1).ChargesReparties(j).x1 *= Mylongueur
                Poutres(2 * i + 1).ChargesReparties(j).x2 *= Mylongueur
            Next j
            'Forces du au poids propre de la poutre
            With Poutres(2 * i + 1).ChargesReparties(0)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0.0
                .qh2 = 0.0
                .qv1 = -77008.5 * Poutres(2 * i + 1).Section.A
                .qv2 = -77008.5 * Poutres(2 * i + 1).Section.A
                .x1 = 0.0
                .x2 = Poutres(2 * i + 1).Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With

        Next

        ' Column i has a left rafter 2i-1 only if i > 0, and a right rafter 2i only if i is below
        ' the last index.
        For i = 0 To Poteaux.Count - 1
            'POTEAUX
            '---------------------------------------------------------------------------------
            Poteaux(i).Type = enu_TypeElement.Poteau
            'Le Noeud A est le point de départ d'un poteau repéré par HPoteaux
            Poteaux(i).Noeud(0).X = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)
            Poteaux(i).Noeud(0).Y = zPiedsPoteaux(i)
            'Le Noeud B est le point d'arriver du poteau et est situé sous la pointe de la poutre
            Poteaux(i).Noeud(1).X = yPoteau(i, MyTypeDeDimensions, MyEpLongpan, MyLargeur)
            'Le Calcule de HPoteaux doit prendre en compte la hauteur du faitage
            If i > 0 Then
                If Jarrets(2 * i - 1).lJarret Then
                    'Appel de la méthode pour determiner l'angle du Jarret
                    MyYG = MyHPoteaux - Jarrets(2 * i - 1).Dh / 2 - Poteaux(i).Section.H / 2 * Tan(-Poutres(2 * i - 1).AngleJarret)
                Else
                    MyYG = MyHPoteaux - Poutres(2 * i - 1).Section.H / Cos(-Poutres(2 * i - 1).Angle) / 2 - Poteaux(i).Section.H / 2 * Tan(-Poutres(2 * i - 1).Angle)
                End If
            End If
            If i < Poteaux.Count - 1 Then
                If Jarrets(2 * i).lJarret Then
                    'Appel de la méthode pour determiner l'angle du Jarret
                    MyYD = MyHPoteaux - Jarrets(2 * i).Dh / 2 - Poteaux(i).Section.H / 2 * Tan(Poutres(2 * i).AngleJarret)
                Else
                    MyYD = MyHPoteaux - Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle) / 2 - Poteaux(i).Section.H / 2 * Tan(Poutres(2 * i).Angle)
                End If
                If i = 0 Then
                    ' The first column carries only a right rafter.
                    Poteaux(i).Noeud(1).Y = MyYD
                Else
                    ' An inner column stops at the lower of the two rafter axis heights it
                    ' supports.
                    Poteaux(i).Noeud(1).Y = Min(MyYG, MyYD)
                End If
            Else
                ' The last column carries only a left rafter.
                Poteaux(i).Noeud(1).Y = MyYG
            End If
            '
            Poteaux(i).Longueur = MyHPoteaux - zPiedsPoteaux(i)

            ' On alloue de la longueur pour accrocher une lucarne
            Poteaux(i).ZoneMaintiens.Lgauche = 0
            If i < Poteaux.Count - 1 Then
                If Jarrets(2 * i).lJarret Then
                    ' The top restraint zone takes the deeper connection on either side: the
                    ' haunch depth if there is one, otherwise the rafter's vertical depth.
                    Poteaux(i).ZoneMaintiens.Ldroite = Jarrets(2 * i).Dh
                Else
                    Poteaux(i).ZoneMaintiens.Ldroite = Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle)
                End If
            End If
            If i > 0 Then
                If Jarrets(2 * i - 1).lJarret Then
                    Poteaux(i).ZoneMaintiens.Ldroite = Max(Poteaux(i).ZoneMaintiens.Ldroite, Jarrets(2 * i - 1).Dh)
                Else
                    Poteaux(i).ZoneMaintiens.Ldroite = Max(Poteaux(i).ZoneMaintiens.Ldroite, Poutres(2 * i - 1).Section.H / Cos(-Poutres(2 * i - 1).Angle))
                End If
            End If
            'Homothetie pour placer les charges concentrées sur la poteau
            Mylongueur = Poteaux(i).Longueur / Poteaux(i).ChargesReparties(0).x2
            ' Column loads are scaled by Longueur over the previous self-weight end x2, not by the
            ' restraint ratio. x2 must be nonzero, and this must run before x2 is overwritten
            ' below.
            For j = 0 To Poteaux(i).ChargesConcentrees.Count - 1
                Poteaux(i).ChargesConcentrees(j).x *= Mylongueur
            Next j
            'Homothetie pour placer les charges reparties sur la poteau
            For j = 0 To Poteaux(i).ChargesReparties.Count - 1
                Poteaux(i).ChargesReparties(j).x1 *= Mylongueur
                Poteaux(i).ChargesReparties(j).x2 *= Mylongueur
            Next j
            'Forces du au poids propre des poteaux
            With Poteaux(i).ChargesReparties(0)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0.0
                .qh2 = 0.0
                .qv1 = -77008.5 * Poteaux(i).Section.A
                .qv2 = -77008.5 * Poteaux(i).Section.A
                .x1 = 0.0
                .x2 = Poteaux(i).Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With

            'Homothetie pour placer les maintiens sur le poteau
            Mylongueur = Poteaux(i).PhysicalLength / Poteaux(i).Maintiens(Poteaux(i).Maintiens.Count - 1).Position
            'Supression des maintiens par defaut
            For j = Poteaux(i).Maintiens.Count - 2 To 1 Step -1
                ' Walks backward so RemoveAt does not shift entries not yet visited. Index 0 and
                ' the last entry are never removed, so the ends survive, including the one the
                ' scale factor was taken from.
                If Poteaux(i).Maintiens(j).lDefaut Then
                    Poteaux(i).Maintiens.RemoveAt(j)
                End If
            Next
            For j = 0 To Poteaux(i).Maintiens.Count - 1
                Poteaux(i).Maintiens(j).Position *= Mylongueur
            Next j
            'On met le maintien d'accrocher
            If (i < Poteaux.Count - 1) AndAlso ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                If lFloorLevelRecal Then
                    ' Rescales the floor level about the column foot with the restraint factor.
                    ' The offset from the foot to Position - H/2 is scaled, then the two terms are
                    ' added back.
                    PoutresPlancher(i).Position = (PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2) * Mylongueur + PoutresPlancher(i).Section.H / 2 + zPiedsPoteaux(i)
                End If
                'Recherche de la position du maintien sur le poteau
                ii = -1
                ' Finds the restraint interval that contains the floor beam's node level. The
                ' level must lie between the first and last restraints, otherwise ii stays -1.
                For j = 0 To Poteaux(i).Maintiens.Count - 2
                    If Poteaux(i).Maintiens(j).Position <= PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2 AndAlso Poteaux(i).Maintiens(j + 1).Position >= PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2 Then
                        ii = j
                        Exit For
                    End If
                Next
                ' A restraint closer than MyHPoteaux / (NBRESTRAINTSMAX + 1) is reused instead of
                ' adding a new one. For example, MyHPoteaux 6 with NBRESTRAINTSMAX 11 gives 0.5.
                ' Reused restraints are flagged lDefaut, so the removal pass above drops them on
                ' the next call unless they are an end.
                If Abs(PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2 - Poteaux(i).Maintiens(ii).Position) < MyHPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                    Poteaux(i).Maintiens(ii).lDefaut = True
                    Poteaux(i).Maintiens(ii).Type = enu_TypeMaintien.DeuxSemelles
                Else
                    If Abs(PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2 - Poteaux(i).Maintiens(ii + 1).Position) < MyHPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                        Poteaux(i).Maintiens(ii + 1).lDefaut = True
                        Poteaux(i).Maintiens(ii + 1).Type = enu_TypeMaintien.DeuxSemelles
                    Else
                        ' Inserting at ii + 1 keeps the list ordered by position.
                        Poteaux(i).Maintiens.Insert(ii + 1, New Cls_Maintien(PoutresPlancher(i).Position - zPiedsPoteaux(i) - PoutresPlancher(i).Section.H / 2, enu_TypeMaintien.DeuxSemelles, True))
                    End If
                End If
            End If
            ' Column i also takes the floor beam of the bay on its left.
            If (i > 0) AndAlso ElementEnTravee(i - 1) = enu_ElementEnTravee.PoutrePlancher Then
                'Recherche de la position du maintien sur le poteau
                ii = -1
                For j = 0 To Poteaux(i).Maintiens.Count - 2
                    ' The upper bound here is strict, unlike the search for the right-hand beam. A
                    ' level exactly on restraint j+1 therefore falls into the next interval.
                    If Poteaux(i).Maintiens(j).Position <= PoutresPlancher(i - 1).Position - zPiedsPoteaux(i) - PoutresPlancher(i - 1).Section.H / 2 AndAlso Poteaux(i).Maintiens(j + 1).Position > PoutresPlancher(i - 1).Position - zPiedsPoteaux(i) - PoutresPlancher(i - 1).Section.H / 2 Then
                        ii = j
                        Exit For
                    End If
                Next
                If Abs(PoutresPlancher(i - 1).Position - zPiedsPoteaux(i) - PoutresPlancher(i - 1).Section.H / 2 - Poteaux(i).Maintiens(ii).Position) < MyHPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                    Poteaux(i).Maintiens(ii).lDefaut = True
                    Poteaux(i).Maintiens(ii).Type = enu_TypeMaintien.DeuxSemelles
                Else
                    If Abs(PoutresPlancher(i - 1).Position - zPiedsPoteaux(i) - PoutresPlancher(i - 1).Section.H / 2 - Poteaux(i).Maintiens(ii + 1).Position) < MyHPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                        Poteaux(i).Maintiens(ii + 1).lDefaut = True
                        Poteaux(i).Maintiens(ii + 1).Type = enu_TypeMaintien.DeuxSemelles
                    Else
                        Poteaux(i).Maintiens.Insert(ii + 1, New Cls_Maintien(PoutresPlancher(i - 1).Position - zPiedsPoteaux(i) - PoutresPlancher(i - 1).Section.H / 2, enu_TypeMaintien.DeuxSemelles, True))
                    End If
                End If
            End If
            ' Columns and parapets are vertical (PI / 2), and floor beams are horizontal.
            Poteaux(i).Angle = PI / 2
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Next


        'On calcule la position des acrotères
        'Attention a ne pas faire de calcul d'intersection ???
        '---------------------------------------------------------------------------------
        If MylAcrotere Then
            AcrotereGauche.Type = enu_TypeElement.Acrotere
            ' The inward offset of half the parapet depth lines up the parapet's outer face with
            ' the first column's outer face.
            AcrotereGauche.Noeud(0).X = yPoteau(0, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - Poteaux(0).Section.H / 2 + AcrotereGauche.Section.H / 2
            AcrotereGauche.Noeud(0).Y = MyHPoteaux
            AcrotereGauche.Noeud(1).X = AcrotereGauche.Noeud(0).X
            ' The parapet rises MyHAcrotere above the column top, independent of the rafter
            ' geometry.
            AcrotereGauche.Noeud(1).Y = MyHPoteaux + MyHAcrotere
            AcrotereGauche.ZoneMaintiens.Lgauche = 0
            AcrotereGauche.ZoneMaintiens.Ldroite = MyHAcrotere
            'Homothetie pour placer les maintiens sur l'acrotere
            Mylongueur = AcrotereGauche.PhysicalLength / AcrotereGauche.Maintiens(AcrotereGauche.Maintiens.Count - 1).Position
            For j = 0 To AcrotereGauche.Maintiens.Count - 1
                AcrotereGauche.Maintiens(j).Position *= Mylongueur
            Next j
            'Homothetie pour placer les charges concentrées sur l'acrotere
            For j = 0 To AcrotereGauche.ChargesConcentrees.Count - 1
                AcrotereGauche.ChargesConcentrees(j).x *= Mylongueur
            Next j
            'Homothetie pour placer les charges reparties sur l'acrotere
            For j = 0 To AcrotereGauche.ChargesReparties.Count - 1
                AcrotereGauche.ChargesReparties(j).x1 *= Mylongueur
                AcrotereGauche.ChargesReparties(j).x2 *= Mylongueur
            Next j
            'Forces du au poids propre de l'acrotere
            With AcrotereGauche.ChargesReparties(0)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0.0
                .qh2 = 0.0
                .qv1 = -77008.5 * AcrotereGauche.Section.A
                .qv2 = -77008.5 * AcrotereGauche.Section.A
                .x1 = 0.0
                .x2 = AcrotereGauche.Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With
            AcrotereGauche.Angle = PI / 2
            'Appuit a Droite
            AcrotereDroite.Type = enu_TypeElement.Acrotere
            ' Mirror of the left parapet: its outer face lines up with the last column's outer
            ' face.
            AcrotereDroite.Noeud(0).X = yPoteau(Poteaux.Count - 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + Poteaux(Poteaux.Count - 1).Section.H / 2 - AcrotereDroite.Section.H / 2
            AcrotereDroite.Noeud(0).Y = MyHPoteaux
            AcrotereDroite.Noeud(1).X = AcrotereDroite.Noeud(0).X
            AcrotereDroite.Noeud(1).Y = MyHPoteaux + MyHAcrotere
            AcrotereDroite.ZoneMaintiens.Lgauche = 0
            AcrotereDroite.ZoneMaintiens.Ldroite = MyHAcrotere
            'Homothetie pour placer les maintiens sur l'acrotere
            Mylongueur = AcrotereDroite.PhysicalLength / AcrotereDroite.Maintiens(AcrotereDroite.Maintiens.Count - 1).Position
            For j = 0 To AcrotereDroite.Maintiens.Count - 1
                AcrotereDroite.Maintiens(j).Position *= Mylongueur
            Next j
            'Homothetie pour placer les charges concentrées sur l'acrotere
            For j = 0 To AcrotereDroite.ChargesConcentrees.Count - 1
                AcrotereDroite.ChargesConcentrees(j).x *= Mylongueur
            Next j
            'Homothetie pour placer les charges reparties sur l'acrotere
            For j = 0 To AcrotereDroite.ChargesReparties.Count - 1
                AcrotereDroite.ChargesReparties(j).x1 *= Mylongueur
                AcrotereDroite.ChargesReparties(j).x2 *= Mylongueur
            Next j
            'Forces du au poids propre de l'acrotere
            With AcrotereDroite.ChargesReparties(0)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0.0
                .qh2 = 0.0
                .qv1 = -77008.5 * AcrotereDroite.Section.A
                .qv2 = -77008.5 * AcrotereDroite.Section.A
                .x1 = 0.0
                .x2 = AcrotereDroite.Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With
            AcrotereDroite.Angle = PI / 2
        End If

        'Lucarnes au droit des poteaux
        For i = 0 To Poteaux.Count - 2

            'Le Calcule de la longueur doit prendre en compte l'inclinaison de la poutre et l'epaisseur des poteaux.
            PoutresPlancher(i).Longueur = (Poteaux(i + 1).Position - Poteaux(i + 1).Section.H / 2) _
            - (Poteaux(i).Position + Poteaux(i).Section.H / 2)
            'Calcule de la longueur du poteau de faitage sous la poutre la plus haute
            If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                ' The ridge post stops under the deeper rafter. Equal depths use the right rafter.
                If JarretsFaitage(i).lJarret Then
                    PoteauxFaitage(i).Longueur = HFaitage(i) - JarretsFaitage(i).Dh - PoteauxFaitage(i).Section.H / 2 * Tan(Poutres(2 * i).Angle) - zPiedsPoteauxFaitage(i)
                Else
                    ' Length is the ridge height minus the rafter's vertical depth, minus the
                    ' slope rise over half the post width, minus the post foot level.
                    PoteauxFaitage(i).Longueur = HFaitage(i) - Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle) - PoteauxFaitage(i).Section.H / 2 * Tan(Poutres(2 * i).Angle) - zPiedsPoteauxFaitage(i)
                End If
            ElseIf JarretsFaitage(i).lJarret Then
                PoteauxFaitage(i).Longueur = HFaitage(i) - JarretsFaitage(i).Dh - PoteauxFaitage(i).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle) - zPiedsPoteauxFaitage(i)
            Else
                PoteauxFaitage(i).Longueur = HFaitage(i) - Poutres(2 * i + 1).Section.H / Cos(-Poutres(2 * i + 1).Angle) - PoteauxFaitage(i).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle) - zPiedsPoteauxFaitage(i)
            End If

            If ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then

                PoteauxFaitage(i).Type = enu_TypeElement.PoteauFaitage
                'Le Noeud A est le point de départ d'un poteau repéré par HPoteaux
                PoteauxFaitage(i).Noeud(0).X = Poutres(2 * i).Noeud(1).X
                PoteauxFaitage(i).Noeud(0).Y = zPiedsPoteauxFaitage(i)
                'Le Noeud B est le point d'arriver du poteau et est situé sous la pointe de la poutre
                PoteauxFaitage(i).Noeud(1) = Poutres(2 * i).Noeud(1)

                ' On alloue de la longueur pour accrocher une lucarne
                PoteauxFaitage(i).ZoneMaintiens.Lgauche = 0
                If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                    PoteauxFaitage(i).ZoneMaintiens.Ldroite = Poutres(2 * i).Section.H / Cos(Poutres(2 * i).Angle) / 2 + PoteauxFaitage(i).Section.H / 2 * Tan(Poutres(2 * i).Angle)
                Else
                    PoteauxFaitage(i).ZoneMaintiens.Ldroite = Poutres(2 * i + 1).Section.H / Cos(-Poutres(2 * i + 1).Angle) / 2 + PoteauxFaitage(i).Section.H / 2 * Tan(-Poutres(2 * i + 1).Angle)
                End If

                'Homothetie pour placer les maintiens sur le poteau
                Mylongueur = PoteauxFaitage(i).PhysicalLength / PoteauxFaitage(i).Maintiens(PoteauxFaitage(i).Maintiens.Count - 1).Position
                For j = 0 To PoteauxFaitage(i).Maintiens.Count - 1
                    PoteauxFaitage(i).Maintiens(j).Position *= Mylongueur
                Next j
                'Homothetie pour placer les charges concentrées sur la poteau
                Mylongueur = PoteauxFaitage(i).Longueur / PoteauxFaitage(i).ChargesReparties(0).x2
                For j = 0 To PoteauxFaitage(i).ChargesConcentrees.Count - 1
                    PoteauxFaitage(i).ChargesConcentrees(j).x *= Mylongueur
                Next j
                'Homothetie pour placer les charges reparties sur la poteau
                For j = 0 To PoteauxFaitage(i).ChargesReparties.Count - 1
                    PoteauxFaitage(i).ChargesReparties(j).x1 *= Mylongueur
                    PoteauxFaitage(i).ChargesReparties(j).x2 *= Mylongueur
                Next j
                'Forces du au poids propre du poteau
                With PoteauxFaitage(i).ChargesReparties(0)
                    .iCasDeCharges = 0
                    .PositionVerticale = Enu_PositionsVerticales.CentreG
                    .Repere = Enu_Reperes.Globale
                    .qh1 = 0.0
                    .qh2 = 0.0
                    .qv1 = -77008.5 * PoteauxFaitage(i).Section.A
                    .qv2 = -77008.5 * PoteauxFaitage(i).Section.A
                    .x1 = 0.0
                    .x2 = PoteauxFaitage(i).Longueur
                    .lActive = lDeadWeight
                    .lDeadWeight = True
                End With
                PoteauxFaitage(i).Angle = PI / 2
            ElseIf ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then

                PoutresPlancher(i).Type = enu_TypeElement.PoutrePlancher
                'Le Noeud A est le point de départ d'un poteau repéré par HPoteaux
                PoutresPlancher(i).Noeud(0).X = Poteaux(i).Noeud(0).X
                ' Both ends are placed half a depth below Position, so the floor beam is
                ' horizontal.
                PoutresPlancher(i).Noeud(0).Y = PoutresPlancher(i).Position - PoutresPlancher(i).Section.H / 2
                'Le Noeud B est le point d'arriver du poteau et est situé sous la pointe de la poutre
                PoutresPlancher(i).Noeud(1).X = Poteaux(i + 1).Noeud(0).X
                PoutresPlancher(i).Noeud(1).Y = PoutresPlancher(i).Position - PoutresPlancher(i).Section.H / 2

                ' On alloue de la longueur pour accrocher une lucarne
                PoutresPlancher(i).ZoneMaintiens.Lgauche = Poteaux(i).Section.H / 2
                PoutresPlancher(i).ZoneMaintiens.Ldroite = Poteaux(i + 1).Section.H / 2

                'Homothetie pour placer les maintiens sur le poteau
                Mylongueur = PoutresPlancher(i).PhysicalLength / PoutresPlancher(i).Maintiens(PoutresPlancher(i).Maintiens.Count - 1).Position
                For j = 0 To PoutresPlancher(i).Maintiens.Count - 1
                    PoutresPlancher(i).Maintiens(j).Position *= Mylongueur
                Next j
                'Homothetie pour placer les charges concentrées sur la poteau
                Mylongueur = PoutresPlancher(i).Longueur / PoutresPlancher(i).ChargesReparties(0).x2
                For j = 0 To PoutresPlancher(i).ChargesConcentrees.Count - 1
                    PoutresPlancher(i).ChargesConcentrees(j).x *= Mylongueur
                Next j
                'Homothetie pour placer les charges reparties sur la poteau
                For j = 0 To PoutresPlancher(i).ChargesReparties.Count - 1
                    PoutresPlancher(i).ChargesReparties(j).x1 *= Mylongueur
                    PoutresPlancher(i).ChargesReparties(j).x2 *= Mylongueur
                Next j
                'Forces du au poids propre du poteau
                With PoutresPlancher(i).ChargesReparties(0)
                    .iCasDeCharges = 0
                    .PositionVerticale = Enu_PositionsVerticales.CentreG
                    .Repere = Enu_Reperes.Globale
                    .qh1 = 0.0
                    .qh2 = 0.0
                    .qv1 = -77008.5 * PoutresPlancher(i).Section.A
                    .qv2 = -77008.5 * PoutresPlancher(i).Section.A
                    .x1 = 0.0
                    .x2 = PoutresPlancher(i).Longueur
                    .lActive = lDeadWeight
                    .lDeadWeight = True
                End With
                PoutresPlancher(i).Angle = 0
            End If

        Next


        'Creation du modèle EF
        '---------------------------------------------------------------------------------
        CreationModeleEF(MylAcrotere, MyParameters, MyHPoteaux)

    End Sub

#End Region

#End Region

End Class
