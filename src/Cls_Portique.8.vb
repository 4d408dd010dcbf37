' Draws one member of the current frame as a 2D picture. Given an element number, it works out
' which kind of member that number denotes, builds the member's outline in drawing proportions,
' and then adds restraint markers, dimension lines and local x/z axis arrows through the shared
' Add* drawing helpers. Element numbers come in consecutive blocks: the Poteau members first, then
' two Arbalétrier pignon members per bay, then Poteau faitage, then Poutre plancher, then Acrotère
' Gauche, and any higher number is drawn as Acrotère Droit. Geometry comes from the class's own
' member arrays and from the building passed in, and the current frame is chosen by
' iPortiqueEnCours. Each call creates its own pens and brushes and disposes them before returning;
' the Graphics object stays with the caller.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Windows.Forms

Imports Cticm_LTBN_PTP.Cls_ReadDataFromJson

Partial Public Class Cls_Portique

#Region "Methods"

#Region "Private Methods"

#Region "Dessin 2D"

    ''' <summary>
    ''' Dessiner un élément
    ''' </summary>
    ''' <param name="MyBuilding">Bâtiment</param>
    ''' <param name="MyGr">Graphique</param>
    ''' <param name="MyParAff">Paramètres d'affichage</param>
    ''' <param name="MyElement">Element</param>
    ''' <param name="sWI">Largeur du dessin</param>
    ''' <param name="sHI">Hauteur du dessin</param>
    ''' <param name="iElement">Numéro de l'élément</param>
    ''' <param name="lShowRestraints">True si affichage des maintiens</param>
    ''' <param name="iMaintien">NUméro du maintien à mettre en surbrillance</param>
    ''' <param name="lShowLoads">True si les charges sont affichées</param>
    ''' <param name="iSelectedLoadCase">Numéro de cas de charge sélectionné</param>
    Public Sub DrawElement(ByVal MyBuilding As Cls_Batiment, ByVal MyGr As System.Drawing.Graphics, ByVal MyParAff As struc_Affichage, ByVal MyElement As Cls_Element, ByVal sWI As Single, ByVal sHI As Single, ByVal iElement As Integer, ByVal lShowRestraints As Boolean, ByVal iMaintien As Integer, ByVal lShowLoads As Boolean, ByVal lShowLoadIntensity As Boolean, ByVal iSelectedLoadCase As Integer, ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer)
        ' Every branch works in coordinates local to the element: the origin is the foot of a
        ' vertical member or node 0 of a sloping or horizontal one. Each Add* helper receives
        ' MyParAff with those coordinates. sAngle holds the member slope in radians and is used
        ' both for the outline offsets and for rotating the axis arrows and their labels. The load
        ' and load-case parameters play no part in the drawing below.
        Dim sAngle As Single
        Dim ColorSelection As Drawing.Color
        Dim sLargeur As Single
        Dim sDiam As Single
        Dim j1 As Integer
        Dim PenSoildBlackThin As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim MyPenBrushAxeX As New System.Drawing.Pen(System.Drawing.Color.Red, 2)
        Dim SoildBrushAzeX As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim MyPenBrushAxeY As New System.Drawing.Pen(System.Drawing.Color.DarkGreen, 2)
        Dim SolidBrushAxeY As New System.Drawing.SolidBrush(System.Drawing.Color.DarkGreen)
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
        ' These are the four corners of an Arbalétrier outline. P1 and P4 sit at the column end
        ' and P2 and P3 at the ridge end; P1–P2 is one long edge and P4–P3 the other, which is why
        ' xP3 copies xP2 and xP4 copies xP1.
        Dim xP1, xP2, xP3, xP4 As Single
        Dim yP1, yP2, yP3, yP4 As Single
        Dim yInter As Single
        Dim H_Faitage As Single

        Dim Dh1 As Double
        Dim Dh2 As Double

        ' Line coefficients for the first rafter of a bay. MyLC5 is the P1–P2 edge and MyLC1 the
        ' P3–P4 edge. MyLC4 is the parallel through the local origin and serves as the axis along
        ' which restraint positions are measured. MyLC3 is the perpendicular at one restraint,
        ' MyLC2 the perpendicular through the origin, and MyLC6 the sloped Jarret flange line.
        Dim MyLC1 As struc_LineCoefficients
        Dim MyLC2 As struc_LineCoefficients
        Dim MyLC3 As struc_LineCoefficients
        Dim MyLC4 As struc_LineCoefficients
        Dim MyLC5 As struc_LineCoefficients
        Dim MyLC6 As struc_LineCoefficients
        Dim LimiteInferieure As PointD
        Dim MyIntersection As PointD
        Dim Point1Cote As PointD
        Dim j2 As Integer

        ' Same roles as MyLC1 to MyLC6, used for the second rafter of a bay. Here the reference
        ' point is node 0 expressed in coordinates measured from node 1, so these lines are kept
        ' separate from the first set.
        Dim MyLCFaitage1 As struc_LineCoefficients
        Dim MyLCFaitage2 As struc_LineCoefficients
        Dim MyLCFaitage3 As struc_LineCoefficients
        Dim MyLCFaitage4 As struc_LineCoefficients
        Dim MyLCFaitage5 As struc_LineCoefficients
        Dim MyLCFaitage6 As struc_LineCoefficients
        Dim LimiteInferieureFaitage As PointD
        Dim MyIntersectionFaitage As PointD
        Dim Point1CoteFaitage As PointD
        Dim j3 As Integer
        ' kWall and kDiam are fixed proportions. A member is drawn with a width of kWall times its
        ' length, and restraint circles and inner lines use kDiam times that width. kCote is one
        ' text line height in drawing units and spaces every dimension line.
        Dim kWall, kDiam, kCote As Single
        Dim Point1Fleche, Point2Fleche As PointF
        Dim RectGradientPB, RectGradientPTZ As System.Drawing.Drawing2D.LinearGradientBrush

        ' RectGradientPB runs vertically over the picture height, from DarkGray to ColorPoteau,
        ' and fills the vertical members. RectGradientPTZ runs diagonally across the whole picture
        ' to ColorPoutre and fills the rafters and the Poutre plancher.
        Point1Fleche = New PointF(0, 0)
        Point2Fleche = New PointF(0, sHI)
        RectGradientPB = New System.Drawing.Drawing2D.LinearGradientBrush(Point1Fleche, Point2Fleche, System.Drawing.Color.DarkGray, ColorPoteau)
        Point1Fleche = New PointF(0, 0)
        Point2Fleche = New PointF(sWI, sHI)
        RectGradientPTZ = New System.Drawing.Drawing2D.LinearGradientBrush(Point1Fleche, Point2Fleche, System.Drawing.Color.DarkGray, ColorPoutre)
        ' Worked numbers: for a member 6 long, sLargeur = 0.12 × 6 = 0.72 and sDiam = 0.2 × 0.72 =
        ' 0.144. The drawn width therefore follows the member's length, not its real section
        ' depth.
        kWall = 0.12
        kDiam = 0.2
        ' MeasureString gives the height in Graphics units. Dividing by MyParAff.CRed, the same
        ' divisor the axis arrows apply to sWI, puts the dimension spacing in the units the Add*
        ' helpers take.
        kCote = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed
        ' The restraint whose index equals iMaintien is filled with this colour. All other
        ' restraints use ColorRestraint. An iMaintien of -1 means no restraint is selected.
        ColorSelection = Color.Lime
        ' Dispatch on the element number. Example with nbTravees = 2, one Poteau faitage and one
        ' Poutre plancher: 1–2 are Poteau, 3–6 are Arbalétrier pignon, 7 is Poteau faitage, 8 is
        ' Poutre plancher, 9 is Acrotère Gauche, and 10 or more falls to Acrotère Droit.
        If iElement <= MyBuilding.nbTravees Then
            ' Poteau _______________________________________________________________________________________________________________________________________________________
            Y1 = zPiedsPoteaux(iElement)
            Y2 = MyBuilding.HPoteaux
            ' The column width scales with HPoteaux, not with the foot-to-top span, so columns
            ' standing at different foot levels are drawn with the same width.
            sLargeur = kWall * Y2
            sDiam = kDiam * sLargeur
            X1 = -sLargeur / 2
            X2 = sLargeur / 2
            ' The rectangle is drawn first so that the inner lines and restraint circles paint
            ' over it. The length dimension is placed half a text height right of the outline with
            ' a -1.5 × kCote offset; it is the only dimension here drawn with the final flag True.
            AddRectanglePlein(MyGr, RectGradientPB, PenSoildBlackThin, X1, Y1, X2, Y2, MyParAff, True, True)
            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X2 + kCote / 2, X2 + kCote / 2, Y1, Y2,
                         -1.5 * kCote, False, enu_DirectionCotation.Vertical, True)
            ' The two inner lines are inset by sDiam from each long edge. That is the same size as
            ' the restraint circles, which are placed at X1 and at X2 - sDiam.
            X1 = X1 + sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y1, X1, Y2, MyParAff)
            X2 = X2 - sDiam
            AddLigne(MyGr, PenSoildBlackThin, X2, Y1, X2, Y2, MyParAff)
            ' Restraint positions are measured from the foot, so the foot level is added to each
            ' one. DeuxSemelles puts a circle on both sides. SemelleSup puts one only on the X1
            ' side and SemelleInf only on the X2 side. Or evaluates both comparisons, which does
            ' no harm here.
            If lShowRestraints = True Then
                X1 = -sLargeur / 2
                X2 = sLargeur / 2
                For j1 = 0 To MyElement.Maintiens.Count - 1
                    Y1 = MyElement.Maintiens(j1).Position + zPiedsPoteaux(iElement)
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleSup Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleInf Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                Next j1
                ' X1 equals X2, so these dimensions are vertical and sit on the left edge, offset
                ' by +1.5 × kCote, opposite the length dimension. With restraints 0–3: if
                ' iMaintien = 1, the dimensions run 0→1 and 1→3; if iMaintien = 0 or 3, only the
                ' single 0→3 dimension appears.
                X1 = -sLargeur / 2
                X2 = -sLargeur / 2
                If iMaintien > -1 Then
                    If iMaintien > 0 Then
                        Y1 = MyElement.Maintiens(0).Position + zPiedsPoteaux(iElement)
                        Y2 = MyElement.Maintiens(iMaintien).Position + zPiedsPoteaux(iElement)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                    If iMaintien < MyElement.Maintiens.Count - 1 Then
                        Y1 = MyElement.Maintiens(iMaintien).Position + zPiedsPoteaux(iElement)
                        Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position + zPiedsPoteaux(iElement)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                Else
                    ' With nothing selected, a single dimension spans the first restraint to the
                    ' last. Index 0 and Count - 1 are read directly, so this branch expects at
                    ' least one restraint whenever lShowRestraints is True.
                    Y1 = MyElement.Maintiens(0).Position + zPiedsPoteaux(iElement)
                    Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position + zPiedsPoteaux(iElement)
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                End If
            End If
            ' The local axes are drawn at the foot. The z arrow points toward negative x and the x
            ' arrow points up the member, each sWI / CRed / 10 long. For example, sWI = 500 with
            ' CRed = 50 gives arrows 1 unit long.
            AddFleche(MyGr, MyPenBrushAxeY, 0, zPiedsPoteaux(iElement), -sWI / MyParAff.CRed / 10, zPiedsPoteaux(iElement), MyParAff, False, True)
            AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, -sWI / MyParAff.CRed / 10, zPiedsPoteaux(iElement), 0, MyParAff,
                         HorizontalAlignment.Center, VerticalAlignement.Top)
            AddFleche(MyGr, MyPenBrushAxeX, 0, zPiedsPoteaux(iElement), 0, zPiedsPoteaux(iElement) + sWI / MyParAff.CRed / 10, MyParAff, False, True)
            AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, 0, zPiedsPoteaux(iElement) + sWI / MyParAff.CRed / 10, 0, MyParAff,
                         HorizontalAlignment.Left, VerticalAlignement.Bottom)

        ElseIf iElement <= 3 * MyBuilding.nbTravees Then
            ' Arbalétrier pignon _______________________________________________________________________________________________________________________________________________
            j1 = Int((iElement - MyBuilding.nbTravees - 1) / 2)
            ' An even offset means Poutres(2*j1), drawn from column j1's inner face up to the
            ' ridge. An odd offset takes the Else branch for Poutres(2*j1+1), drawn from column
            ' j1+1.
            If iElement - MyBuilding.nbTravees - 1 = 2 * j1 Then
                ' xP1 is the inner face of column j1 and xP2 is the ridge, at the fraction
                ' pFaitage of the bay span; both are shifted so that node 0 of the beam is the
                ' origin. Example: columns at 0 and 20, pFaitage 0.5 and node 0 at x 0 give a
                ' ridge x of 10.
                xP1 = yPoteau(j1, MyBuilding) + Poteaux(j1).Section.H / 2 - Poutres(2 * j1).Noeud(0).X
                xP2 = yPoteau(j1, MyBuilding) + pFaitage(j1) * (yPoteau(j1 + 1, MyBuilding) - yPoteau(j1, MyBuilding)) - Poutres(2 * j1).Noeud(0).X
                xP3 = xP2
                xP4 = xP1
                ' The top edge runs from eave height HPoteaux to ridge height HFaitage(j1). Both
                ' values are made relative to node 0's Y.
                yP1 = MyBuilding.HPoteaux - Poutres(2 * j1).Noeud(0).Y
                yP2 = HFaitage(j1) - Poutres(2 * j1).Noeud(0).Y
                ' When this rafter is shallower than its partner, the ridge end is moved. The
                ' partner's slope gives yInter, the point half the partner's depth below the ridge
                ' top measured vertically. This rafter's slope is then taken from P1 toward
                ' yInter, corrected by Asin for its own half depth. Finally yP2 is set half its
                ' own depth above yInter, so both rafters' axes meet at the ridge.
                If Poutres(2 * j1).Section.H < Poutres(2 * j1 + 1).Section.H Then
                    sAngle = Atan((HFaitage(j1) - MyBuilding.HPoteaux) / (-(1 - pFaitage(j1)) * (yPoteau(j1 + 1, MyBuilding) - yPoteau(j1, MyBuilding)) + Poteaux(j1 + 1).Section.H / 2))
                    yInter = yP2 - Poutres(2 * j1 + 1).Section.H / System.Math.Cos(sAngle) / 2
                    sAngle = Atan((yInter - yP1) / (xP2 - xP1)) + Asin(Poutres(2 * j1).Section.H / 2 / Distance2points(xP1, yP1, xP2, yInter))
                    yP2 = yInter + Poutres(2 * j1).Section.H / 2 / Cos(sAngle)
                Else
                    ' With equal depths, or when this rafter is the deeper one, the slope is
                    ' simply that of the eave-to-ridge top edge.
                    sAngle = Atan((yP2 - yP1) / (xP2 - xP1))
                End If
                ' The drawn width comes from the true length of the top edge. For example, a
                ' 10-unit rafter is drawn 1.2 wide.
                sLargeur = kWall * System.Math.Sqrt((xP2 - xP1) ^ 2 + (yP2 - yP1) ^ 2)
                sDiam = kDiam * sLargeur
                ' Subtracting half the real depth and adding half the drawn width, both divided by
                ' cos to measure them vertically, keeps the axis line where it was and puts the
                ' drawn band on it. Example at slope 0, H = 0.5, sLargeur = 1.2, yP1 = 6: the top
                ' becomes 6.35 and the bottom 5.15, with the axis still at 5.75.
                yP1 = yP1 - Poutres(2 * j1).Section.H / System.Math.Cos(sAngle) / 2 + sLargeur / System.Math.Cos(sAngle) / 2
                yP2 = yP2 - Poutres(2 * j1).Section.H / System.Math.Cos(sAngle) / 2 + sLargeur / System.Math.Cos(sAngle) / 2
                yP3 = yP2 - sLargeur / System.Math.Cos(sAngle)
                yP4 = yP1 - sLargeur / System.Math.Cos(sAngle)
                ' Four outline shapes: Jarrets at both ends, at the eave only, at the ridge only,
                ' or none. Dh is scaled by sLargeur / Section.H into drawing depth; for example,
                ' Dh 0.3 with H 0.5 and width 1.2 gives 0.72. Lh is passed unscaled. Dh1 and Dh2
                ' are kept for the restraint placement below.
                If Jarrets(2 * j1).lJarret And JarretsFaitage(j1).lJarret Then
                    Dh1 = Jarrets(2 * j1).Dh * sLargeur / Poutres(2 * j1).Section.H
                    Dh2 = JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1).Section.H
                    ' With Jarrets at both ends, each flag passed compares TypeJarret with
                    ' AvecSemelleFilante.
                    AddArbaletrierAvec2JarretsDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                         Jarrets(2 * j1).Dh * sLargeur / Poutres(2 * j1).Section.H, Jarrets(2 * j1).Lh, JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1).Section.H, JarretsFaitage(j1).Lh,
                                                         Jarrets(2 * j1).TypeJarret = enu_TypeJarret.AvecSemelleFilante, JarretsFaitage(j1).TypeJarret = enu_TypeJarret.AvecSemelleFilante, MyParAff, sDiam)
                ElseIf Jarrets(2 * j1).lJarret Then
                    Dh1 = Jarrets(2 * j1).Dh * sLargeur / Poutres(2 * j1).Section.H
                    ' With a single Jarret, the flag passed compares TypeJarret with
                    ' SansSemelleFilante.
                    AddArbaletrierAvecJarretDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                       Dh1, Jarrets(2 * j1).Lh, MyParAff, Jarrets(2 * j1).TypeJarret = enu_TypeJarret.SansSemelleFilante, True, sDiam)
                ElseIf JarretsFaitage(j1).lJarret Then
                    Dh2 = JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1).Section.H
                    AddArbaletrierAvecJarretFaitageDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                              Dh2, JarretsFaitage(j1).Lh, MyParAff, JarretsFaitage(j1).TypeJarret = enu_TypeJarret.SansSemelleFilante, True, sDiam)
                Else
                    AddQuadrilaterePlein(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4, MyParAff, True, sDiam)
                End If
                ' Each restraint sits at a distance Position from the local origin along MyLC4.
                ' The perpendicular through that point, MyLC3, gives the cross-section where its
                ' circles are placed.
                If lShowRestraints = True Then
                    MyLC2 = PerpendicularLine(xP1, yP1, xP2, yP2, 0, 0)
                    MyLC4 = ParallelLineP(xP1, yP1, xP2, yP2, 0, 0)
                    MyLC5 = LineCoeffients(xP1, yP1, xP2, yP2)
                    MyLC1 = LineCoeffients(xP3, yP3, xP4, yP4)
                    For j2 = 0 To MyElement.Maintiens.Count - 1
                        ' LimiteInferieure is the restraint point on the axis parallel. It must be
                        ' computed before MyLC3, because the perpendicular is drawn through it.
                        LimiteInferieure = PointFromAnother(MyLC4, 0, 0, MyElement.Maintiens(j2).Position)
                        MyLC3 = PerpendicularLine(xP1, yP1, xP2, yP2, LimiteInferieure.X, LimiteInferieure.Y)
                        ' For the selected restraint, oblique dimensions are drawn along the P1–P2
                        ' edge. One runs from the origin's projection to the selected point,
                        ' unless it is the first restraint; the other runs from the selected point
                        ' to the last restraint's projection, unless it is the last.
                        If j2 = iMaintien Then
                            MyIntersection = Intersection2lines(MyLC5, MyLC3)
                            If j2 > 0 Then
                                Point1Cote = Intersection2lines(MyLC5, PerpendicularLine(MyLC5, 0, 0))
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Point1Cote.X, MyIntersection.X, Point1Cote.Y, MyIntersection.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                            End If
                            If j2 < MyElement.Maintiens.Count - 1 Then
                                Point1Cote = Intersection2lines(MyLC5, PerpendicularLine(MyLC5, PointFromAnother(MyLC4, 0, 0, MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position)))
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyIntersection.X, Point1Cote.X, MyIntersection.Y, Point1Cote.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                            End If
                        End If
                        ' With nothing selected, the full-span dimension is drawn once, on the
                        ' first pass of the loop, from the origin's projection rather than from
                        ' Maintiens(0) to the last restraint. This also expects the list to be
                        ' non-empty.
                        If j2 = 0 And iMaintien = -1 Then
                            MyIntersection = Intersection2lines(MyLC5, PerpendicularLine(MyLC5, 0, 0))
                            Point1Cote = Intersection2lines(MyLC5, PerpendicularLine(MyLC5, PointFromAnother(MyLC4, 0, 0, MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position)))
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyIntersection.X, Point1Cote.X, MyIntersection.Y, Point1Cote.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                        End If
                        ' The SemelleSup circle goes a half width minus a half circle out along
                        ' the perpendicular on the negative side, so the circle sits inside the
                        ' outline edge.
                        If MyElement.Maintiens(j2).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j2).Type = enu_TypeMaintien.SemelleSup Then
                            X1 = PointFromAnother(MyLC3, LimiteInferieure, -sLargeur / 2 + sDiam / 2).X
                            Y1 = PointFromAnother(MyLC3, LimiteInferieure, -sLargeur / 2 + sDiam / 2).Y
                            If j2 = iMaintien Then
                                AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                            Else
                                AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                            End If
                        End If
                        ' Inside an eave Jarret, meaning the restraint lies closer than Lh to the
                        ' mid-depth point of the P1 end, the lower circle has to follow the sloped
                        ' flange instead of the straight edge. The ridge Jarret is tested the same
                        ' way from the P2 end.
                        If MyElement.Maintiens(j2).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j2).Type = enu_TypeMaintien.SemelleInf Then
                            If Jarrets(2 * j1).lJarret AndAlso Distance2points(xP1, (yP1 + yP4) / 2, LimiteInferieure.X, LimiteInferieure.Y) < Jarrets(2 * j1).Lh Then
                                ' The flange line is rebuilt here. The perpendicular at distance
                                ' Lh meets the P3–P4 edge at the end of the Jarret, and the line
                                ' from (xP1, yP1 - Dh1) to that meeting point is the flange.
                                ' Moving it by sDiam/2 and crossing it with MyLC3 gives the circle
                                ' centre. Dh1 must already have been set by the eave-Jarret
                                ' outline case.
                                MyLC6 = PerpendicularLine(MyLC4, PointFromAnother(MyLC4, xP1, (yP1 + yP4) / 2, Jarrets(2 * j1).Lh))
                                MyIntersection = Intersection2lines(MyLC6, MyLC1)
                                MyLC6 = LineCoeffients(xP1, yP1 - Dh1, MyIntersection.X, MyIntersection.Y)
                                MyLC6 = ParallelLine(MyLC6, sDiam / 2)
                                X1 = Intersection2lines(MyLC6, MyLC3).X
                                Y1 = Intersection2lines(MyLC6, MyLC3).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            ElseIf JarretsFaitage(j1).lJarret AndAlso Distance2points(xP2, (yP2 + yP3) / 2, LimiteInferieure.X, LimiteInferieure.Y) < JarretsFaitage(j1).Lh Then
                                ' This is the ridge-end version. Lh is measured backwards from the
                                ' P2 end, the flange starts at yP2 - Dh2, and the offset has the
                                ' opposite sign.
                                MyLC6 = PerpendicularLine(MyLC4, PointFromAnother(MyLC4, xP2, (yP2 + yP3) / 2, -JarretsFaitage(j1).Lh))
                                MyIntersection = Intersection2lines(MyLC6, MyLC1)
                                MyLC6 = LineCoeffients(xP2, yP2 - Dh2, MyIntersection.X, MyIntersection.Y)
                                MyLC6 = ParallelLine(MyLC6, -sDiam / 2)
                                X1 = Intersection2lines(MyLC6, MyLC3).X
                                Y1 = Intersection2lines(MyLC6, MyLC3).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            Else
                                ' Outside any Jarret, the lower circle mirrors the SemelleSup one
                                ' on the positive side of the perpendicular.
                                X1 = PointFromAnother(MyLC3, LimiteInferieure, sLargeur / 2 - sDiam / 2).X
                                Y1 = PointFromAnother(MyLC3, LimiteInferieure, sLargeur / 2 - sDiam / 2).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            End If
                        End If
                    Next j2
                End If
                ' The axes are rotated by the rafter slope: x along (cos, sin) and z along (-sin,
                ' cos), both from node 0. The labels are also drawn at angle sAngle.
                AddFleche(MyGr, MyPenBrushAxeX, 0, 0, sWI / MyParAff.CRed / 10 * Cos(sAngle), sWI / MyParAff.CRed / 10 * Sin(sAngle), MyParAff, False, True)
                AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, sWI / MyParAff.CRed / 10 * Cos(sAngle), sWI / MyParAff.CRed / 10 * Sin(sAngle), sAngle, MyParAff,
                             HorizontalAlignment.Center, VerticalAlignement.Top)
                AddFleche(MyGr, MyPenBrushAxeY, 0, 0, -sWI / MyParAff.CRed / 10 * Sin(sAngle), sWI / MyParAff.CRed / 10 * Cos(sAngle), MyParAff, False, True)
                AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, -sWI / MyParAff.CRed / 10 * Sin(sAngle), sWI / MyParAff.CRed / 10 * Cos(sAngle), sAngle, MyParAff,
                             HorizontalAlignment.Right, VerticalAlignement.Middle)
            Else
                ' Second rafter of the bay: P1 is the inner face of column j1+1 and P2 is the
                ' ridge. x is taken relative to node 0 and heights relative to node 1, so node 0
                ' lies at (0, Noeud(0).Y - Noeud(1).Y) in these coordinates.
                xP1 = yPoteau(j1 + 1, MyBuilding) - Poteaux(j1 + 1).Section.H / 2 - Poutres(2 * j1 + 1).Noeud(0).X
                xP2 = yPoteau(j1, MyBuilding) + pFaitage(j1) * (yPoteau(j1 + 1, MyBuilding) - yPoteau(j1, MyBuilding)) - Poutres(2 * j1 + 1).Noeud(0).X
                xP3 = xP2
                xP4 = xP1
                yP1 = MyBuilding.HPoteaux - Poutres(2 * j1 + 1).Noeud(1).Y
                yP2 = HFaitage(j1) - Poutres(2 * j1 + 1).Noeud(1).Y
                ' This mirrors the depth adjustment of the first rafter: when the partner
                ' Poutres(2*j1) is deeper, its slope sets yInter and this rafter is turned to meet
                ' it at the ridge.
                If Poutres(2 * j1).Section.H > Poutres(2 * j1 + 1).Section.H Then
                    sAngle = Atan((HFaitage(j1) - MyBuilding.HPoteaux) / (pFaitage(j1) * (yPoteau(j1 + 1, MyBuilding) - yPoteau(j1, MyBuilding)) - Poteaux(j1).Section.H / 2))
                    yInter = yP2 - Poutres(2 * j1).Section.H / System.Math.Cos(sAngle) / 2
                    sAngle = Atan((yInter - yP1) / (xP1 - xP2)) + Asin(Poutres(2 * j1 + 1).Section.H / 2 / Distance2points(xP1, yP1, xP2, yInter))
                    yP2 = yInter + Poutres(2 * j1 + 1).Section.H / System.Math.Cos(sAngle) / 2
                Else
                    ' The run is taken as xP1 - xP2 because P1 lies to the right of the ridge,
                    ' which keeps the slope positive for a rafter rising toward the ridge.
                    sAngle = Atan((yP2 - yP1) / (xP1 - xP2))
                End If
                ' The width, circle size and vertical centring are the same as for the first
                ' rafter, using this rafter's own section depth.
                sLargeur = kWall * System.Math.Sqrt((xP2 - xP1) ^ 2 + (yP2 - yP1) ^ 2)
                sDiam = kDiam * sLargeur
                yP1 = yP1 - Poutres(2 * j1 + 1).Section.H / 2 / System.Math.Cos(sAngle) + sLargeur / System.Math.Cos(sAngle) / 2
                yP2 = yP2 - Poutres(2 * j1 + 1).Section.H / 2 / System.Math.Cos(sAngle) + sLargeur / System.Math.Cos(sAngle) / 2
                yP3 = yP2 - sLargeur / System.Math.Cos(sAngle)
                yP4 = yP1 - sLargeur / System.Math.Cos(sAngle)
                ' The four Jarret cases are handled as for the first rafter, scaled by the depth
                ' of Poutres(2*j1+1).
                If Jarrets(2 * j1 + 1).lJarret And JarretsFaitage(j1).lJarret Then
                    Dh1 = Jarrets(2 * j1 + 1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H
                    Dh2 = JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H
                    AddArbaletrierAvec2JarretsDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                         Jarrets(2 * j1 + 1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H, Jarrets(2 * j1 + 1).Lh, JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H, JarretsFaitage(j1).Lh,
                                                         Jarrets(2 * j1 + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante, JarretsFaitage(j1).TypeJarret = enu_TypeJarret.AvecSemelleFilante, MyParAff, sDiam)
                ElseIf Jarrets(2 * j1 + 1).lJarret Then
                    Dh1 = Jarrets(2 * j1 + 1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H
                    AddArbaletrierAvecJarretDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                       Dh1, Jarrets(2 * j1 + 1).Lh, MyParAff, Jarrets(2 * j1 + 1).TypeJarret = enu_TypeJarret.SansSemelleFilante, True, sDiam)
                ElseIf JarretsFaitage(j1).lJarret Then
                    Dh2 = JarretsFaitage(j1).Dh * sLargeur / Poutres(2 * j1 + 1).Section.H
                    AddArbaletrierAvecJarretFaitageDirect(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4,
                                                              Dh2, JarretsFaitage(j1).Lh, MyParAff, JarretsFaitage(j1).TypeJarret = enu_TypeJarret.SansSemelleFilante, True, sDiam)
                Else
                    AddQuadrilaterePlein(MyGr, RectGradientPTZ, xP1, yP1, xP2, yP2, xP3, yP3, xP4, yP4, MyParAff, True, sDiam)
                End If
                If lShowRestraints = True Then
                    ' The reference lines pass through node 0's position, and restraint positions
                    ' are negated so that they run back along the axis from node 0. Compared with
                    ' the first rafter, the sides are swapped: SemelleSup sits on the positive
                    ' side and the Jarret flange offsets change sign.
                    MyLCFaitage2 = PerpendicularLine(xP1, yP1, xP2, yP2, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y)
                    MyLCFaitage4 = ParallelLineP(xP1, yP1, xP2, yP2, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y)
                    MyLCFaitage5 = LineCoeffients(xP1, yP1, xP2, yP2)
                    MyLCFaitage1 = LineCoeffients(xP3, yP3, xP4, yP4)
                    For j2 = 0 To MyElement.Maintiens.Count - 1
                        ' The negative Position moves each restraint point from node 0 toward
                        ' decreasing axis distance, matching this rafter's reversed direction.
                        LimiteInferieureFaitage = PointFromAnother(MyLCFaitage4, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y, -MyElement.Maintiens(j2).Position)
                        MyLCFaitage3 = PerpendicularLine(xP1, yP1, xP2, yP2, LimiteInferieureFaitage.X, LimiteInferieureFaitage.Y)
                        If j2 = iMaintien Then
                            MyIntersectionFaitage = Intersection2lines(MyLCFaitage5, MyLCFaitage3)
                            If j2 > 0 Then
                                Point1CoteFaitage = Intersection2lines(MyLCFaitage5, PerpendicularLine(MyLCFaitage5, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y))
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Point1CoteFaitage.X, MyIntersectionFaitage.X, Point1CoteFaitage.Y, MyIntersectionFaitage.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                            End If
                            If j2 < MyElement.Maintiens.Count - 1 Then
                                Point1CoteFaitage = Intersection2lines(MyLCFaitage5, PerpendicularLine(MyLCFaitage5, PointFromAnother(MyLCFaitage4, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y, -MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position)))
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyIntersectionFaitage.X, Point1CoteFaitage.X, MyIntersectionFaitage.Y, Point1CoteFaitage.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                            End If
                        End If
                        ' Only on the first pass and only with nothing selected: one dimension
                        ' from node 0's projection to the last restraint.
                        If j2 = 0 And iMaintien = -1 Then
                            MyIntersectionFaitage = Intersection2lines(MyLCFaitage5, PerpendicularLine(MyLCFaitage5, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y))
                            Point1CoteFaitage = Intersection2lines(MyLCFaitage5, PerpendicularLine(MyLCFaitage5, PointFromAnother(MyLCFaitage4, 0, MyElement.Noeud(0).Y - MyElement.Noeud(1).Y, -MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position)))
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyIntersectionFaitage.X, Point1CoteFaitage.X, MyIntersectionFaitage.Y, Point1CoteFaitage.Y, -1.5 * kCote, False, enu_DirectionCotation.Oblique, False)
                        End If
                        If MyElement.Maintiens(j2).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j2).Type = enu_TypeMaintien.SemelleSup Then
                            X1 = PointFromAnother(MyLCFaitage3, LimiteInferieureFaitage, sLargeur / 2 - sDiam / 2).X
                            Y1 = PointFromAnother(MyLCFaitage3, LimiteInferieureFaitage, sLargeur / 2 - sDiam / 2).Y
                            If j2 = iMaintien Then
                                AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                            Else
                                AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                            End If
                        End If
                        If MyElement.Maintiens(j2).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j2).Type = enu_TypeMaintien.SemelleInf Then
                            ' The eave Jarret test measures from the P1 end, here at column j1+1,
                            ' and Dh1 comes from Jarrets(2*j1+1).
                            If Jarrets(2 * j1 + 1).lJarret AndAlso Distance2points(xP1, (yP1 + yP4) / 2, LimiteInferieureFaitage.X, LimiteInferieureFaitage.Y) < Jarrets(2 * j1 + 1).Lh Then
                                MyLCFaitage6 = PerpendicularLine(MyLCFaitage4, PointFromAnother(MyLCFaitage4, xP1, (yP1 + yP4) / 2, Jarrets(2 * j1 + 1).Lh))
                                MyIntersectionFaitage = Intersection2lines(MyLCFaitage6, MyLCFaitage1)
                                MyLCFaitage6 = LineCoeffients(xP1, yP1 - Dh1, MyIntersectionFaitage.X, MyIntersectionFaitage.Y)
                                MyLCFaitage6 = ParallelLine(MyLCFaitage6, -sDiam / 2)
                                X1 = Intersection2lines(MyLCFaitage6, MyLCFaitage3).X
                                Y1 = Intersection2lines(MyLCFaitage6, MyLCFaitage3).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            ElseIf JarretsFaitage(j1).lJarret AndAlso Distance2points(xP2, (yP2 + yP3) / 2, LimiteInferieureFaitage.X, LimiteInferieureFaitage.Y) < JarretsFaitage(j1).Lh Then
                                ' The ridge Jarret test measures from the P2 end. The flange line
                                ' starts at yP2 - Dh2 and is moved by +sDiam/2.
                                MyLCFaitage6 = PerpendicularLine(MyLCFaitage4, PointFromAnother(MyLCFaitage4, xP2, (yP2 + yP3) / 2, -JarretsFaitage(j1).Lh))
                                MyIntersectionFaitage = Intersection2lines(MyLCFaitage6, MyLCFaitage1)
                                MyLCFaitage6 = LineCoeffients(xP2, yP2 - Dh2, MyIntersectionFaitage.X, MyIntersectionFaitage.Y)
                                MyLCFaitage6 = ParallelLine(MyLCFaitage6, sDiam / 2)
                                X1 = Intersection2lines(MyLCFaitage6, MyLCFaitage3).X
                                Y1 = Intersection2lines(MyLCFaitage6, MyLCFaitage3).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            Else
                                X1 = PointFromAnother(MyLCFaitage3, LimiteInferieureFaitage, -sLargeur / 2 + sDiam / 2).X
                                Y1 = PointFromAnother(MyLCFaitage3, LimiteInferieureFaitage, -sLargeur / 2 + sDiam / 2).Y
                                If j2 = iMaintien Then
                                    AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                Else
                                    AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                                End If
                            End If
                        End If
                    Next j2
                End If
                ' The axes start at node 0. x points along (cos, -sin) and z along (sin, cos),
                ' mirroring the first rafter's arrows.
                AddFleche(MyGr, MyPenBrushAxeX, 0, Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, sWI / MyParAff.CRed / 10 * Cos(sAngle), -sWI / MyParAff.CRed / 10 * Sin(sAngle) + Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, MyParAff, False, True)
                AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, sWI / MyParAff.CRed / 10 * Cos(sAngle), -sWI / MyParAff.CRed / 10 * Sin(sAngle) + Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, sAngle, MyParAff,
                             HorizontalAlignment.Center, VerticalAlignement.Top)
                AddFleche(MyGr, MyPenBrushAxeY, 0, Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, sWI / MyParAff.CRed / 10 * Sin(sAngle), sWI / MyParAff.CRed / 10 * Cos(sAngle) + Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, MyParAff, False, True)
                AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, sWI / MyParAff.CRed / 10 * Sin(sAngle), sWI / MyParAff.CRed / 10 * Cos(sAngle) + Poutres(2 * j1 + 1).Noeud(0).Y - Poutres(2 * j1 + 1).Noeud(1).Y, sAngle, MyParAff,
                             HorizontalAlignment.Right, VerticalAlignement.Middle)
            End If
        ElseIf iElement <= 3 * MyBuilding.nbTravees + MyBuilding.Portiques(iPortiqueEnCours).nbPoteauxFaitage Then
            ' Poteau faitage _______________________________________________________________________________________________________________________________________________________
            j1 = iElement - 3 * MyBuilding.nbTravees - 1
            j3 = -1
            For j2 = 0 To MyBuilding.nbTravees - 1
                If MyBuilding.Portiques(iPortiqueEnCours).ElementEnTravee(j2) = enu_ElementEnTravee.PoteauFaitage Then
                    j3 = j3 + 1
                    If j1 = j3 Then Exit For
                End If
            Next j2
            ' The top of the Poteau faitage is taken under the deeper of the bay's two rafters.
            ' xP1, xP2, yP1 and yP2 are used only to get that rafter's slope.
            If Poutres(2 * j2).Section.H > Poutres(2 * j2 + 1).Section.H Then
                xP1 = Poteaux(j2).Section.H / 2
                xP2 = pFaitage(j2) * (yPoteau(j2 + 1, MyBuilding) - yPoteau(j2, MyBuilding))
                yP1 = MyBuilding.HPoteaux
                yP2 = HFaitage(j2)
                sAngle = Atan((yP2 - yP1) / (xP2 - xP1))
                ' H_Faitage is the ridge height, minus the deeper rafter's depth measured
                ' vertically, minus the rise over half this column's width at the rafter angle.
                ' The column top therefore stops at the rafter underside at the column face.
                H_Faitage = yP2 - Poutres(2 * j2).Section.H / Cos(sAngle) - PoteauxFaitage(j2).Section.H / 2 * Tan(Poutres(2 * j2).Angle)
            Else
                xP1 = Poteaux(j2 + 1).Section.H / 2
                xP2 = pFaitage(j2) * (yPoteau(j2 + 1, MyBuilding) - yPoteau(j2, MyBuilding))
                yP1 = MyBuilding.HPoteaux
                yP2 = HFaitage(j2)
                sAngle = Atan((yP2 - yP1) / (xP1 - xP2))
                ' The second rafter's angle is negated before Tan, so that the drop is taken with
                ' the same sign as for the first rafter.
                H_Faitage = yP2 - Poutres(2 * j2 + 1).Section.H / Cos(sAngle) - PoteauxFaitage(j2).Section.H / 2 * Tan(-Poutres(2 * j2 + 1).Angle)
            End If
            ' The width scales with H_Faitage alone, while the outline runs from the foot level
            ' zPiedsPoteauxFaitage(j2) up to H_Faitage.
            sLargeur = kWall * H_Faitage
            sDiam = kDiam * sLargeur
            X1 = -sLargeur / 2
            X2 = sLargeur / 2
            Y1 = zPiedsPoteauxFaitage(j2)
            AddRectanglePlein(MyGr, RectGradientPB, PenSoildBlackThin, X1, Y1, X2, H_Faitage, MyParAff, True, True)
            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X2 + kCote / 2, X2 + kCote / 2, Y1, H_Faitage,
                         -1.5 * kCote, False, enu_DirectionCotation.Vertical, True)
            X1 = X1 + sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y1, X1, H_Faitage, MyParAff)
            X2 = X2 - sDiam
            AddLigne(MyGr, PenSoildBlackThin, X2, Y1, X2, H_Faitage, MyParAff)
            If lShowRestraints = True Then
                X1 = -sLargeur / 2
                X2 = sLargeur / 2
                ' The restraint loop reuses j1 as its counter, which is fine because only j2 is
                ' needed from here on. Positions are measured from this column's foot level.
                For j1 = 0 To MyElement.Maintiens.Count - 1
                    Y1 = MyElement.Maintiens(j1).Position + zPiedsPoteauxFaitage(j2)
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleSup Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleInf Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                Next j1
                ' The restraint dimensions follow the same first/selected/last rule as in the
                ' Poteau branch, on the left edge of the outline.
                X1 = -sLargeur / 2
                X2 = -sLargeur / 2
                If iMaintien > -1 Then
                    If iMaintien > 0 Then
                        Y1 = MyElement.Maintiens(0).Position + zPiedsPoteauxFaitage(j2)
                        Y2 = MyElement.Maintiens(iMaintien).Position + zPiedsPoteauxFaitage(j2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                    If iMaintien < MyElement.Maintiens.Count - 1 Then
                        Y1 = MyElement.Maintiens(iMaintien).Position + zPiedsPoteauxFaitage(j2)
                        Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position + zPiedsPoteauxFaitage(j2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                Else
                    Y1 = MyElement.Maintiens(0).Position + zPiedsPoteauxFaitage(j2)
                    Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position + zPiedsPoteauxFaitage(j2)
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                 1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                End If
            End If
            AddFleche(MyGr, MyPenBrushAxeY, 0, zPiedsPoteauxFaitage(j2), -sWI / MyParAff.CRed / 10, zPiedsPoteauxFaitage(j2), MyParAff, False, True)
            AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, -sWI / MyParAff.CRed / 10, zPiedsPoteauxFaitage(j2), 0, MyParAff,
                         HorizontalAlignment.Center, VerticalAlignement.Top)
            AddFleche(MyGr, MyPenBrushAxeX, 0, zPiedsPoteauxFaitage(j2), 0, zPiedsPoteauxFaitage(j2) + sWI / MyParAff.CRed / 10, MyParAff, False, True)
            AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, 0, zPiedsPoteauxFaitage(j2) + sWI / MyParAff.CRed / 10, 0, MyParAff,
                         HorizontalAlignment.Left, VerticalAlignement.Bottom)
        ElseIf iElement <= 3 * MyBuilding.nbTravees + MyBuilding.Portiques(iPortiqueEnCours).nbPoteauxFaitage + MyBuilding.Portiques(iPortiqueEnCours).nbPoutresPlancher Then
            ' Poutre plancher _______________________________________________________________________________________________________________________________________________
            j1 = iElement - 3 * MyBuilding.nbTravees - MyBuilding.Portiques(iPortiqueEnCours).nbPoteauxFaitage - 1
            j3 = -1
            For j2 = 0 To Poteaux.Count - 2
                If ElementEnTravee(j2) = enu_ElementEnTravee.PoutrePlancher Then
                    j3 = j3 + 1
                    If j1 = j3 Then Exit For
                End If
            Next j2
            ' The beam spans the clear distance between the inner faces of columns j2 and j2+1,
            ' taken relative to node 0. For example, column axes at 0 and 8 with 0.4-deep sections
            ' give X1 = 0.2 and X2 = 7.8, so the width is 0.12 × 7.6 = 0.912.
            X1 = yPoteau(j2, MyBuilding) + Poteaux(j2).Section.H / 2 - MyElement.Noeud(0).X
            X2 = yPoteau(j2 + 1, MyBuilding) - Poteaux(j2 + 1).Section.H / 2 - MyElement.Noeud(0).X
            sLargeur = kWall * (X2 - X1)
            sDiam = kDiam * sLargeur
            Y1 = -sLargeur / 2
            Y2 = sLargeur / 2
            AddRectanglePlein(MyGr, RectGradientPTZ, PenSoildBlackThin, X1, Y1, X2, Y2, MyParAff, True, True)
            ' The length dimension is horizontal and sits half a text height below the beam.
            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1 - kCote / 2, Y1 - kCote / 2,
                        -1.5 * kCote, False, enu_DirectionCotation.Horizontal, True)
            ' The inner lines are inset by sDiam from the bottom and top edges.
            Y1 = Y1 + sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y1, X2, Y1, MyParAff)
            Y2 = Y2 - sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y2, X2, Y2, MyParAff)
            ' Positions here are plain x values from node 0. SemelleInf circles go on the lower
            ' side, one sDiam up from Y1, and SemelleSup circles go at the top edge Y2. This is
            ' the reverse of the column branches, where SemelleSup is the X1 side.
            If lShowRestraints = True Then
                Y1 = -sLargeur / 2
                Y2 = sLargeur / 2
                For j1 = 0 To MyElement.Maintiens.Count - 1
                    X1 = MyElement.Maintiens(j1).Position
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleInf Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y1 + sDiam, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y1 + sDiam, sDiam, MyParAff, True, True)
                        End If
                    End If
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleSup Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1 - sDiam / 2, Y2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1 - sDiam / 2, Y2, sDiam, MyParAff, True, True)
                        End If
                    End If
                Next j1
                ' The restraint dimensions run horizontally along the top edge, offset by +1.5 ×
                ' kCote, following the same first/selected/last rule.
                Y1 = sLargeur / 2
                Y2 = sLargeur / 2
                If iMaintien > -1 Then
                    If iMaintien > 0 Then
                        X1 = MyElement.Maintiens(0).Position
                        X2 = MyElement.Maintiens(iMaintien).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Horizontal, False)
                    End If
                    If iMaintien < MyElement.Maintiens.Count - 1 Then
                        X1 = MyElement.Maintiens(iMaintien).Position
                        X2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Horizontal, False)
                    End If
                Else
                    X1 = MyElement.Maintiens(0).Position
                    X2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                 1.5 * kCote, False, enu_DirectionCotation.Horizontal, False)
                End If
            End If
            ' For this horizontal member, x points right along the beam and z points up.
            AddFleche(MyGr, MyPenBrushAxeX, 0, 0, sWI / MyParAff.CRed / 10, 0, MyParAff, False, True)
            AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, sWI / MyParAff.CRed / 10, 0, 0, MyParAff,
                         HorizontalAlignment.Center, VerticalAlignement.Top)
            AddFleche(MyGr, MyPenBrushAxeY, 0, 0, 0, sWI / MyParAff.CRed / 10, MyParAff, False, True)
            AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, 0, sWI / MyParAff.CRed / 10, 0, MyParAff,
                         HorizontalAlignment.Left, VerticalAlignement.Bottom)
        ElseIf iElement = 3 * MyBuilding.nbTravees + MyBuilding.Portiques(iPortiqueEnCours).nbPoteauxFaitage + MyBuilding.Portiques(iPortiqueEnCours).nbPoutresPlancher + 1 Then
            ' Acrotère Gauche _______________________________________________________________________________________________________________________________________________
            Y1 = 0
            ' The member runs from 0 to HAcrotere, with no foot offset. Unlike the other branches,
            ' no length dimension is drawn.
            Y2 = Y1 + MyBuilding.HAcrotere
            sLargeur = kWall * MyBuilding.HAcrotere
            sDiam = kDiam * sLargeur
            X1 = -sLargeur / 2
            X2 = sLargeur / 2
            AddRectanglePlein(MyGr, RectGradientPB, PenSoildBlackThin, X1, Y1, X2, Y2, MyParAff, True, True)
            X1 = X1 + sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y1, X1, Y2, MyParAff)
            X2 = X2 - sDiam
            AddLigne(MyGr, PenSoildBlackThin, X2, Y1, X2, Y2, MyParAff)
            ' Restraint circles and dimensions follow the Poteau pattern, with positions used as
            ' they are.
            If lShowRestraints = True Then
                X1 = -sLargeur / 2
                X2 = sLargeur / 2
                For j1 = 0 To MyElement.Maintiens.Count - 1
                    Y1 = MyElement.Maintiens(j1).Position
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleSup Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleInf Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                Next j1
                X1 = -sLargeur / 2
                X2 = -sLargeur / 2
                If iMaintien > -1 Then
                    If iMaintien > 0 Then
                        Y1 = MyElement.Maintiens(0).Position
                        Y2 = MyElement.Maintiens(iMaintien).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                    If iMaintien < MyElement.Maintiens.Count - 1 Then
                        Y1 = MyElement.Maintiens(iMaintien).Position
                        Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                Else
                    Y1 = MyElement.Maintiens(0).Position
                    Y2 = MyElement.Maintiens(AcrotereGauche.Maintiens.Count - 1).Position
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                 1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                End If
            End If
            AddFleche(MyGr, MyPenBrushAxeY, 0, 0, -sWI / MyParAff.CRed / 10, 0, MyParAff, False, True)
            AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, -sWI / MyParAff.CRed / 10, 0, 0, MyParAff,
                         HorizontalAlignment.Center, VerticalAlignement.Top)
            AddFleche(MyGr, MyPenBrushAxeX, 0, 0, 0, sWI / MyParAff.CRed / 10, MyParAff, False, True)
            AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, 0, sWI / MyParAff.CRed / 10, 0, MyParAff,
                         HorizontalAlignment.Left, VerticalAlignement.Bottom)
        Else
            ' Acrotère Droit _______________________________________________________________________________________________________________________________________________
            Y1 = 0
            ' Any number beyond Acrotère Gauche lands here. The drawing is the same as Acrotère
            ' Gauche, using MyElement's own restraints.
            Y2 = MyBuilding.HAcrotere
            sLargeur = kWall * MyBuilding.HAcrotere
            sDiam = kDiam * sLargeur
            X1 = -sLargeur / 2
            X2 = sLargeur / 2
            AddRectanglePlein(MyGr, RectGradientPB, PenSoildBlackThin, X1, Y1, X2, Y2, MyParAff, True, True)
            X1 = X1 + sDiam
            AddLigne(MyGr, PenSoildBlackThin, X1, Y1, X1, Y2, MyParAff)
            X2 = X2 - sDiam
            AddLigne(MyGr, PenSoildBlackThin, X2, Y1, X2, Y2, MyParAff)
            ' The sides and the dimension rule are the same as for Acrotère Gauche; the last
            ' restraint index comes from MyElement.
            If lShowRestraints = True Then
                X1 = -sLargeur / 2
                X2 = sLargeur / 2
                For j1 = 0 To MyElement.Maintiens.Count - 1
                    Y1 = MyElement.Maintiens(j1).Position
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleSup Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X1, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                    If MyElement.Maintiens(j1).Type = enu_TypeMaintien.DeuxSemelles Or MyElement.Maintiens(j1).Type = enu_TypeMaintien.SemelleInf Then
                        If j1 = iMaintien Then
                            AddCirclePlein(MyGr, ColorSelection, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        Else
                            AddCirclePlein(MyGr, ColorRestraint, X2 - sDiam, Y1 + sDiam / 2, sDiam, MyParAff, True, True)
                        End If
                    End If
                Next j1
                X1 = -sLargeur / 2
                X2 = -sLargeur / 2
                If iMaintien > -1 Then
                    If iMaintien > 0 Then
                        Y1 = MyElement.Maintiens(0).Position
                        Y2 = MyElement.Maintiens(iMaintien).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                    If iMaintien < MyElement.Maintiens.Count - 1 Then
                        Y1 = MyElement.Maintiens(iMaintien).Position
                        Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                     1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                    End If
                Else
                    Y1 = MyElement.Maintiens(0).Position
                    Y2 = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, X1, X2, Y1, Y2,
                                 1.5 * kCote, False, enu_DirectionCotation.Vertical, False)
                End If
            End If
            ' The axes are drawn at the foot, as for the other vertical members.
            AddFleche(MyGr, MyPenBrushAxeY, 0, 0, -sWI / MyParAff.CRed / 10, 0, MyParAff, False, True)
            AddTexte(MyGr, SolidBrushAxeY, "z", MyFontBold, -sWI / MyParAff.CRed / 10, 0, 0, MyParAff,
                         HorizontalAlignment.Center, VerticalAlignement.Top)
            AddFleche(MyGr, MyPenBrushAxeX, 0, 0, 0, sWI / MyParAff.CRed / 10, MyParAff, False, True)
            AddTexte(MyGr, SoildBrushAzeX, "x", MyFontBold, 0, sWI / MyParAff.CRed / 10, 0, MyParAff,
                         HorizontalAlignment.Left, VerticalAlignement.Bottom)
        End If
        ' Only the pens and brushes created in this call are disposed. MyGr belongs to the caller
        ' and stays open.
        PenSoildBlackThin.Dispose()
        MyPenBrushAxeX.Dispose()
        SoildBrushAzeX.Dispose()
        MyPenBrushAxeY.Dispose()
        SolidBrushAxeY.Dispose()
        RectGradientPB.Dispose()
        RectGradientPTZ.Dispose()
    End Sub

#End Region

#End Region

#End Region

End Class
