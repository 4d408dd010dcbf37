' Builds a wireframe 3D view of a portal-frame building inside a Cls_Graph3D object, made of named
' blocks of line segments and text labels. CreeGraph3DBatiment initialises the object and then
' adds, in order, an axis marker, an envelope box, wall openings, frame labels, columns, rafters,
' ridge posts, floor beams and parapets; it ends with a Decale call on MyGraph3D. Straight members
' go through DrawVerticalElements, which extrudes along Z, or DrawHorizontalElements, which
' extrudes along Y; each traces an I-section from Bf, H, Tf and Tw as 36 segments. DrawTraverse
' draws the sloped rafters of one portal span by span, working out slopes, underside heights,
' haunches and ridge adjustments in the YZ plane. X runs along the building length (portal
' Position), Y across the span (column Position or yPoteau) and Z upward.
Imports System.Math

Module Mod_Graphique3D
    ''' <summary>
    ''' Fills MyG3D from the building MyBat. It expects at least one portal, nbTravees + 1 columns
    ''' in each portal (the last is read at index nbTravees), and four opening sets indexed 0 to 3;
    ''' reading past the end of any of these collections throws. The scratch variables X1, X2, Y1,
    ''' Y2, Z1 and Z2 are reused from one section to the next, so each section must set the ones it
    ''' reads before it uses them.
    ''' </summary>
    Sub CreeGraph3DBatiment(ByVal MyBat As Cls_Batiment, ByRef MyG3D As Cls_Graph3D)
        Dim HEnvelope As Double

        Dim itemp As Integer
        Dim jtemp As Double
        ' Colour of the twelve envelope box edges.
        Dim ColorPoteau As Color = Color.DarkBlue
        Dim i As Integer
        Dim j As Integer
        ' Line thickness for the envelope edges and for every member helper call; openings use a
        ' fixed thickness of 2 instead.
        Dim EpTrait As Integer = 1
        ' Set to Largeur / 40 further down and used as the distance that labels stand off the
        ' building faces, so the offset grows with the span: a width of 20 puts labels 0.5
        ' outside.
        Dim TailleTextes As Double

        Dim X1 As Double = 0, X2 As Double = 0
        Dim Y1 As Double
        Dim Y2 As Double
        Dim Z1 As Double
        Dim Z2 As Double
        Dim Z11 As Double

        Dim X3 As Double = 0
        Dim Y3 As Double = 0
        Dim Z3 As Double = 0

        ' Runs before any AddBloc or drawing call, so every block below is built on the object as
        ' this call leaves it.
        MyG3D.InitialiseObjet3D()

        ' The envelope height comes from the first portal only, through HauteurMax. HAcrotere is
        ' passed when lAcrotere is set and 0 otherwise, so a building with a parapet gets a box
        ' that can reach above the column heads.
        If MyBat.lAcrotere Then
            HEnvelope = MyBat.Portiques(0).HauteurMax(MyBat.HPoteaux, MyBat.HAcrotere)
        Else
            HEnvelope = MyBat.Portiques(0).HauteurMax(MyBat.HPoteaux, 0)
        End If

        'Axis System
        MyG3D.AddBloc("COORDINATESYS")
        ' Axis marker of size 1 at the origin, with X, Y and Z labels one unit along each axis in
        ' red, blue and green. X3 and Y3 are still 0 at this point.
        MyG3D.AddRepere(1, X3, Y3, 0, Color.Red)
        MyG3D.AddTexte("X", X3 + 1, Y3, 0, Color.Red)
        MyG3D.AddTexte("Y", X3, Y3 + 1, 0, Color.Blue)
        MyG3D.AddTexte("Z", X3, Y3, 1, Color.Green)


        'Envelope
        MyG3D.AddBloc("ENVELOPE")

        ' Start from the nominal plan: Y spans 0 to Largeur across the portals and X spans 0 to
        ' Longueur along the building.
        Y1 = 0
        Y2 = MyBat.Largeur
        X1 = 0
        X2 = MyBat.Longueur
        ' In Engineer dimensioning the box is pushed outward on each face by half of the largest
        ' member dimension that stands on that face, plus EpLongpan on the two Y faces or EpPignon
        ' on the two X faces. Every other dimension type keeps the nominal plan unchanged.
        If MyBat.TypeDeDimensions = enu_TypeOfDimensions.Engineer Then
            Dim a1 As Double = 0
            Dim a2 As Double = 0
            ' a1 and a2 collect the largest section depth H of the first column (index 0) and of
            ' the last column (index nbTravees) across all portals. Those columns stand on the two
            ' Y faces, and the drawing helpers lay H along Y.
            For i = 0 To MyBat.nbPortiques - 1
                If MyBat.Portiques(i).Poteaux(0).Section.H > a1 Then a1 = MyBat.Portiques(i).Poteaux(0).Section.H
                If MyBat.Portiques(i).Poteaux(MyBat.nbTravees).Section.H > a2 Then a2 = MyBat.Portiques(i).Poteaux(MyBat.nbTravees).Section.H
            Next
            ' Example: Largeur 20, a1 = a2 = 0.4 and EpLongpan 0.1 give Y1 = 0 - 0.2 - 0.1 = -0.3
            ' and Y2 = 20 + 0.2 + 0.1 = 20.3.
            Y1 = Y1 - a1 / 2 - MyBat.EpLongpan
            Y2 = Y2 + a2 / 2 + MyBat.EpLongpan

            ' a3 and a4 collect the largest flange width Bf over every column of the first portal
            ' and of the last portal. Columns lay Bf along X, the direction in which the end faces
            ' are offset.
            Dim a3 As Double = 0
            Dim a4 As Double = 0
            For i = 0 To MyBat.nbTravees
                If MyBat.Portiques(0).Poteaux(i).Section.Bf > a3 Then a3 = MyBat.Portiques(0).Poteaux(i).Section.Bf
                If MyBat.Portiques(MyBat.nbPortiques - 1).Poteaux(i).Section.Bf > a4 Then a4 = MyBat.Portiques(MyBat.nbPortiques - 1).Poteaux(i).Section.Bf
            Next
            ' Example: Longueur 30, a3 = a4 = 0.2 and EpPignon 0.1 give X1 = -0.2 and X2 = 30.2.
            X1 = X1 - a3 / 2 - MyBat.EpPignon
            X2 = X2 + a4 / 2 + MyBat.EpPignon

        End If

        ' The box is drawn as two closed rectangles, one in each Y face (Y1 first, then Y2), each
        ' traced as a polyline from ground up to HEnvelope and back to its start point. The four
        ' single segments after them join the two rectangles along Y at ground level and at the
        ' top, which completes the twelve edges.
        MyG3D.InitialisePolyLigne(X1, Y1, 0)
        MyG3D.AddTraitPoly(X2, Y1, 0, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X2, Y1, HEnvelope, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X1, Y1, HEnvelope, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X1, Y1, 0, EpTrait, ColorPoteau)
        MyG3D.InitialisePolyLigne(X1, Y2, 0)
        MyG3D.AddTraitPoly(X2, Y2, 0, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X2, Y2, HEnvelope, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X1, Y2, HEnvelope, EpTrait, ColorPoteau)
        MyG3D.AddTraitPoly(X1, Y2, 0, EpTrait, ColorPoteau)

        MyG3D.AddTraitSimple(X1, Y1, 0, X1, Y2, 0, EpTrait, ColorPoteau)
        MyG3D.AddTraitSimple(X1, Y1, HEnvelope, X1, Y2, HEnvelope, EpTrait, ColorPoteau)
        MyG3D.AddTraitSimple(X2, Y1, 0, X2, Y2, 0, EpTrait, ColorPoteau)
        MyG3D.AddTraitSimple(X2, Y1, HEnvelope, X2, Y2, HEnvelope, EpTrait, ColorPoteau)
        'Openings in the sides
        MyG3D.AddBloc("OPENINGS")
        ' Openings are outlined in SteelBlue with a fixed thickness of 2, whatever EpTrait is.
        Dim ColorPanels As Color = Color.SteelBlue
        ' Walls 0 and 1 are the X = 0 and X = Longueur faces; walls 2 and 3 are the Y = 0 and Y =
        ' Largeur faces. Only the coordinate fixed by the wall is set here, and the other one is
        ' rewritten for each opening below. These are nominal plan positions, so the Engineer
        ' offsets applied to the envelope do not move the openings.
        For j = 0 To 3
            Select Case j
                Case 0
                    X1 = 0
                    X2 = 0
                Case 1
                    X1 = MyBat.Longueur
                    X2 = MyBat.Longueur
                Case 2
                    Y1 = 0
                    Y2 = 0
                Case 3
                    Y1 = MyBat.Largeur
                    Y2 = MyBat.Largeur
            End Select
            ' A wall with lDetail off draws nothing. Otherwise every entry of its Ouvertures list
            ' is outlined, and an empty list also draws nothing.
            If MyBat.Ouvertures(j).lDetail Then
                For i = 0 To MyBat.Ouvertures(j).Ouvertures.Count - 1
                    Select Case j
                        ' On walls 0 and 1 PosXY runs along Y. The outline starts at the bottom
                        ' corner (PosXY, PosZ), goes up by Hauteur, across by Largeur and back
                        ' down, so those three sides are always drawn.
                        Case 0, 1
                            Y2 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                            Z1 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                            MyG3D.InitialisePolyLigne(X2, Y2, Z1)
                            Y1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ + MyBat.Ouvertures(j).Ouvertures(i).Hauteur
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            Y1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY + MyBat.Ouvertures(j).Ouvertures(i).Largeur
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ + MyBat.Ouvertures(j).Ouvertures(i).Hauteur
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            Y1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY + MyBat.Ouvertures(j).Ouvertures(i).Largeur
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            ' The bottom edge is closed only when the opening sits above the
                            ' ground (PosZ > 0). Example: PosXY 2, PosZ 0, Largeur 3 and Hauteur
                            ' 2.5 trace (2, 0) to (2, 2.5) to (5, 2.5) to (5, 0) and stop, leaving
                            ' the bottom open.
                            If MyBat.Ouvertures(j).Ouvertures(i).PosZ > 0 Then
                                Y1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                                Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                                MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            End If
                        ' Same outline on walls 2 and 3, where PosXY runs along X and Y keeps the
                        ' wall's fixed value set above.
                        Case 2, 3
                            X2 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                            Z1 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                            MyG3D.InitialisePolyLigne(X2, Y2, Z1)
                            X1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ + MyBat.Ouvertures(j).Ouvertures(i).Hauteur
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            X1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY + MyBat.Ouvertures(j).Ouvertures(i).Largeur
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ + MyBat.Ouvertures(j).Ouvertures(i).Hauteur
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            X1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY + MyBat.Ouvertures(j).Ouvertures(i).Largeur
                            Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                            MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            If MyBat.Ouvertures(j).Ouvertures(i).PosZ > 0 Then
                                X1 = MyBat.Ouvertures(j).Ouvertures(i).PosXY
                                Z2 = MyBat.Ouvertures(j).Ouvertures(i).PosZ
                                MyG3D.AddTraitPoly(X1, Y1, Z2, 2, ColorPanels)
                            End If
                    End Select
                Next
            End If
        Next

        'Frames

        MyG3D.AddBloc("PORTALFRAMES")
        'Ecriture des Y des poteaux
        TailleTextes = MyBat.Largeur / 40
        ' Column numbers, counted from 1, are placed at each column Position of the first portal
        ' only, once beyond X = Longueur and once before X = 0, at ground level. Example: columns
        ' at 0, 10 and 20 with Longueur 30 and Largeur 20 give labels 1, 2 and 3 at X = 30.5 and
        ' at X = -0.5.
        For itemp = 0 To MyBat.Portiques(0).Poteaux.Count - 1
            jtemp = MyBat.Portiques(0).Poteaux(itemp).Position
            MyG3D.AddTexte(CStr(itemp + 1), MyBat.Longueur + TailleTextes, jtemp, 0, Color.Red)
            MyG3D.AddTexte(CStr(itemp + 1), -TailleTextes, jtemp, 0, Color.Red)
        Next

        ' Each portal's NomPortique name is written at its X Position just outside both Y faces,
        ' at Y = Largeur + TailleTextes and Y = -TailleTextes; the portal's columns and rafters
        ' are drawn after its labels.
        For itemp = 0 To MyBat.Portiques.Count - 1
            jtemp = MyBat.Portiques(itemp).Position
            MyG3D.AddTexte(NomPortique(itemp), jtemp, MyBat.Largeur + TailleTextes, 0, Color.Red)
            MyG3D.AddTexte(NomPortique(itemp), jtemp, -TailleTextes, 0, Color.Red)
            ' Each column is an I-section extruded along Z at the portal's X and at yPoteau(i). It
            ' runs from its own foot level zPiedsPoteaux(i) up to the shared HPoteaux, so all
            ' column heads end at one height whatever their foot levels.
            For i = 0 To MyBat.Portiques(itemp).Poteaux.Count - 1
                Y2 = MyBat.Portiques(itemp).yPoteau(i, MyBat)
                Z1 = MyBat.HPoteaux
                DrawVerticalElements(MyG3D, MyBat.Portiques(itemp).Poteaux(i).Section, jtemp, Y2, MyBat.Portiques(itemp).zPiedsPoteaux(i), Z1, EpTrait)
            Next
            For i = 0 To MyBat.nbTravees - 1
                Y1 = MyBat.Portiques(itemp).HFaitage(i)
                X2 = MyBat.Portiques(itemp).Poteaux(i).Position + MyBat.Portiques(itemp).pFaitage(i) * (MyBat.Portiques(itemp).Poteaux(i + 1).Position - MyBat.Portiques(itemp).Poteaux(i).Position)

                X1 = X2
                j = 2 * i
                Y2 = MyBat.Portiques(itemp).yPoteau(i, MyBat)
                jtemp = MyBat.Portiques(itemp).AnglePoutre(i, 0, MyBat)
                X3 = Cos(jtemp)
                Y3 = Sin(jtemp)
                Z1 = Y1
                Z11 = MyBat.HPoteaux
                ' DrawTraverse takes only the portal index and reads the portal, spans and heights
                ' from MyBatiment, so that building must hold the same portals, in the same order,
                ' as MyBat.
                DrawTraverse(MyG3D, itemp, EpTrait)


                j = 2 * i + 1
                Y2 = MyBat.Portiques(itemp).yPoteau(i + 1, MyBat)
                jtemp = MyBat.Portiques(itemp).AnglePoutre(i, 1, MyBat)
                X3 = Cos(jtemp)
                Y3 = Sin(jtemp)
                Z11 = MyBat.HPoteaux
            Next
        Next
        ' Second pass over the portals, for members that sit inside a span. ElementEnTravee(i)
        ' selects at most one of two cases per span, and any other value draws nothing. The loop
        ' runs over indices 0 to the upper bound of the PoteauxFaitage array.
        For itemp = 0 To MyBat.Portiques.Count - 1
            jtemp = MyBat.Portiques(itemp).Position
            For i = 0 To MyBat.Portiques(itemp).PoteauxFaitage.GetUpperBound(0)
                If MyBat.Portiques(itemp).ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    ' The ridge post stands on the ridge line, a fraction pFaitage of the way from
                    ' column i to column i+1. Example: yPoteau values of 0 and 20 with pFaitage
                    ' 0.4 put it at Y = 8.
                    Y2 = MyBat.Portiques(itemp).yPoteau(i, MyBat) + MyBat.Portiques(itemp).pFaitage(i) * (MyBat.Portiques(itemp).yPoteau(i + 1, MyBat) - MyBat.Portiques(itemp).yPoteau(i, MyBat))
                    Z2 = MyBat.Portiques(itemp).HFaitage(i)
                    ' Ridge posts run from Z = 0 up to HFaitage(i), the ridge height of that span,
                    ' and do not follow the column foot levels.
                    DrawVerticalElements(MyG3D, MyBat.Portiques(itemp).PoteauxFaitage(i).Section, jtemp, Y2, 0, Z2, EpTrait)
                ElseIf MyBat.Portiques(itemp).ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    Z2 = MyBat.Portiques(itemp).PoutresPlancher(i).Position
                    DrawHorizontalElements(MyG3D, MyBat.Portiques(itemp).PoutresPlancher(i).Section, jtemp, MyBat.Portiques(itemp).Poteaux(i).Position + MyBat.Portiques(itemp).Poteaux(i).Section.H / 2, MyBat.Portiques(itemp).Poteaux(i + 1).Position - MyBat.Portiques(itemp).Poteaux(i).Section.H / 2, Z2, EpTrait)
                End If
            Next
        Next

        ' Parapets are drawn only when lAcrotere is set: one on each Y face of every portal,
        ' extruded from HPoteaux up to HPoteaux + HAcrotere.
        If MyBat.lAcrotere Then
            For itemp = 0 To MyBat.Portiques.Count - 1
                jtemp = MyBat.Portiques(itemp).Position
                ' The left parapet is placed so that its outer face lines up with the outer face
                ' of column 0: the column Position minus half the column depth, plus half the
                ' parapet depth. Example: a column at 0 with H 0.4 and a parapet with H 0.2 give Y
                ' = -0.2 + 0.1 = -0.1.
                Y2 = MyBat.Portiques(itemp).Poteaux(0).Position - MyBat.Portiques(itemp).Poteaux(0).Section.H / 2 + MyBat.Portiques(itemp).AcrotereGauche.Section.H / 2
                DrawVerticalElements(MyG3D, MyBat.Portiques(itemp).AcrotereGauche.Section, jtemp, Y2, MyBat.HPoteaux, MyBat.HPoteaux + MyBat.HAcrotere, EpTrait)
                ' Mirror of the left case on the last column (index nbTravees): its outer face at
                ' Position + H/2, moved back inward by half the parapet depth.
                Y2 = MyBat.Portiques(itemp).Poteaux(MyBat.nbTravees).Position + MyBat.Portiques(itemp).Poteaux(MyBat.nbTravees).Section.H / 2 - MyBat.Portiques(itemp).AcrotereDroite.Section.H / 2
                DrawVerticalElements(MyG3D, MyBat.Portiques(itemp).AcrotereDroite.Section, jtemp, Y2, MyBat.HPoteaux, MyBat.HPoteaux + MyBat.HAcrotere, EpTrait)
            Next
        End If
        ' Final step, after every block: Decale is called on MyGraph3D with half the length and
        ' half the width, which is the plan centre of the nominal building.
        MyGraph3D.Decale(MyBat.Longueur / 2, MyBat.Largeur / 2, 0)
    End Sub
    ''' <summary>
    ''' Draws an I-section member standing along Z from zmin to zmax as a wireframe. The section
    ''' lies in the XY plane, centred on (xPos, yPos): two flanges Bf wide along X, each Tf thick,
    ''' at Y = yPos ± H/2, joined by a web Tw thick. It emits 12 long edges and then a 12-segment
    ''' outline at each end. Example: Bf 0.2, H 0.4, Tf 0.02 and Tw 0.01 at (5, 0) put the outer
    ''' flange faces at Y ±0.2, the inner faces at ±0.18 and the web faces at X 4.995 and 5.005.
    ''' </summary>
    Private Sub DrawVerticalElements(ByRef MyG3D As Cls_Graph3D, ByVal MySection As cls_Section, ByVal xPos As Double, ByVal yPos As Double, ByVal zmin As Double, ByVal zmax As Double, ByVal EpTrait As Integer)
        With MySection
            'FOR I-SECTION
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2, zmin, xPos - .Bf / 2, yPos - .H / 2, zmax, EpTrait, ColorPoteau)
            ' Long edges, in order: the outer corners of both flanges, the inner flange corners at
            ' ±(H/2 - Tf), then the four lines at X = xPos ± Tw/2 where the web meets each
            ' flange's inner face.
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2, zmin, xPos + .Bf / 2, yPos - .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmin, xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmin, xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2, zmin, xPos - .Bf / 2, yPos + .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2, zmin, xPos + .Bf / 2, yPos + .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmin, xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmin, xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmin, xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmin, xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmin, xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmin, xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)

            ' Section outline at zmin. For each flange it draws the outer edge, the two short
            ' sides and the inner face split into two pieces on either side of the web, which is
            ' five segments per flange. The two web faces between the flanges come last.
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2, zmin, xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmin, xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmin, xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmin, xPos + .Bf / 2, yPos - .H / 2, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2, zmin, xPos - .Bf / 2, yPos - .H / 2, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2, zmin, xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmin, xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmin, xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmin, xPos + .Bf / 2, yPos + .H / 2, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2, zmin, xPos - .Bf / 2, yPos + .H / 2, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmin, xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmin, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmin, xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmin, EpTrait, ColorPoteau)

            ' The same 12-segment outline repeated at zmax to close the other end.
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2, zmax, xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos - .H / 2 + .Tf, zmax, xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmax, xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2 + .Tf, zmax, xPos + .Bf / 2, yPos - .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos - .H / 2, zmax, xPos - .Bf / 2, yPos - .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2, zmax, xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, yPos + .H / 2 - .Tf, zmax, xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmax, xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2 - .Tf, zmax, xPos + .Bf / 2, yPos + .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, yPos + .H / 2, zmax, xPos - .Bf / 2, yPos + .H / 2, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Tw / 2, yPos - .H / 2 + .Tf, zmax, xPos - .Tw / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, yPos - .H / 2 + .Tf, zmax, xPos + .Tw / 2, yPos + .H / 2 - .Tf, zmax, EpTrait, ColorPoteau)
        End With
    End Sub
    ''' <summary>
    ''' Draws an I-section member running along Y from ymin to ymax, centred on xPos across and on
    ''' zPos in height, so zPos is the member's mid-depth, not its top or bottom. The flanges are Bf
    ''' wide along X at Z = zPos ± H/2 and the web is Tw thick along X. As in DrawVerticalElements,
    ''' it emits 12 long edges plus a 12-segment outline at each end; only the extrusion axis is
    ''' different.
    ''' </summary>
    Private Sub DrawHorizontalElements(ByRef MyG3D As Cls_Graph3D, ByVal MySection As cls_Section, ByVal xPos As Double, ByVal ymin As Double, ByVal ymax As Double, ByVal zPos As Double, ByVal EpTrait As Integer)
        With MySection
            'FOR I-SECTION
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos - .H / 2, xPos - .Bf / 2, ymax, zPos - .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos - .H / 2, xPos + .Bf / 2, ymax, zPos - .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos - .H / 2 + .Tf, xPos - .Bf / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos - .H / 2 + .Tf, xPos + .Bf / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos + .H / 2, xPos - .Bf / 2, ymax, zPos + .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos + .H / 2, xPos + .Bf / 2, ymax, zPos + .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos + .H / 2 - .Tf, xPos - .Bf / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos + .H / 2 - .Tf, xPos + .Bf / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            ' Web-face lines at X = xPos ± Tw/2, taken at the inner face of each flange, zPos ∓
            ' (H/2 - Tf).
            MyG3D.AddTraitSimple(xPos - .Tw / 2, ymin, zPos - .H / 2 + .Tf, xPos - .Tw / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymin, zPos - .H / 2 + .Tf, xPos + .Tw / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Tw / 2, ymin, zPos + .H / 2 - .Tf, xPos - .Tw / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymin, zPos + .H / 2 - .Tf, xPos + .Tw / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)

            ' End outline at ymin for the bottom flange: the outer edge, the two short sides and
            ' the inner face split on either side of the web.
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos - .H / 2, xPos - .Bf / 2, ymin, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos - .H / 2 + .Tf, xPos - .Tw / 2, ymin, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymin, zPos - .H / 2 + .Tf, xPos + .Bf / 2, ymin, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos - .H / 2 + .Tf, xPos + .Bf / 2, ymin, zPos - .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos - .H / 2, xPos - .Bf / 2, ymin, zPos - .H / 2, EpTrait, ColorPoteau)

            ' Top flange outline at ymin, mirrored in Z about zPos.
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos + .H / 2, xPos - .Bf / 2, ymin, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymin, zPos + .H / 2 - .Tf, xPos - .Tw / 2, ymin, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymin, zPos + .H / 2 - .Tf, xPos + .Bf / 2, ymin, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos + .H / 2 - .Tf, xPos + .Bf / 2, ymin, zPos + .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymin, zPos + .H / 2, xPos - .Bf / 2, ymin, zPos + .H / 2, EpTrait, ColorPoteau)

            ' Web faces at ymin, drawn between the inner faces of the two flanges.
            MyG3D.AddTraitSimple(xPos - .Tw / 2, ymin, zPos - .H / 2 + .Tf, xPos - .Tw / 2, ymin, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)

            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymin, zPos - .H / 2 + .Tf, xPos + .Tw / 2, ymin, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)

            ' The ymax end repeats the same 12 segments as the ymin end.
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymax, zPos - .H / 2, xPos - .Bf / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymax, zPos - .H / 2 + .Tf, xPos - .Tw / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymax, zPos - .H / 2 + .Tf, xPos + .Bf / 2, ymax, zPos - .H / 2 + .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymax, zPos - .H / 2 + .Tf, xPos + .Bf / 2, ymax, zPos - .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymax, zPos - .H / 2, xPos - .Bf / 2, ymax, zPos - .H / 2, EpTrait, ColorPoteau)

            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymax, zPos + .H / 2, xPos - .Bf / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - .Bf / 2, ymax, zPos + .H / 2 - .Tf, xPos - .Tw / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymax, zPos + .H / 2 - .Tf, xPos + .Bf / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymax, zPos + .H / 2 - .Tf, xPos + .Bf / 2, ymax, zPos + .H / 2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + .Bf / 2, ymax, zPos + .H / 2, xPos - .Bf / 2, ymax, zPos + .H / 2, EpTrait, ColorPoteau)

            MyG3D.AddTraitSimple(xPos - .Tw / 2, ymax, zPos - .H / 2 + .Tf, xPos - .Tw / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)

            MyG3D.AddTraitSimple(xPos + .Tw / 2, ymax, zPos - .H / 2 + .Tf, xPos + .Tw / 2, ymax, zPos + .H / 2 - .Tf, EpTrait, ColorPoteau)

        End With
    End Sub

    ''' <summary>
    ''' Draws the rafters of portal iPortique, two per span: Poutres(2i) from column i up to the
    ''' ridge and Poutres(2i+1) from column i+1 up to the ridge, all in the YZ plane at the portal's
    ''' X. Each rafter gets top flange, web-face and bottom flange lines, plus end outlines at the
    ''' column face and at the ridge. When the two rafters of a span differ in depth, the shallower
    ''' one is re-sloped so that its centre line meets the deeper one's mid-depth at the ridge.
    ''' Haunches at the eaves (Jarrets) and at the ridge (JarretsFaitage) add more lines. All
    ''' geometry comes from MyBatiment.
    ''' </summary>
    Sub DrawTraverse(ByRef MyG3D As Cls_Graph3D, ByVal iPortique As Integer, ByVal EpTrait As Integer)
        Dim xPos As Double

        Dim alpha As Double
        Dim MyPortique As Cls_Portique
        ' X of every segment is this portal Position, offset by ±Bf/2 for the flange edges and by
        ' ±Tw/2 for the web faces.
        xPos = MyBatiment.Portiques(iPortique).Position

        Dim i As Integer
        Dim ytop As Double
        Dim ybot As Double
        Dim zbot As Double
        Dim ztop As Double
        Dim yratmax As Double
        Dim yratmin As Double
        Dim H1 As Double
        Dim H2 As Double
        Dim dx1 As Double
        Dim dy1 As Double
        Dim dy2 As Double
        Dim dz1 As Double
        Dim AngleTr As Double

        ' Haunch points start at 0 and keep the values of the last span that had a haunch. They
        ' are read only inside the matching lJarret branches, which always recompute them first
        ' within the same pass.
        Dim xjr As Double = 0
        Dim yjr As Double = 0
        Dim zjr As Double = 0
        Dim xjr2 As Double = 0
        Dim yjr2 As Double = 0
        Dim zjr2 As Double = 0

        ' One pass per span. The left rafter is drawn first, and the same variables are then reset
        ' for the right rafter further down.
        For i = 0 To MyBatiment.nbTravees - 1
            MyPortique = MyBatiment.Portiques(iPortique)
            ' The left rafter starts at the inner face of column i (its yPoteau plus half its
            ' depth H) and ends at the ridge line, a fraction pFaitage of the span from column i.
            ' Example: columns at 0 and 20, column depth 0.4 and pFaitage 0.5 give ybot 0.2 and
            ' ytop 10.
            ybot = MyPortique.yPoteau(i, MyBatiment) + MyPortique.Poteaux(i).Section.H / 2
            ytop = MyPortique.yPoteau(i, MyBatiment) + MyPortique.pFaitage(i) * (MyPortique.yPoteau(i + 1, MyBatiment) - MyPortique.yPoteau(i, MyBatiment))
            ' yratmax and yratmin are the Y ends of the underside line. They are used for the
            ' bottom flange, the end outlines and the haunch intersections.
            yratmax = ytop
            yratmin = ybot
            ' H1 is the rafter top at the column face (the column head, HPoteaux) and H2 is its
            ' top at the ridge (HFaitage(i)). H2 may be changed by the branch just below.
            H1 = MyBatiment.HPoteaux
            H2 = MyPortique.HFaitage(i)
            ' When the left rafter is shallower than the right one, it is tilted. The chord from
            ' (ybot, H1) to the ridge mid-depth point (yratmax, dz1) is rotated up by
            ' asin((h/2)/d), where h is the left rafter's depth and d is the chord length. That
            ' leaves the ridge point exactly h/2 below the new top edge, measured square to the
            ' rafter. The new H2 then adds that h/2 back as the vertical height h/(2 cos alpha).
            If MyPortique.Poutres(2 * i).Section.H < MyPortique.Poutres(2 * i + 1).Section.H Then
                'Poutre à redressement
                alpha = Atan((MyPortique.HFaitage(i) - MyBatiment.HPoteaux) / (-(1 - MyPortique.pFaitage(i)) * (MyPortique.yPoteau(i + 1, MyBatiment) - MyPortique.yPoteau(i, MyBatiment)) + MyPortique.Poteaux(i + 1).Section.H / 2))
                ' dz1 is the height at the ridge of the right rafter's mid-depth: its top H2 minus
                ' half its vertical depth H/cos(alpha). Here alpha is the right rafter's slope
                ' from its column's inner face, and it is negative because that run points toward
                ' -Y, which cos ignores. Example: span 0 to 20, pFaitage 0.5, HPoteaux 6, HFaitage
                ' 8, right column H 0.4 and right rafter H 0.6 give alpha = atan(2 / -9.8) ≈
                ' -0.2013 and dz1 ≈ 8 - 0.6/0.9798/2 ≈ 7.694.
                dz1 = H2 - MyPortique.Poutres(2 * i + 1).Section.H / Cos(alpha) / 2

                'Calcul de l'angle de la rupture de pente
                alpha = Atan((dz1 - H1) / (yratmax - ybot)) + Asin(MyPortique.Poutres(2 * i).Section.H / 2 / Distance2points(ybot, H1, yratmax, dz1))
                'Nouvelle hauteur de faitage
                H2 = dz1 + MyPortique.Poutres(2 * i).Section.H / 2 / Cos(alpha)
            Else
                ' Equal depths, or a left rafter deeper than the right one, keep the plain
                ' top-edge slope from (ybot, H1) to (ytop, H2). Example: H1 6, H2 8, ybot 0.2 and
                ' ytop 10 give alpha = atan(2/9.8) ≈ 0.2013 rad.
                alpha = Atan((H2 - H1) / (yratmax - ybot))
            End If

            ' zbot is the underside height at the ridge end and ztop is the underside height at
            ' the column end: each top height lowered by the vertical depth h/cos(alpha). With the
            ' plain example and h 0.5, h/cos(alpha) ≈ 0.510, so zbot ≈ 7.490 and ztop ≈ 5.490. In
            ' the tilted example, with a left rafter H of 0.4, the chord angle is ≈ 0.171 and the
            ' tilt is ≈ 0.020, so alpha ≈ 0.191 and H2 ≈ 7.694 + 0.2/0.982 ≈ 7.898.
            zbot = H2 - MyPortique.Poutres(2 * i).Section.H / Cos(alpha)
            ztop = H1 - MyPortique.Poutres(2 * i).Section.H / Cos(alpha)
            ' Eaves haunch. (dy1, yjr) is the toe on the rafter underside and (xjr, zjr) is the
            ' point on the column face, Dh below the top H1. The toe lies along the underside from
            ' the column end, at a slope length of Lh plus sin(alpha) times half the vertical
            ' depth. Sign(yratmax - ybot) sets the direction along Y, so the same formula serves
            ' rafters that run toward +Y or toward -Y.
            If MyPortique.Jarrets(2 * i).lJarret Then
                ' Example with the plain figures and Lh 1: the slope length is 1 + 0.200 × 0.510/2
                ' ≈ 1.051, so dy1 ≈ 0.2 + 1.051 × 0.980 ≈ 1.230 and yjr ≈ 5.490 + 1.051 × 0.200 ≈
                ' 5.700.
                dy1 = ybot + Sign(yratmax - ybot) * (Sin(alpha) * (H1 - ztop) / 2 + MyPortique.Jarrets(2 * i).Lh) * Cos(alpha)
                yjr = ztop + (Sin(alpha) * (H1 - ztop) / 2 + MyPortique.Jarrets(2 * i).Lh) * Sin(alpha)
                ' With Dh 0.8 and H1 6, the haunch meets the column face at zjr = 5.2; xjr is the
                ' column-face Y, ybot.
                zjr = H1 - MyPortique.Jarrets(2 * i).Dh
                xjr = ybot
            End If
            ' Ridge haunch. (dy2, yjr2) lies on the underside, back from the ridge end by a slope
            ' length of Lh minus sin(alpha) times half the vertical depth. (xjr2, zjr2) sits on
            ' the ridge line, Dh below H2. These points are drawn only after the main rafter
            ' lines, in the JarretsFaitage block further down.
            If MyPortique.JarretsFaitage(i).lJarret Then
                dy2 = yratmax - Sign(yratmax - ybot) * (MyPortique.JarretsFaitage(i).Lh - Sin(alpha) * (H2 - zbot) / 2) * Cos(alpha)
                yjr2 = zbot - (MyPortique.JarretsFaitage(i).Lh - Sin(alpha) * (H1 - ztop) / 2) * Sin(alpha)
                zjr2 = H2 - MyPortique.JarretsFaitage(i).Dh
                xjr2 = yratmax
            End If
            'Premier Trait
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            ' First lines: the top edge and the flange's inner face at ±Bf/2, plus the web-face
            ' lines at ±Tw/2, all from the column face to the ridge. Flange thickness is taken
            ' vertically as Tf/cos(alpha), so that it stays Tf when measured square to the sloped
            ' flange; for example, Tf 0.02 at alpha 0.2013 gives about 0.0204.
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)

            ' With an eaves haunch, the haunch's lower edge is drawn from the toe to the column
            ' point on both flange sides, plus a cross line at the toe.
            If MyPortique.Jarrets(2 * i).lJarret Then
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                ' AvecSemelleFilante keeps the rafter's own bottom flange running the full length
                ' down to the column face, with the haunch drawn as a separate piece beneath it.
                ' The other type ends the rafter's bottom flange at the toe and lets the haunch's
                ' flange carry on to the column.
                If MyPortique.Jarrets(2 * i).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                    ' AngleTr is the slope of the haunch's lower edge, from the toe (dy1, yjr) to
                    ' the column point (xjr, zjr). The haunch's inner flange line is that edge
                    ' lifted by Tf/cos(AngleTr).
                    AngleTr = Atan((zjr - yjr) / (xjr - dy1))
                    ' (dx1, dz1) is where the haunch's inner flange line, extended, crosses the
                    ' rafter underside line from (yratmin, ztop) to (yratmax, zbot).
                    ' Intersection2lines is called twice with the same arguments, once for X and
                    ' once for Y. The haunch's inner flange and web lines then run from that
                    ' crossing to the column face.
                    dx1 = Intersection2lines(xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).X
                    dz1 = Intersection2lines(xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).Y

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)

                    ' The rafter's own bottom flange (outer edge, inner face and web lines) from
                    ' the column end yratmin to the toe. The part from the toe to the ridge is
                    ' added after this If block.
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)

                    ' End outline of the rafter at the column face. It runs across the top edge,
                    ' along the top flange's inner face to the web, down the web face at +Tw/2 to
                    ' the underside at yratmin, around the bottom flange, and back up the web at
                    ' -Tw/2 to the top flange.
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)

                    ' End outline of the haunch at the column face. It goes from the rafter
                    ' underside at yratmin down the web face to zjr, around the haunch flange and
                    ' back up.
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    ' Short cross lines at the crossing point (dx1, dz1), from each flange edge to
                    ' the web face.
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                Else
                    ' Other haunch type. The haunch's inner flange runs from the column point to
                    ' the toe, both lifted by Tf/cos(alpha), and the column-face outline goes down
                    ' to the haunch flange at zjr.
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)

                    ' Outline at the toe, from the underside point (dy1, yjr) down by
                    ' Tf/cos(alpha) and across the full flange width.
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                End If

                ' For both haunch types: the rafter's bottom flange (outer edge, inner face and
                ' web lines) from the ridge end down to the toe (dy1, yjr).
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            Else
                ' No eaves haunch: the bottom flange runs the whole length, from the ridge end
                ' (yratmax, zbot) to the column end (yratmin, ztop).
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            End If
            ' End outline at the ridge line ytop, from the top edge H2 down the web to the
            ' underside zbot, around the bottom flange and back. It is drawn whatever the haunch
            ' settings are.
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)

            ' Ridge haunch. It draws the lower edge from (dy2, yjr2) to (xjr2, zjr2), the inner
            ' flange and web lines from their crossing with the rafter underside to the ridge
            ' line, and a ridge-end outline down to zjr2. AngleTr is recomputed for this haunch
            ' before the crossing is found.
            If MyPortique.JarretsFaitage(i).lJarret Then
                AngleTr = Atan((zjr2 - yjr2) / (xjr2 - dy2))
                dx1 = Intersection2lines(xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), dy2, yjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).X
                dz1 = Intersection2lines(xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), dy2, yjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).Y
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dy2, yjr2, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dy2, yjr2, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                ' Ridge-end outline of the haunch. It runs along the web face from the underside
                ' at (yratmax, zbot) down to zjr2 lifted by Tf/cos(alpha), across the flange,
                ' around it and back up at -Tw/2.
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2, xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, yratmax, zbot, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
            End If

            ' Right rafter of the same span, Poutres(2i+1). It starts at the inner face of column
            ' i+1 (yPoteau minus half its H) and ends on the same ridge line, so ybot > ytop and Y
            ' decreases toward the ridge. Example: columns at 0 and 20, depth 0.4 and pFaitage 0.5
            ' give ybot 19.8 and ytop 10.
            ybot = MyPortique.yPoteau(i + 1, MyBatiment) - MyPortique.Poteaux(i + 1).Section.H / 2
            ytop = MyPortique.yPoteau(i, MyBatiment) + MyPortique.pFaitage(i) * (MyPortique.yPoteau(i + 1, MyBatiment) - MyPortique.yPoteau(i, MyBatiment))
            yratmax = ytop
            yratmin = ybot
            H1 = MyBatiment.HPoteaux
            ' H2 is reset to HFaitage(i), so any change the left rafter made to its own ridge
            ' height does not carry over.
            H2 = MyPortique.HFaitage(i)

            ' Mirror of the left-side rule. The right rafter is tilted when it is the shallower of
            ' the two. The left rafter's slope from column i's inner face is used to find the left
            ' rafter's mid-depth height dz1 at the ridge.
            If MyPortique.Poutres(2 * i).Section.H > MyPortique.Poutres(2 * i + 1).Section.H Then
                alpha = Atan((MyPortique.HFaitage(i) - MyBatiment.HPoteaux) / (MyPortique.pFaitage(i) * (MyPortique.yPoteau(i + 1, MyBatiment) - MyPortique.yPoteau(i, MyBatiment)) - MyPortique.Poteaux(i).Section.H / 2))
                dz1 = H2 - MyPortique.Poutres(2 * i).Section.H / Cos(alpha) / 2
                ' Same tilt as on the left: the chord from (ybot, H1) to (ytop, dz1), whose run
                ' ybot - ytop is positive, plus asin(half the right rafter's depth / chord
                ' length). H2 then becomes the new top-edge height at the ridge.
                alpha = Atan((dz1 - H1) / (ybot - ytop)) + Asin(MyPortique.Poutres(2 * i + 1).Section.H / 2 / Distance2points(ybot, H1, ytop, dz1))
                H2 = dz1 + MyPortique.Poutres(2 * i + 1).Section.H / 2 / Cos(alpha)
            Else
                ' Plain slope with run ybot - ytop, which is positive when the ridge lies toward
                ' -Y from the right column, so alpha is positive here as on the left. Example: H1
                ' 6, H2 8, ybot 19.8 and ytop 10 give atan(2/9.8) ≈ 0.2013.
                alpha = Atan((H2 - H1) / (ybot - ytop))
            End If

            ' Underside heights for the right rafter, from its own depth Poutres(2i+1).H. The
            ' haunch formulas below repeat the left-side ones; Sign(yratmax - ybot) is now -1, so
            ' the toe is placed toward -Y from column i+1.
            zbot = H2 - MyPortique.Poutres(2 * i + 1).Section.H / Cos(alpha)
            ztop = H1 - MyPortique.Poutres(2 * i + 1).Section.H / Cos(alpha)
            If MyPortique.Jarrets(2 * i + 1).lJarret Then
                dy1 = ybot + Sign(yratmax - ybot) * (Sin(alpha) * (H1 - ztop) / 2 + MyPortique.Jarrets(2 * i + 1).Lh) * Cos(alpha)
                yjr = ztop + (Sin(alpha) * (H1 - ztop) / 2 + MyPortique.Jarrets(2 * i + 1).Lh) * Sin(alpha)
                zjr = H1 - MyPortique.Jarrets(2 * i + 1).Dh
                xjr = ybot
            End If
            If MyPortique.JarretsFaitage(i).lJarret Then
                dy2 = yratmax - Sign(yratmax - ybot) * (MyPortique.JarretsFaitage(i).Lh - Sin(alpha) * (H2 - zbot) / 2) * Cos(alpha)
                yjr2 = zbot - (MyPortique.JarretsFaitage(i).Lh - Sin(alpha) * (H1 - ztop) / 2) * Sin(alpha)
                zjr2 = H2 - MyPortique.JarretsFaitage(i).Dh
                xjr2 = yratmax
            End If

            ' Right rafter top flange and web lines, drawn as on the left but with this rafter's
            ' Bf, Tw and Tf.
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)


            ' Eaves haunch of the right rafter, with the same two variants as on the left.
            ' AvecSemelleFilante keeps the full bottom flange and adds a separate haunch with its
            ' crossing (dx1, dz1); the other type ends the flange at the toe.
            If MyPortique.Jarrets(2 * i + 1).lJarret Then
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                If MyPortique.Jarrets(2 * i + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                    AngleTr = Atan((zjr - yjr) / (xjr - dy1))
                    dx1 = Intersection2lines(xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).X
                    dz1 = Intersection2lines(xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).Y

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                Else
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr, zjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ybot, H1, EpTrait, ColorPoteau)

                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                    MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                End If
                ' Bottom flange from the ridge end to the toe, shared by both haunch types.
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dy1, yjr + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            Else
                ' No haunch: a full-length bottom flange between the ridge end and the column end.
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmin, ztop + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            End If

            ' Ridge-end outline of the right rafter at ytop, the same ridge line where the left
            ' rafter ends.
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
            MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2 - MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, ytop, H2, EpTrait, ColorPoteau)

            ' Ridge haunch for the right rafter. JarretsFaitage(i) belongs to the span, not to one
            ' rafter, so when it is set the haunch is drawn on both sides, each with its own
            ' rafter's slope and section.
            If MyPortique.JarretsFaitage(i).lJarret Then
                AngleTr = Atan((zjr2 - yjr2) / (xjr2 - dy2))
                dx1 = Intersection2lines(xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), dy2, yjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).X
                dz1 = Intersection2lines(xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), dy2, yjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), yratmin, ztop, yratmax, zbot).Y

                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy2, yjr2, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dy2, yjr2, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(AngleTr), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2, xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, xjr2, zjr2 + MyPortique.Poutres(2 * i + 1).Section.Tf / Cos(alpha), xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, yratmax, zbot, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos - MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos - MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
                MyG3D.AddTraitSimple(xPos + MyPortique.Poutres(2 * i + 1).Section.Bf / 2, dx1, dz1, xPos + MyPortique.Poutres(2 * i + 1).Section.Tw / 2, dx1, dz1, EpTrait, ColorPoteau)
            End If
        Next

    End Sub
End Module
