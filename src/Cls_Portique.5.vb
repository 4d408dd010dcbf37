' Draws the support and joint symbols of a portal frame (parapets, column bases, ridge posts,
' rafter-to-column joints, ridge joints and floor-beam ends) onto a Graphics surface in model
' coordinates. DrawConnexions first derives a single symbol size h from the font height and the
' member section depths. It then walks the columns and bays in a fixed sequence, reading the
' shared member and joint collections of the class; the rafters are indexed 2*i for the left one
' of bay i and 2*i+1 for the right one. The selected connection (ConnectionActivee together with
' iTraveeSelectionnee) is drawn in the active colour and all others in the inactive colour. Fixed
' joints are drawn only when the supports and joints window is shown, and spring joints get a "K="
' stiffness label.
Option Strict On
Option Explicit On

Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP
Imports System.Windows.Forms
Imports System.Drawing

Imports VB = Microsoft.VisualBasic
Partial Public Class Cls_Portique

    'Les assemblages

#Region "Dessin des connexions"

    ''' <summary>
    ''' Dessin des appuis et des assemblages du portique
    ''' </summary>
    ''' <param name="MyBuilding">Batiment</param>
    ''' <param name="MyGr">Graphique d'affichage</param>
    ''' <param name="MyParAff">Parametres d'affichage</param>
    ''' <param name="FenetreActuelle">Fenetre/tab actuellement sélectionnée dans l'interface</param>
    ''' <param name="ConnectionActivee">Connection actuellement sélectionnée dans le ListView des assemblages</param>
    ''' <param name="iTraveeSelectionnee">Numéro de la travée sélectionnée</param>
    ''' <param name="lShowModeleEF">True si on affiche le modele par Elements Finis</param>
    ''' <remarks></remarks>
    Private Sub DrawConnexions(MyBuilding As Cls_Batiment, ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, FenetreActuelle As Enu_FenetreActuelle, ConnectionActivee As Enu_AppuisEtAssemblages, iTraveeSelectionnee As Integer, ByVal lShowModeleEF As Boolean)
        Dim i As Integer 'Compteur de poteaux

        Dim Xpied As Double
        Dim Zpied As Double
        Dim aFaitage As Double
        Dim HFaitageG As Double
        Dim HFaitageD As Double
        Dim BGauche As Double
        Dim BDroit As Double
        Dim zAssPiedsPoteaux As Double
        Dim yAssPoteaux As Double
        Dim XAssPoutrePoteau As Double
        Dim YAssPoutrePoteau As Double
        Dim XassTraverse As Double
        Dim zAssTraverseG As Double
        Dim zAssTraverseD As Double
        Dim HAssPiedsPoteaux As Double
        Dim HPlane As Double
        Dim DimensionImage As Double
        Dim RadiusAssemblage As Single
        Dim h As Double
        Dim NbPoteaux As Integer
        Dim yRessortG As Double
        Dim yRessortD As Double
        Dim XRessort As Double

        ' Poteaux.Count - 1 is the index of the last column, so the bay loops below run once per
        ' span lying between column i and column i+1.
        NbPoteaux = Poteaux.Count - 1

        'Dimensionnement des noeuds
        DimensionImage = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed 'Diamètre de noeud
        ' Gap used between a joint symbol or member face and its "K=" label.
        RadiusAssemblage = CSng(0.2 * DimensionImage)

        'Calcul de la hauteur de la planche
        h = -1
        For i = 0 To Poteaux.Count - 1
            If h = -1 OrElse AssPiedsPoteaux(i).Type <> enu_TypeAssemblage.Encastre AndAlso Poteaux(i).Section.H < h Then
                h = Poteaux(i).Section.H
            End If
        Next
        For i = 0 To Poutres.Count - 1
            If h = -1 OrElse AssPoutrePoteau(i).Type <> enu_TypeAssemblage.Encastre AndAlso Poutres(i).Section.H < h Then
                h = Poutres(i).Section.H
            End If
        Next
        For i = 0 To Poteaux.Count - 2
            If h = -1 OrElse ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage AndAlso PoteauxFaitage(i).Section.H < h Then
                h = PoteauxFaitage(i).Section.H
            End If
            If h = -1 OrElse ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher AndAlso PoutresPlancher(i).Section.H < h Then
                h = PoutresPlancher(i).Section.H
            End If
        Next
        ' h is capped at the text-based size so symbols never grow larger than a label. For
        ' example, h = 0.20 and DimensionImage = 0.50 keep 0.20; if no member was found, the text
        ' size is used.
        If h > -1 Then
            h = Math.Min(h, DimensionImage)
        Else
            h = DimensionImage
        End If

        'Dessin de l'acrotère gauche
        If MyBuilding.lAcrotere AndAlso MyBuilding.HAcrotere > 0 Then
            Zpied = MyBuilding.HPoteaux

            ' The left parapet starts at the outer (left) face of the first column, which is its
            ' axis minus half its depth, and extends inward by the parapet's own section depth.
            BGauche = yPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 'Extrémités de l'acrotère
            BDroit = BGauche + AcrotereGauche.Section.H

            ' A selected parapet is drawn in red whatever the current window; an unselected one is
            ' drawn only in the supports and joints window.
            If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_AcrotereGauche Then
                AddRectanglePlein(MyGr, Color.Red, BGauche, Zpied, BDroit, Zpied + AcrotereGauche.Section.H, MyParAff, False)
            ElseIf FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                AddRectanglePlein(MyGr, ColorAssemblageInactive, BGauche, Zpied, BDroit, Zpied + AcrotereGauche.Section.H, MyParAff, True)
            End If
            'Dessin de l'acrotère droit
            Zpied = MyBuilding.HPoteaux

            ' The right parapet mirrors the left one: it starts at the outer face of the last
            ' column and extends inward.
            BDroit = yPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2
            BGauche = BDroit - AcrotereDroite.Section.H

            If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_AcrotereDroite Then
                AddRectanglePlein(MyGr, Color.Red, BGauche, Zpied, BDroit, Zpied + AcrotereDroite.Section.H, MyParAff, False)
            ElseIf FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                AddRectanglePlein(MyGr, ColorAssemblageInactive, BGauche, Zpied, BDroit, Zpied + AcrotereDroite.Section.H, MyParAff, True)
            End If
        End If

        'Dessin des Rotules pieds de poteaux
        For i = 0 To AssPiedsPoteaux.GetUpperBound(0)
            ' Each base symbol is a 3h/4 square centred on the column axis (axis ± 3h/8) and
            ' spanning from the foot level up by 3h/4. Example: h = 0.4 gives a 0.3 square from
            ' zPiedsPoteaux to zPiedsPoteaux + 0.3, so HPlane is the foot level itself.
            zAssPiedsPoteaux = zPiedsPoteaux(i) + 3 * h / 4
            yAssPoteaux = yPoteau(i, MyBuilding) - 3 * h / 8
            HAssPiedsPoteaux = 3 * h / 4
            BDroit = yAssPoteaux + HAssPiedsPoteaux
            HPlane = zAssPiedsPoteaux - HAssPiedsPoteaux

            Select Case AssPiedsPoteaux(i).Type
                Case enu_TypeAssemblage.Encastre
                    ' Fixed bases are drawn only in the supports window, while pinned and spring
                    ' bases are drawn in every window.
                    If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                        ' Column i is the left support of bay i and the right support of bay i-1,
                        ' so a base is highlighted when either neighbouring bay is selected with
                        ' the matching left or right support.
                        If (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauGauche AndAlso i = iTraveeSelectionnee) OrElse
                            (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauDroit AndAlso i = iTraveeSelectionnee + 1) Then
                            AddRectanglePlein(MyGr, ColorAssemblageActive, yAssPoteaux, zAssPiedsPoteaux, BDroit, HPlane, MyParAff, True)
                        Else
                            AddRectanglePlein(MyGr, ColorAssemblageInactive, yAssPoteaux, zAssPiedsPoteaux, BDroit, HPlane, MyParAff, True)
                        End If
                    End If
                Case enu_TypeAssemblage.Articule
                    If (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauGauche AndAlso i = iTraveeSelectionnee) OrElse
                        (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauDroit AndAlso i = iTraveeSelectionnee + 1) Then
                        AddCirclePlein(MyGr, ColorAssemblageActive, yAssPoteaux, zAssPiedsPoteaux, HAssPiedsPoteaux, MyParAff, True, True)
                    Else
                        AddCirclePlein(MyGr, ColorAssemblageInactive, yAssPoteaux, zAssPiedsPoteaux, HAssPiedsPoteaux, MyParAff, True, True)
                    End If
                Case enu_TypeAssemblage.Ressort
                    If (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauGauche AndAlso i = iTraveeSelectionnee) OrElse
                        (ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauDroit AndAlso i = iTraveeSelectionnee + 1) Then
                        AddCircleRessort(MyGr, ColorAssemblageActive, yAssPoteaux, zAssPiedsPoteaux, HAssPiedsPoteaux, MyParAff, True, True)
                    Else
                        AddCircleRessort(MyGr, ColorAssemblageInactive, yAssPoteaux, zAssPiedsPoteaux, HAssPiedsPoteaux, MyParAff, True, True)
                    End If

                    ' For every column except the last, the label goes to the right of the symbol
                    ' and is left-aligned; the last column's label goes to its left and is
                    ' right-aligned, which keeps it inside the frame. The normal view measures
                    ' from the column faces, while the finite element view measures from the
                    ' symbol box edges.
                    If Not lShowModeleEF Then
                        If i < AssPiedsPoteaux.GetUpperBound(0) Then
                            AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2 + RadiusAssemblage, zAssPiedsPoteaux + HAssPiedsPoteaux, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                        Else
                            AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, yPoteau(i, MyBuilding) - Poteaux(i).Section.H / 2 - RadiusAssemblage, zAssPiedsPoteaux + HAssPiedsPoteaux, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
                        End If
                    Else
                        If i < AssPiedsPoteaux.GetUpperBound(0) Then
                            AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, BDroit + RadiusAssemblage, zAssPiedsPoteaux, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                        Else
                            AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, yAssPoteaux - RadiusAssemblage, zAssPiedsPoteaux, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
                        End If
                    End If
            End Select
        Next

        ' Rajout des connections poteaux traverses centrales
        For i = 0 To NbPoteaux - 1
            ' Only bays that carry a ridge post get a post base joint and a post head joint.
            If ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then

                ' The ridge lies at fraction pFaitage of the span measured from column i's axis.
                ' Example: axes at 0 and 20 with pFaitage = 0.5 put the ridge at 10.
                XassTraverse = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding))
                HFaitageD = HFaitage(i)
                ' The slope is taken from the deeper of the two rafters, measured from the inner
                ' face of its column at eaves height up to the ridge. Example: HPoteaux 6,
                ' HFaitage 8, column face at 0.15 and ridge at 10 give atan(2 / 9.85) ≈ 0.20 rad;
                ' Abs removes the sign for the right-hand case.
                If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                    Xpied = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2
                    HFaitageG = MyBuilding.HPoteaux
                    BDroit = Poutres(2 * i).Section.H
                    aFaitage = Math.Abs(Math.Atan((HFaitageD - HFaitageG) / (XassTraverse - Xpied)))
                Else
                    Xpied = yPoteau(i + 1, MyBuilding) - Poteaux(i + 1).Section.H / 2
                    HFaitageG = MyBuilding.HPoteaux
                    BDroit = Poutres(2 * i + 1).Section.H
                    aFaitage = Math.Abs(Math.Atan((HFaitageD - HFaitageG) / (Xpied - XassTraverse)))
                End If

                yAssPoteaux = XassTraverse - 3 * h / 8
                zAssPiedsPoteaux = zPiedsPoteauxFaitage(i) + 3 * h / 4

                ' The post head symbol is shifted left of the ridge axis by 3/8 of the ridge post
                ' depth, matching the 3/4-depth symbol drawn below.
                XAssPoutrePoteau = XassTraverse - PoteauxFaitage(i).Section.H / 2 + PoteauxFaitage(i).Section.H / 8

                ' The post head sits under the rafter: a haunch depth Dh is used when there is
                ' one, otherwise the deeper rafter's vertical depth H/cos(angle). Example: H = 0.5
                ' at 0.20 rad gives 0.5 / 0.980 ≈ 0.51 below the ridge.
                If JarretsFaitage(i).lJarret Then
                    YAssPoutrePoteau = HFaitageD - JarretsFaitage(i).Dh
                Else
                    YAssPoutrePoteau = HFaitageD - BDroit / Math.Cos(aFaitage)
                End If

                ' The post base and the post head are selected separately, through
                ' Appui_PoteauFaitage and Assemblage_PoteauFaitage respectively.
                If ConnectionActivee = Enu_AppuisEtAssemblages.Appui_PoteauFaitage AndAlso i = iTraveeSelectionnee Then
                    AddCirclePlein(MyGr, ColorAssemblageActive, yAssPoteaux, zAssPiedsPoteaux, 3 * h / 4, MyParAff, True, True)
                Else
                    AddCirclePlein(MyGr, ColorAssemblageInactive, yAssPoteaux, zAssPiedsPoteaux, 3 * h / 4, MyParAff, True, True)
                End If

                If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PoteauFaitage AndAlso i = iTraveeSelectionnee Then
                    AddCirclePlein(MyGr, ColorAssemblageActive, XAssPoutrePoteau, YAssPoutrePoteau, 3 * PoteauxFaitage(i).Section.H / 4, MyParAff, True, True)
                Else
                    AddCirclePlein(MyGr, ColorAssemblageInactive, XAssPoutrePoteau, YAssPoutrePoteau, 3 * PoteauxFaitage(i).Section.H / 4, MyParAff, True, True)
                End If
            End If
        Next

        'Dessin des rotules de raccordement poteaux traverses
        For i = 0 To NbPoteaux - 1

            ' Xpied is the right face of column i, which is where the left rafter of bay i meets
            ' it.
            Xpied = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2
            XassTraverse = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding))
            XAssPoutrePoteau = XassTraverse
            XRessort = Xpied

            HFaitageG = MyBuilding.HPoteaux
            HFaitageD = HFaitage(i)

            ' When the left rafter is the shallower one, the ridge top is set by the right rafter.
            ' Its slope and mid-depth point at the ridge are computed first. The left rafter's
            ' slope is then the line from the column face at eaves height to that point, corrected
            ' by asin(half its depth / line length), and HFaitageD becomes the top of the left
            ' rafter at the ridge.
            If Poutres(2 * i).Section.H < Poutres(2 * i + 1).Section.H Then
                aFaitage = Math.Atan((HFaitage(i) - MyBuilding.HPoteaux) / ((1 - pFaitage(i)) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) - Poteaux(i + 1).Section.H / 2))
                zAssTraverseD = HFaitageD - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage) / 2

                aFaitage = Math.Atan((zAssTraverseD - HFaitageG) / (XassTraverse - Xpied)) + Math.Asin((Poutres(2 * i).Section.H / 2) / Distance2points(Xpied, HFaitageG, XassTraverse, zAssTraverseD))
                HFaitageD = zAssTraverseD + Poutres(2 * i).Section.H / 2 / Math.Cos(aFaitage)
            Else
                aFaitage = Math.Atan((HFaitageD - HFaitageG) / (XassTraverse - Xpied))
            End If

            ' A haunch lowers the joint reference point by half of (haunch depth minus rafter
            ' vertical depth). Example: Dh = 1.0 and H/cos = 0.51 lower it by 0.245.
            If Jarrets(2 * i).lJarret Then
                HFaitageG = MyBuilding.HPoteaux - (Jarrets(2 * i).Dh - Poutres(2 * i).Section.H / Math.Cos(aFaitage)) / 2
            End If

            ' These are the rafter undersides at the ridge and at the column: each is the top
            ' minus the vertical depth H/cos(angle).
            yRessortD = HFaitageD - Poutres(2 * i).Section.H / Math.Cos(aFaitage)
            yRessortG = HFaitageG - Poutres(2 * i).Section.H / Math.Cos(aFaitage)
            ' A fixed joint is a rectangle from the column face at the rafter top down to its
            ' underside, with a width of 2/3 of that depth. Example: top 6.0 and underside 5.49
            ' give a width of 0.34.
            Select Case AssPoutrePoteau(2 * i).Type
                Case enu_TypeAssemblage.Encastre
                    If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                        If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseGauche AndAlso i = iTraveeSelectionnee Then
                            AddRectanglePlein(MyGr, ColorAssemblageActive, Xpied, HFaitageG, XRessort + (HFaitageG - yRessortG) * 2 / 3, yRessortG, MyParAff, True)
                        Else
                            AddRectanglePlein(MyGr, ColorAssemblageInactive, Xpied, HFaitageG, XRessort + (HFaitageG - yRessortG) * 2 / 3, yRessortG, MyParAff, True)
                        End If
                    End If
                Case enu_TypeAssemblage.Articule
                    If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseGauche AndAlso i = iTraveeSelectionnee Then
                        ' The symbol is placed at mid-depth of the rafter. As at the column bases,
                        ' the vertical position given is 3h/8 (half the 3h/4 symbol size) above
                        ' the intended centre.
                        AddCirclePlein(MyGr, ColorAssemblageActive, Xpied, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCirclePlein(MyGr, ColorAssemblageInactive, Xpied, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If
                Case enu_TypeAssemblage.Ressort
                    If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseGauche AndAlso i = iTraveeSelectionnee Then
                        AddCircleRessort(MyGr, ColorAssemblageActive, Xpied, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCircleRessort(MyGr, ColorAssemblageInactive, Xpied, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If
                    ' The label sits just right of the column face and is top-aligned at the
                    ' underside of the haunch, or of the rafter when there is no haunch.
                    If Jarrets(2 * i).lJarret Then
                        AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPoutrePoteau(2 * i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, XRessort + RadiusAssemblage, MyBuilding.HPoteaux - Jarrets(2 * i).Dh, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                    Else
                        AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPoutrePoteau(2 * i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, XRessort + RadiusAssemblage, MyBuilding.HPoteaux - Poutres(2 * i).Section.H / Math.Cos(aFaitage), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                    End If
                Case Else
            End Select
        Next

        'Rotules du faitage
        For i = 0 To NbPoteaux - 1

            Xpied = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2
            XassTraverse = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding))
            XAssPoutrePoteau = XassTraverse
            XRessort = Xpied

            HFaitageG = MyBuilding.HPoteaux
            HFaitageD = HFaitage(i)

            'Test des hauteurs pour déterminer l'angle et la hauteur des traverses
            If Poutres(2 * i).Section.H < Poutres(2 * i + 1).Section.H Then
                ' Here the denominator is negative, so the angle comes out negative. Only its
                ' cosine is used, and cosine is even, so the vertical depth H/cos is unaffected.
                ' The deeper right rafter then sets the ridge underside.
                aFaitage = Math.Atan((HFaitage(i) - MyBuilding.HPoteaux) / (-(1 - pFaitage(i)) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) + Poteaux(i + 1).Section.H / 2))
                zAssTraverseD = HFaitageD - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage)
                zAssTraverseG = HFaitageG - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage)
            Else
                aFaitage = Math.Atan((HFaitageD - HFaitageG) / (XassTraverse - Xpied))
                ' Otherwise the left rafter's slope and depth set the ridge underside
                ' zAssTraverseD.
                zAssTraverseD = HFaitageD - Poutres(2 * i).Section.H / Math.Cos(aFaitage)
                zAssTraverseG = HFaitageG - Poutres(2 * i).Section.H / Math.Cos(aFaitage)
            End If

            ' The ridge joint type is read per bay from AssFaitage(i), and not from the rafter
            ' joints.
            Select Case AssFaitage(i).Type

                Case enu_TypeAssemblage.Encastre

                    If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                        If (ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_Traverses) AndAlso i = iTraveeSelectionnee Then
                            ' A fixed ridge joint is a square-like box centred on the ridge, with
                            ' a width equal to the rafter's vertical depth. Example: depth 0.51
                            ' gives the span from x - 0.255 to x + 0.255, from the ridge top down
                            ' to the underside.
                            AddRectanglePlein(MyGr, ColorAssemblageActive, XassTraverse - (Math.Abs(zAssTraverseD - HFaitageD) / 2), HFaitageD, XAssPoutrePoteau + (Math.Abs(zAssTraverseD - HFaitageD) / 2), zAssTraverseD, MyParAff, True)
                        Else
                            AddRectanglePlein(MyGr, ColorAssemblageInactive, XassTraverse - (Math.Abs(zAssTraverseD - HFaitageD) / 2), HFaitageD, XAssPoutrePoteau + (Math.Abs(zAssTraverseD - HFaitageD) / 2), zAssTraverseD, MyParAff, True)
                        End If
                    End If
                Case enu_TypeAssemblage.Articule
                    If (ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_Traverses) AndAlso i = iTraveeSelectionnee Then
                        ' The circle is centred on the ridge axis at mid-depth, using the same
                        ' 3h/8 offset convention as the other symbols.
                        AddCirclePlein(MyGr, ColorAssemblageActive, XassTraverse - 3 * h / 8, (HFaitageD + zAssTraverseD) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCirclePlein(MyGr, ColorAssemblageInactive, XassTraverse - 3 * h / 8, (HFaitageD + zAssTraverseD) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If
                Case enu_TypeAssemblage.Ressort
                    If (ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_Traverses) AndAlso i = iTraveeSelectionnee Then
                        AddCircleRessort(MyGr, ColorAssemblageActive, XassTraverse - 3 * h / 8, (HFaitageD + zAssTraverseD) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCircleRessort(MyGr, ColorAssemblageInactive, XassTraverse - 3 * h / 8, (HFaitageD + zAssTraverseD) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If
                    ' The ridge spring label sits above the ridge top by the symbol gap and is
                    ' bottom-aligned so that it clears the rafters.
                    AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssFaitage(i).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, XassTraverse, HFaitageD + RadiusAssemblage, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
                Case Else
            End Select
        Next

        'Rotules poutre droite
        For i = 0 To NbPoteaux - 1
            'Initialisation
            Xpied = yPoteau(i + 1, MyBuilding) - Poteaux(i + 1).Section.H / 2
            ' The right-rafter loop mirrors the left one, with Xpied now being the left face of
            ' column i+1.
            XassTraverse = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding))
            XAssPoutrePoteau = XassTraverse
            XRessort = Xpied

            HFaitageG = MyBuilding.HPoteaux
            HFaitageD = HFaitage(i)

            'Test des hauteurs pour déterminer l'angle et la hauteur des traverses
            If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                aFaitage = Math.Atan((HFaitage(i) - MyBuilding.HPoteaux) / (pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) - Poteaux(i).Section.H / 2))
                zAssTraverseD = HFaitageD - Poutres(2 * i).Section.H / Math.Cos(aFaitage) / 2

                aFaitage = Math.Atan((zAssTraverseD - HFaitageG) / (Xpied - XassTraverse)) + Math.Asin((Poutres(2 * i + 1).Section.H / 2) / Distance2points(Xpied, HFaitageG, XassTraverse, zAssTraverseD))
                HFaitageD = zAssTraverseD + Poutres(2 * i + 1).Section.H / 2 / Math.Cos(aFaitage)
            Else
                aFaitage = Math.Atan((HFaitageD - HFaitageG) / (Xpied - XassTraverse))
            End If

            ' The haunch of the right rafter, Jarrets(2*i+1), adjusts the reference point in the
            ' same way as on the left side.
            If Jarrets(2 * i + 1).lJarret Then
                HFaitageG = MyBuilding.HPoteaux - (Jarrets(2 * i + 1).Dh - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage)) / 2
            End If

            yRessortD = HFaitageD - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage)
            yRessortG = HFaitageG - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage)
            Select Case AssPoutrePoteau(2 * i + 1).Type
                Case enu_TypeAssemblage.Encastre
                    If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                        If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseDroite AndAlso i = iTraveeSelectionnee Then
                            ' The fixed-joint rectangle extends leftward from the column face into
                            ' the span, hence the minus sign.
                            AddRectanglePlein(MyGr, ColorAssemblageActive, Xpied, HFaitageG, XRessort - (HFaitageG - yRessortG) * 2 / 3, yRessortG, MyParAff, True)
                        Else
                            AddRectanglePlein(MyGr, ColorAssemblageInactive, Xpied, HFaitageG, XRessort - (HFaitageG - yRessortG) * 2 / 3, yRessortG, MyParAff, True)
                        End If
                    End If
                Case enu_TypeAssemblage.Articule
                    If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseDroite AndAlso i = iTraveeSelectionnee Then
                        ' The symbol is shifted left by its full 3h/4 size, so that it ends at the
                        ' column face instead of starting there.
                        AddCirclePlein(MyGr, ColorAssemblageActive, Xpied - 3 * h / 4, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCirclePlein(MyGr, ColorAssemblageInactive, Xpied - 3 * h / 4, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If
                Case enu_TypeAssemblage.Ressort
                    If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_TraverseDroite AndAlso i = iTraveeSelectionnee Then
                        AddCircleRessort(MyGr, ColorAssemblageActive, Xpied - 3 * h / 4, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    Else
                        AddCircleRessort(MyGr, ColorAssemblageInactive, Xpied - 3 * h / 4, (HFaitageG + yRessortG) / 2 + 3 * h / 8, 3 * h / 4, MyParAff, True, True)
                    End If

                    If Jarrets(2 * i + 1).lJarret Then
                        ' The label is right-aligned just left of the column face, so it stays
                        ' inside the span.
                        AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPoutrePoteau(2 * i + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, XRessort - RadiusAssemblage, MyBuilding.HPoteaux - Jarrets(2 * i + 1).Dh, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
                    Else
                        AddTexte(MyGr, Brushes.Black, "K=" & GetStringWithUnit(AssPoutrePoteau(2 * i + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False), MyFontCotation, XRessort - RadiusAssemblage, MyBuilding.HPoteaux - Poutres(2 * i + 1).Section.H / Math.Cos(aFaitage), 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
                    End If
            End Select
        Next

        ' Rajout des connections (pour dessin seulement) pour poteaux de plancher,
        ' et poutres de plancher
        For i = 0 To NbPoteaux - 1
            ' A floor beam gets one pinned symbol at each end, against the inner faces of the two
            ' columns of its bay.
            If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then

                Xpied = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2
                ' The right-end symbol is shifted left by its 3h/4 size so that it ends at the
                ' left face of column i+1.
                XassTraverse = yPoteau(i + 1, MyBuilding) - Poteaux(i + 1).Section.H / 2 - 3 * h / 4
                ' The vertical position is 3h/8 above the point Position - H/2 of the floor beam,
                ' and it is reused for both ends.
                yAssPoteaux = PoutresPlancher(i).Position - PoutresPlancher(i).Section.H / 2 + 3 * h / 8

                zAssPiedsPoteaux = yAssPoteaux

                ' The left and right floor-beam ends are selected separately, through
                ' Assemblage_PlancherGauche and Assemblage_PlancherDroit.
                If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PlancherGauche AndAlso i = iTraveeSelectionnee Then
                    AddCirclePlein(MyGr, ColorAssemblageActive, Xpied, yAssPoteaux, 3 * h / 4, MyParAff, True, True)
                Else
                    AddCirclePlein(MyGr, ColorAssemblageInactive, Xpied, yAssPoteaux, 3 * h / 4, MyParAff, True, True)
                End If

                If ConnectionActivee = Enu_AppuisEtAssemblages.Assemblage_PlancherDroit AndAlso i = iTraveeSelectionnee Then
                    AddCirclePlein(MyGr, ColorAssemblageActive, XassTraverse, zAssPiedsPoteaux, 3 * h / 4, MyParAff, True, True)
                Else
                    AddCirclePlein(MyGr, ColorAssemblageInactive, XassTraverse, zAssPiedsPoteaux, 3 * h / 4, MyParAff, True, True)
                End If
            End If
        Next
    End Sub

#End Region

End Class
