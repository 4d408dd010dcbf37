Option Strict Off
Option Explicit On
Imports System.Math
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP
Imports Outils


Partial Public Class Cls_Portique

    '----------------------------------------------
    'Données du portique
    '----------------------------------------------

    '----------------------------------------------
    'Eléments constitutifs du portique
    '----------------------------------------------

    'Eléments éventuels supplémentaires:
    'Poteaux de faitage

    'Poutres de plancher

    'Acrotères 

    '----------------------------------------------
    'Eléments annexes
    '----------------------------------------------
    'Les jarrets

    'Modèle EF. Utilisé en interne (calculs des déplacements, déformées)


#Region "Tracé du modèle mathématique"

    ''' <summary>
    ''' Trace ModeleEF de l'ossature
    ''' </summary>
    ''' <param name="MyGr">Canvas graphique</param>
    ''' <param name="MyParAff">Paramètres d'échelle</param>
    Private Sub DrawModeleEF(ByRef MyGr As Graphics, _
                             ByVal MyParAff As struc_Affichage, _
                             ByVal lShowElementID As Boolean, _
                             ByVal lShowNodeID As Boolean, _
                             ByVal lShowCoordinates As Boolean)

        Dim MyPen As New Pen(Color.Black, 2)
        Dim MyBrushElement As New SolidBrush(Color.Blue)
        Dim MyBrushNoeud As New SolidBrush(Color.Red)

        With ModeleEF

            ' Elements are numbered 1 to nbElem. ConnecElem(i, 1) and ConnecElem(i, 2) are the
            ' start and end nodes of element i.
            For i As Integer = 1 To .nbElem

                'Element
                AddLigneAvecNoeuds(MyGr, MyPen, .xNode(.ConnecElem(i, 1)), .yNode(.ConnecElem(i, 1)), .xNode(.ConnecElem(i, 2)), .yNode(.ConnecElem(i, 2)), MyParAff)

                ' Each element labels its start node. The end node is labelled only for the last
                ' element or when the next element does not start there, so a node shared along a
                ' chain gets one label. OrElse keeps ConnecElem(i + 1, 1) from being read when i =
                ' nbElem.
                If lShowNodeID Then
                    'Nœud 1
                    AddTexte(MyGr, MyBrushNoeud, CStr(.ConnecElem(i, 1)), MyFontNormal, .xNode(.ConnecElem(i, 1)), .yNode(.ConnecElem(i, 1)), 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
                    'Nœud 2
                    If (i = .nbElem) OrElse (.ConnecElem(i, 2) <> .ConnecElem(i + 1, 1)) Then
                        AddTexte(MyGr, MyBrushNoeud, CStr(.ConnecElem(i, 2)), MyFontNormal, .xNode(.ConnecElem(i, 2)), .yNode(.ConnecElem(i, 2)), 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
                    End If
                End If

                ' The element number sits at the midpoint of its end nodes, so nodes at (0, 0) and
                ' (0, 6) put it at (0, 3).
                If lShowElementID Then
                    'Elément
                    AddTexte(MyGr, MyBrushElement, CStr(i), MyFontNormal, (.xNode(.ConnecElem(i, 1)) + .xNode(.ConnecElem(i, 2))) / 2, (.yNode(.ConnecElem(i, 1)) + .yNode(.ConnecElem(i, 2))) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
                End If


            Next i

        End With

        MyPen.Dispose()
        MyBrushElement.Dispose()
        MyBrushNoeud.Dispose()

    End Sub

#End Region

#Region "Tracé des maintiens"

    ''' <summary>
    ''' Trace tous les maintiens
    ''' </summary>
    ''' <param name="MyGr">Canvas graphique</param>
    ''' <param name="MyParAff">Paramètres d'échelle</param>
    ''' <param name="FenetreActuelle">"Generale" pour le dessin Général, PortiquePlancher pour le dessin du portique utilisé pour entrer les données du plancher</param>
    Private Sub DrawRestraints(ByVal MyBuilding As Cls_Batiment, _
                               ByVal MyGr As System.Drawing.Graphics, _
                               ByVal MyParAff As struc_Affichage, _
                               ByVal FenetreActuelle As Enu_FenetreActuelle, _
                               ByVal pRestraint As Double)

        ' Restraints are filled circles whose diameter is pRestraint % of the depth of the member
        ' carrying them, placed against the flange they restrain. For example, pRestraint = 20 on
        ' a 0.40 m rafter gives 0.08 m circles. Column heads get a rectangle instead.
        Dim AngleInterne As Double
        Dim H As Double, h0 As Double, h1 As Double, hInf As Double, HSup As Double
        Dim Restraint As Double 'gamme (m)
        Dim CoefRestraint As Double 'Budget de largeur total par rapport à la longueur du maintien.
        Dim iDernierPoteau As Integer
        Dim i As Integer
        Dim j As Integer

        Dim XGauche As Double, XDroit As Double, XInt As Double, YInt As Double
        Dim LineTraverse As struc_LineCoefficients, LineFaitage As struc_LineCoefficients
        Dim LineRestSup As struc_LineCoefficients, LineRestInf As struc_LineCoefficients
        Dim LineRestSupJ As struc_LineCoefficients, LineRestInfJ As struc_LineCoefficients
        Dim LineMaintien As struc_LineCoefficients, LineJarret As struc_LineCoefficients
        Dim PSup As PointD, pInf As PointD
        Dim h10 As Double, h13 As Double, h22 As Double, h23 As Double

        'Budget de largeur (%) par rapport à la longueur du maintien.
        CoefRestraint = pRestraint / 100
        ' Bay i lies between Poteaux(i) and Poteaux(i + 1). It carries rafters Poutres(2 * i) and
        ' Poutres(2 * i + 1), haunches Jarrets(2 * i) and Jarrets(2 * i + 1), and ridge data
        ' pFaitage(i), HFaitage(i) and JarretsFaitage(i). The rafter and floor loops run i from 0
        ' to iDernierPoteau - 1 on that basis.
        iDernierPoteau = Poteaux.Count - 1

        'Maintiens de l'acrotère gauche

        If MyBuilding.lAcrotere AndAlso MyBuilding.HAcrotere > 0 Then

            hInf = MyBuilding.HPoteaux
            HSup = hInf + MyBuilding.HAcrotere
            ' yPoteau values are used as horizontal positions. h0 is the outer face of the first
            ' column, and the left parapet spans inward from there by its own depth.
            h0 = yPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2
            h1 = h0 + AcrotereGauche.Section.H

            'Gamme
            Restraint = CoefRestraint * AcrotereGauche.Section.H
            'Positionnement du maintien: toujours sur la semelle
            For j = 1 To AcrotereGauche.Maintiens.Count - 1
                'position portée par l'axe de la semelle sup
                If (AcrotereGauche.Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (AcrotereGauche.Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                    ' The top-flange circle starts at h0 and the bottom-flange one at h1 -
                    ' Restraint, one diameter in from h1, so the pair stays within the section
                    ' depth. Adding Restraint / 2 to the height centres the circle on hInf +
                    ' Position. Restraint 0 is never drawn.
                    AddCirclePlein(MyGr, ColorRestraint, h0, hInf + AcrotereGauche.Maintiens(j).Position + Restraint / 2, Restraint, MyParAff, True, True)
                End If
                'position portée par l'axe de la semelle inf
                If (AcrotereGauche.Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (AcrotereGauche.Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                    AddCirclePlein(MyGr, ColorRestraint, h1 - Restraint, hInf + AcrotereGauche.Maintiens(j).Position + Restraint / 2, Restraint, MyParAff, True, True)
                End If
            Next

            'Maintiens de l'acrotère droit

            hInf = MyBuilding.HPoteaux
            HSup = hInf + MyBuilding.HAcrotere
            ' The right parapet mirrors the left one: h1 is the outer face of the last column. It
            ' is still inside the parapet test, so both parapets are drawn or neither.
            h1 = yPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2
            h0 = h1 - AcrotereDroite.Section.H

            'Gamme
            Restraint = CoefRestraint * AcrotereDroite.Section.H

            'Positionnement du maintien: toujours sur la semelle
            For j = 1 To AcrotereDroite.Maintiens.Count - 1
                'position portée par l'axe de la semelle sup
                If (AcrotereDroite.Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (AcrotereDroite.Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                    AddCirclePlein(MyGr, ColorRestraint, h0, hInf + AcrotereDroite.Maintiens(j).Position + Restraint / 2, Restraint, MyParAff, True, True)
                End If
                'position portée par l'axe de la semelle inf
                If (AcrotereDroite.Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (AcrotereDroite.Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                    AddCirclePlein(MyGr, ColorRestraint, h1 - Restraint, hInf + AcrotereDroite.Maintiens(j).Position + Restraint / 2, Restraint, MyParAff, True, True)
                End If
            Next

        End If

        'Si la fenêtre active est celle de dessin du portique de la travée courante, on positionne les traverses de plancher

        For i = 0 To iDernierPoteau - 1

            ' Floor beams are drawn only outside the Generale window and only in bays flagged
            ' PoutrePlancher. PoutresPlancher is indexed by bay.
            If FenetreActuelle <> Enu_FenetreActuelle.Generale Then
                If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    Restraint = CoefRestraint * PoutresPlancher(i).Section.H
                    ' Position is the top of the floor beam, so the section spans Position - depth
                    ' up to Position.
                    hInf = PoutresPlancher(i).Position - PoutresPlancher(i).Section.H
                    HSup = hInf + PoutresPlancher(i).Section.H


                    'Les maintiens doivent se placer de façon à ne pas chevaucher ceux côté Gauche et Droit
                    For j = 1 To PoutresPlancher(i).Maintiens.Count - 2
                        If (PoutresPlancher(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (PoutresPlancher(i).Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                            ' The restraint abscissa is measured from the beam's first node, and
                            ' -Restraint / 2 centres the circle on it. The bottom-flange circle
                            ' sits one diameter above hInf and the top-flange one at HSup, so both
                            ' stay inside the depth.
                            AddCirclePlein(MyGr, ColorRestraint, PoutresPlancher(i).Noeud(0).X + PoutresPlancher(i).Maintiens(j).Position - Restraint / 2, _
                                           hInf + Restraint, Restraint, MyParAff, True, True)
                        End If

                        If (PoutresPlancher(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (PoutresPlancher(i).Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                            AddCirclePlein(MyGr, ColorRestraint, PoutresPlancher(i).Noeud(0).X + PoutresPlancher(i).Maintiens(j).Position - Restraint / 2, _
                                           HSup, Restraint, MyParAff, True, True)
                        End If

                    Next
                End If

            End If

        Next i


        'Traverses, de la gauche vers le faîtage

        For i = 0 To iDernierPoteau - 1

            ' XGauche is the inner face of the left column and XDroit the ridge abscissa. For
            ' example, column axes at 0 and 20 m with pFaitage = 0.5 put the ridge at 10 m. YInt
            ' holds that same x value, not a height.
            XGauche = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2 'Position traverse
            XDroit = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) 'Position faitage en X
            XInt = XDroit
            YInt = XGauche

            'Pente de la traverse
            h10 = MyBuilding.HPoteaux
            h13 = HFaitage(i)

            'Si la traverse inf est moins haute que la traverse sup,
            'Donc que la semelle inf dépasse sous la traverse sup.
            'Alors: la pente de la semelle inf est déterminée par l'autre semelle.

            If Poutres(2 * i).Section.H < Poutres(2 * i + 1).Section.H Then
                'calcul de la pente non connue
                AngleInterne = Atan((HFaitage(i) - MyBuilding.HPoteaux) / (-(1 - pFaitage(i)) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) + Poteaux(i + 1).Section.H / 2))
                ' The left rafter is shallower than the right one here. The right rafter's slope
                ' runs from the ridge down to the face of the right column, a negative run that
                ' gives a negative angle, and it sets h23, the height of the right rafter's axis
                ' at the ridge. The Asin term then tilts the left slope so the left rafter reaches
                ' that point with its own half depth. h13 is rebuilt from h23 so both axes meet at
                ' the ridge. Asin needs half the depth to be no more than the chord from column
                ' face to ridge, otherwise AngleInterne is NaN.
                h23 = h13 - Poutres(2 * i + 1).Section.H / Cos(AngleInterne) / 2
                'calcul de la pente de la semelle inf
                AngleInterne = Atan((h23 - h10) / (XDroit - XGauche)) + Asin(Poutres(2 * i).Section.H / 2 / Distance2points(XGauche, h10, XDroit, h23))
                'hauteur du faitage à l'axe de la traverse
                h13 = h23 + Poutres(2 * i).Section.H / 2 / Cos(AngleInterne)
            Else
                'pente de la semelle inf déterminée par la semelle sup
                AngleInterne = Atan((h13 - h10) / (XDroit - XGauche))
            End If

            'Gamme
            H = Poutres(2 * i).Section.H
            Restraint = CoefRestraint * H

            'h22: hauteur du faitage à l'axe de la traverse sup passant devant
            ' h23: hauteur du faitage à l'axe de la traverse inf passant devant
            h22 = h13 - H / Cos(AngleInterne)
            ' H / Cos(AngleInterne) is the vertical thickness of a sloped member, so 0.50 m at 10°
            ' gives about 0.508 m. h22 and h23 are now the bottom-flange heights at the ridge and
            ' at the eaves. h23 no longer holds the value computed above.
            h23 = h10 - H / Cos(AngleInterne)


            'Droite passant par le faitage et coupant les traverses à angle droit
            LineFaitage = PerpendicularLine(XGauche, h10, XDroit, h13, Poutres(2 * i).Noeud(0).X, Poutres(2 * i).Noeud(0).Y)

            'Droite parallèle à la ligne des semelles passant par le centre des poutres
            LineTraverse = ParallelLineP(XGauche, h10, XDroit, h13, Poutres(2 * i).Noeud(0).X, Poutres(2 * i).Noeud(0).Y)

            'Droite joignant extrado et intrados
            LineRestSup = LineCoeffients(XGauche, h10, XDroit, h13)
            ' LineRestInf is the bottom-flange line from (XDroit, h22) to (XGauche, h23); haunch
            ' ends are intersected with it.
            LineRestInf = LineCoeffients(XInt, h22, YInt, h23)

            'Position des maintiens sur la semelle Gauche: petits cercles...

            For j = 1 To Poutres(2 * i).Maintiens.Count - 1

                'Position du maintien sur son axe vu de côté
                PSup = PointFromAnother(LineTraverse, Poutres(2 * i).Noeud(0), Poutres(2 * i).Maintiens(j).Position)

                'Droite passant par le centre du maintien et coupant les semelles à angle droit
                LineMaintien = PerpendicularLine(XGauche, h10, XDroit, h13, PSup.X, PSup.Y)

                ' Left-rafter positions are measured along the axis from Noeud(0), from index 1
                ' on. PSup is the point on the axis and LineMaintien the normal through it. The
                ' top-flange circle lies H / 2 - Restraint / 2 from the axis, so it touches the
                ' flange from inside.
                If (Poutres(2 * i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (Poutres(2 * i).Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                    'coords du centre du maintien
                    h0 = PointFromAnother(LineMaintien, PSup, -H / 2 + Restraint / 2).X
                    hInf = PointFromAnother(LineMaintien, PSup, -H / 2 + Restraint / 2).Y
                    'maintien
                    AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                End If

                If (Poutres(2 * i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (Poutres(2 * i).Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                    ' A bottom-flange restraint within the haunch length Lh of the eaves, measured
                    ' from mid-depth at the column face, goes on the haunch's sloped underside
                    ' instead of the flange. The ridge haunch is only tried when this test fails,
                    ' so the eaves haunch wins where both reach the point.
                    If Jarrets(2 * i).lJarret AndAlso Distance2points(XGauche, (h10 + h23) / 2, PSup.X, PSup.Y) < Jarrets(2 * i).Lh Then
                        ' The normal to the axis at distance Lh marks the haunch end, and its
                        ' crossing with the bottom-flange line, pInf, is where the haunch meets
                        ' the rafter. The underside runs from Dh below h10 at the column face to
                        ' pInf. Shifting it by Restraint / 2 keeps the circle inside the haunch,
                        ' and its crossing with LineMaintien is the circle position.
                        LineJarret = PerpendicularLine(LineTraverse, PointFromAnother(LineTraverse, XGauche, (h10 + h23) / 2, Jarrets(2 * i).Lh))
                        pInf = Intersection2lines(LineJarret, LineRestInf)
                        LineJarret = LineCoeffients(XGauche, h10 - Jarrets(2 * i).Dh, pInf.X, pInf.Y)
                        LineJarret = ParallelLine(LineJarret, Restraint / 2)
                        h0 = Intersection2lines(LineJarret, LineMaintien).X
                        hInf = Intersection2lines(LineJarret, LineMaintien).Y
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                        'Sinon si jarret du faitage à la même hauteur!!!
                    ElseIf JarretsFaitage(i).lJarret AndAlso Distance2points(XDroit, (h13 + h22) / 2, PSup.X, PSup.Y) < JarretsFaitage(i).Lh Then
                        ' This is the same construction for the ridge haunch, measured back down
                        ' the slope by -Lh from mid-depth at the ridge. The shift sign is reversed
                        ' from the eaves case.
                        LineJarret = PerpendicularLine(LineTraverse, PointFromAnother(LineTraverse, XDroit, (h13 + h22) / 2, -JarretsFaitage(i).Lh))
                        pInf = Intersection2lines(LineJarret, LineRestInf)
                        LineJarret = LineCoeffients(XDroit, h13 - JarretsFaitage(i).Dh, pInf.X, pInf.Y)
                        LineJarret = ParallelLine(LineJarret, -Restraint / 2)
                        h0 = Intersection2lines(LineJarret, LineMaintien).X
                        hInf = Intersection2lines(LineJarret, LineMaintien).Y
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    Else
                        'coords du centre du maintien
                        h0 = PointFromAnother(LineMaintien, PSup, H / 2 - Restraint / 2).X
                        hInf = PointFromAnother(LineMaintien, PSup, H / 2 - Restraint / 2).Y
                        'maintien
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    End If
                End If

            Next

        Next i

        'Traverses, du faîtage vers la droite

        For i = 0 To iDernierPoteau - 1

            ' XGauche is the inner face of the right column, so it lies right of XDroit and every
            ' run XGauche - XDroit is positive.
            XGauche = yPoteau(i + 1, MyBuilding) - Poteaux(i + 1).Section.H / 2 'Position traverse
            XDroit = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) 'Position faitage en X
            XInt = XDroit
            YInt = XGauche

            'Pente de la traverse
            h10 = MyBuilding.HPoteaux
            h13 = HFaitage(i)

            'Si la traverse inf est plus haute que la traverse sup,
            'Donc que la semelle inf dépasse sous la traverse sup.
            'Alors: la pente de la semelle inf est déterminée par l'autre semelle
            If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                'ang interne
                AngleInterne = Atan((HFaitage(i) - MyBuilding.HPoteaux) / (pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) - Poteaux(i).Section.H / 2))
                ' This mirrors the left-rafter case for a right rafter shallower than the left
                ' one. The left rafter's slope sets h23, and the Asin term needs half the right
                ' depth to be no more than the chord, otherwise AngleInterne is NaN.
                h23 = h13 - Poutres(2 * i).Section.H / Cos(AngleInterne) / 2
                'calcul de la pente de la semelle inf
                AngleInterne = Atan((h23 - h10) / (XGauche - XDroit)) + Asin(Poutres(2 * i + 1).Section.H / 2 / Distance2points(XGauche, h10, XDroit, h23))
                'hauteur du faitage à l'axe de la traverse
                h13 = h23 + Poutres(2 * i + 1).Section.H / 2 / Cos(AngleInterne)
            Else
                'pente de la semelle inf déterminée par la semelle sup
                AngleInterne = Atan((h13 - h10) / (XGauche - XDroit))
            End If

            'Gamme
            H = Poutres(2 * i + 1).Section.H
            Restraint = CoefRestraint * H

            'h22: hauteur du faitage à l'axe de la traverse sup passant devant
            ' h23: hauteur du faitage à l'axe de la traverse inf passant devant
            h22 = h13 - H / Cos(AngleInterne)
            h23 = h10 - H / Cos(AngleInterne)

            'Droite passant par le faitage et coupant les traverses à angle droit
            LineFaitage = PerpendicularLine(XGauche, h10, XDroit, h13, Poutres(2 * i + 1).Noeud(0).X, Poutres(2 * i + 1).Noeud(0).Y)

            'Droite parallèle à la ligne des semelles passant par le centre des poutres
            LineTraverse = ParallelLineP(XGauche, h10, XDroit, h13, Poutres(2 * i + 1).Noeud(0).X, Poutres(2 * i + 1).Noeud(0).Y)

            'Droite joignant extrado et intrados
            LineRestSupJ = LineCoeffients(XGauche, h10, XDroit, h13)
            LineRestInfJ = LineCoeffients(XInt, h22, YInt, h23)

            'Position des maintiens sur la traverse droite: petits cercles...

            For j = 0 To Poutres(2 * i + 1).Maintiens.Count - 2

                'Position du maintien sur son axe vu de côté
                PSup = PointFromAnother(LineTraverse, Poutres(2 * i + 1).Noeud(0).X, Poutres(2 * i + 1).Noeud(0).Y, -Poutres(2 * i + 1).Maintiens(j).Position)

                'Droite passant par le centre du maintien et coupant les semelles à angle droit
                LineMaintien = PerpendicularLine(XGauche, h10, XDroit, h13, PSup.X, PSup.Y)

                ' Right-rafter positions are taken backward from Noeud(0) with -Position, and j
                ' runs from 0 to Count - 2. Because XGauche lies right of XDroit in this loop,
                ' every offset is mirrored from the left rafter: +H / 2 for the top flange, -H / 2
                ' for the bottom one, and opposite haunch shifts.
                If Poutres(2 * i + 1).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles OrElse Poutres(2 * i + 1).Maintiens(j).Type = enu_TypeMaintien.SemelleSup Then
                    'coords du centre du maintien
                    h0 = PointFromAnother(LineMaintien, PSup, H / 2 - Restraint / 2).X
                    hInf = PointFromAnother(LineMaintien, PSup, H / 2 - Restraint / 2).Y
                    'maintien
                    AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                End If


                If Poutres(2 * i + 1).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles OrElse Poutres(2 * i + 1).Maintiens(j).Type = enu_TypeMaintien.SemelleInf Then
                    If Jarrets(2 * i + 1).lJarret AndAlso Distance2points(XGauche, (h10 + h23) / 2, PSup.X, PSup.Y) < Jarrets(2 * i + 1).Lh Then
                        'Droite perpendiculaire à l'axe passant par le jarret
                        LineJarret = PerpendicularLine(LineTraverse, PointFromAnother(LineTraverse, XGauche, (h10 + h23) / 2, Jarrets(2 * i + 1).Lh))


                        pInf = Intersection2lines(LineJarret, LineRestInfJ)

                        LineJarret = LineCoeffients(XGauche, h10 - Jarrets(2 * i + 1).Dh, pInf.X, pInf.Y)
                        LineJarret = ParallelLine(LineJarret, -Restraint / 2)
                        h0 = Intersection2lines(LineJarret, LineMaintien).X
                        hInf = Intersection2lines(LineJarret, LineMaintien).Y
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                        'Sinon si jarret du faitage à la même hauteur!!!
                    ElseIf JarretsFaitage(i).lJarret AndAlso Distance2points(XDroit, (h13 + h22) / 2, PSup.X, PSup.Y) < JarretsFaitage(i).Lh Then
                        'Droite perpendiculaire à l'axe passant par le jarret
                        LineJarret = PerpendicularLine(LineTraverse, PointFromAnother(LineTraverse, XDroit, (h13 + h22) / 2, -JarretsFaitage(i).Lh))


                        pInf = Intersection2lines(LineJarret, LineRestInfJ)

                        LineJarret = LineCoeffients(XDroit, h13 - JarretsFaitage(i).Dh, pInf.X, pInf.Y)
                        LineJarret = ParallelLine(LineJarret, Restraint / 2)
                        h0 = Intersection2lines(LineJarret, LineMaintien).X
                        hInf = Intersection2lines(LineJarret, LineMaintien).Y
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    Else
                        'coords du centre du maintien
                        h0 = PointFromAnother(LineMaintien, PSup, -H / 2 + Restraint / 2).X
                        hInf = PointFromAnother(LineMaintien, PSup, -H / 2 + Restraint / 2).Y
                        'maintien
                        AddCirclePlein(MyGr, ColorRestraint, h0 - Restraint / 2, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    End If
                End If

            Next

        Next i

        'Poteau de faîtage

        For i = 0 To (MyBuilding.nbTravees - 1)

            ' Ridge posts are drawn only in bays flagged PoteauFaitage in the frame
            ' iPortiqueEnCours of MyBuilding.
            If MyBuilding.Portiques(iPortiqueEnCours).ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                'angle interne
                'b1: profilé gauche, b2: profilé droit
                If Poutres(2 * i).Section.H > Poutres(2 * i + 1).Section.H Then
                    ' The slope is taken from the deeper rafter, and HSup is that rafter's
                    ' underside at the ridge.
                    XGauche = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 2 'Position traverse
                    XDroit = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding)) 'Position faitage en X
                    h10 = MyBuilding.HPoteaux
                    h13 = HFaitage(i)
                    AngleInterne = Atan((h13 - h10) / (XDroit - XGauche))
                    HSup = h13 - Poutres(2 * i).Section.H / Cos(AngleInterne)
                Else
                    XGauche = yPoteau(i + 1, MyBuilding) - Poteaux(i + 1).Section.H / 2
                    XDroit = yPoteau(i, MyBuilding) + pFaitage(i) * (yPoteau(i + 1, MyBuilding) - yPoteau(i, MyBuilding))
                    h10 = MyBuilding.HPoteaux
                    h13 = HFaitage(i)
                    AngleInterne = Atan((h13 - h10) / (XGauche - XDroit))
                    HSup = h13 - Poutres(2 * i + 1).Section.H / Cos(AngleInterne)
                End If

                'gamme
                H = PoteauxFaitage(i).Section.H
                Restraint = CoefRestraint * H
                'positionnement
                h0 = XDroit - H / 2
                h1 = XDroit + H / 2
                For j = 1 To PoteauxFaitage(i).Maintiens.Count - 2
                    'portée par l'axe de la semelle sup
                    hInf = PoteauxFaitage(i).Maintiens(j).Position + zPiedsPoteauxFaitage(i)
                    If (PoteauxFaitage(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (PoteauxFaitage(i).Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                        AddCirclePlein(MyGr, ColorRestraint, h0, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    End If
                    'portée par l'axe de la semelle inf
                    If (PoteauxFaitage(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (PoteauxFaitage(i).Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                        AddCirclePlein(MyGr, ColorRestraint, h1 - Restraint, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                    End If
                Next


            End If
        Next


        'POTEAUX

        For i = 0 To (Poteaux.Count - 1)

            ' A column-head mark is drawn for every column whatever pRestraint is. It is half the
            ' column depth wide and centred on the axis. For H = 0.40 m it spans ±0.10 m across
            ' and HPoteaux - 0.10 down to HPoteaux - 0.30.
            h0 = yPoteau(i, MyBuilding) - Poteaux(i).Section.H / 4
            hInf = MyBuilding.HPoteaux - Poteaux(i).Section.H / 4
            h1 = yPoteau(i, MyBuilding) + Poteaux(i).Section.H / 4
            HSup = MyBuilding.HPoteaux - 3 * Poteaux(i).Section.H / 4
            AddRectanglePlein(MyGr, ColorRestraint, h0, hInf, h1, HSup, MyParAff, True)

            'Gamme
            hInf = zPiedsPoteaux(i)
            HSup = MyBuilding.HPoteaux
            H = Poteaux(i).Section.H
            Restraint = CoefRestraint * H
            'position portée par l'axe de la semelle inf
            h0 = yPoteau(i, MyBuilding) - H / 2
            h1 = yPoteau(i, MyBuilding) + H / 2
            ' Only intermediate column restraints are drawn, first and last skipped, with heights
            ' measured from the column foot zPiedsPoteaux(i).
            For j = 1 To Poteaux(i).Maintiens.Count - 2
                hInf = Poteaux(i).Maintiens(j).Position + zPiedsPoteaux(i)
                If (Poteaux(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (Poteaux(i).Maintiens(j).Type = enu_TypeMaintien.SemelleSup) Then
                    AddCirclePlein(MyGr, ColorRestraint, h0, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                End If
                If (Poteaux(i).Maintiens(j).Type = enu_TypeMaintien.DeuxSemelles) OrElse (Poteaux(i).Maintiens(j).Type = enu_TypeMaintien.SemelleInf) Then
                    AddCirclePlein(MyGr, ColorRestraint, h1 - Restraint, hInf + Restraint / 2, Restraint, MyParAff, True, True)
                End If
            Next

        Next i


    End Sub

#End Region


End Class
