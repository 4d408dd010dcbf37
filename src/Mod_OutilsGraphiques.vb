''' <summary>
''' Draws engineering figures with GDI+ on a Graphics surface: member outlines with haunches and
''' flange lines, load and moment arrows, dimension lines, text and color-graded bars, all given in
''' model coordinates. Points become pixels through a struc_Affichage value that holds a world
''' minimum (XpMin, YpMin), a scale CRed and a pixel origin (uOri, vOri); screen y grows downward
''' while model y grows upward. A caller first builds that value with GetParametresAffichage or
''' ParametresAffichage for the area to frame, then passes it unchanged to the Add* routines, which
''' convert each point through xEcran and yEcran before calling Graphics. The haunch routines get
''' extra vertices and flange end points from the line helpers, which use the form a·x + b·y + c = 0
''' and meet in Intersection2lines. Colored bars share module-level state: PrepareBornesColor must
''' fill BornesColor and the unit fields before AddBarreColor and GetIntervalleColor read them,
''' together with TabColorDiag.
''' </summary>
Module Mod_OutilsGraphiques

    ''' <summary>
    ''' Fraction of the picture box the framed area may fill. With 0.9 and the area centered, 5% of
    ''' the limiting dimension stays free on each side. Example: a 500 px wide box whose scale is
    ''' limited by width shows the area over 450 px, from pixel 25 to pixel 475.
    ''' </summary>
    Public Const RAPPORTCADRE As Double = 0.9

    ''' <summary>
    ''' Maps a model x to a pixel column: XpMin lands on uOri and each model unit adds CRed pixels.
    ''' Example: uOri 25, CRed 45, XpMin 0 and x 2 give 115. The result is narrowed to Single, so it
    ''' can go straight into Graphics calls.
    ''' </summary>
    Public Function xEcran(ByVal ParAff As struc_Affichage, ByVal xReel As Double) As Single
        'Convertit les coordonnees reelles en coordonnees ecrans
        Return ParAff.uOri + ParAff.CRed * (xReel - ParAff.XpMin)
    End Function

    ''' <summary>
    ''' Maps a model y to a pixel row with the axis flipped, because screen rows grow downward:
    ''' YpMin lands on vOri and larger y values move up. Example: vOri 290, CRed 45, YpMin 0 and y 4
    ''' give 110.
    ''' </summary>
    Public Function yEcran(ByVal ParAff As struc_Affichage, ByVal yReel As Double) As Single
        'Convertit les coordonnees reelles en coordonnees ecrans
        Return ParAff.vOri - ParAff.CRed * (yReel - ParAff.YpMin)
    End Function

    ''' <summary>
    ''' Inverse of xEcran, used to turn a mouse column back into model units. Example with uOri 25,
    ''' CRed 45 and XpMin 0: column 115 gives 2. The division needs a non-zero CRed.
    ''' </summary>
    Public Function xUnivers(ByVal ParAff As struc_Affichage, ByVal xSouris As Double) As Double
        'Convertit les coordonnees ecran en coordonnees reelles
        Return ParAff.XpMin + (xSouris - ParAff.uOri) / ParAff.CRed
    End Function

    ''' <summary>
    ''' Inverse of yEcran. The minus sign undoes the flipped axis, so a row above vOri gives a y
    ''' above YpMin. Example with vOri 290, CRed 45 and YpMin 0: row 110 gives 4.
    ''' </summary>
    Public Function yUnivers(ByVal ParAff As struc_Affichage, ByVal yEcran As Double) As Double

        'Convertit les coordonnees ecran en coordonnees realles 
        Return ParAff.YpMin - (yEcran - ParAff.vOri) / ParAff.CRed

    End Function

    ''' <summary>
    ''' Converts a Cartesian point to the angle and radius that XCoordPlan and YCoordPlan turn back
    ''' into a point. The angle is measured from the y axis (atan of x over y), not from the x axis.
    ''' Both arguments are overwritten: x receives the angle in radians and y the radius. Example:
    ''' (3, 4) becomes (0.6435, 5), and XCoordPlan(5, 0.6435) = 3, YCoordPlan(5, 0.6435) = 4.
    ''' </summary>
    Public Sub CoordonneesPolaires(ByRef xReel As Double, ByRef yReel As Double)
        ' cette sub traite en un seul appel les calculs de coordonnes polaires
        ' vu que Rayon et Alpha sont indispensables (identifier les
        ' sommets et caler les filets ...)
        'appliquer cette sub a l'aspect géometrique d'un chemin pour rendre le chemin circulaire

        Dim Rayon, Alphaa As Double

        Rayon = Math.Sqrt(xReel * xReel + yReel * yReel)
        ' Math.Atan returns a value in the open range −π/2 to π/2. When y is zero and x is not,
        ' the quotient is an infinity and the angle comes out as ±π/2.
        Alphaa = Math.Atan(xReel / yReel)

        ' Both results are computed from the incoming values before either ByRef argument is
        ' overwritten. If x were assigned first, the radius would be computed from the angle
        ' instead of the original x.
        xReel = Alphaa
        yReel = Rayon

    End Sub

    ''' <summary>
    ''' Gives the same angle as CoordonneesPolaires, measured from the y axis, and leaves the
    ''' arguments untouched. Example: (1, 1) gives π/4.
    ''' </summary>
    Public Function AlphaPolaire(ByVal xReel As Double, ByVal yReel As Double) As Double
        'meme chose que la prcedente mais avec passage par fonction

        Dim Alphaa As Double
        Alphaa = Math.Atan(xReel / yReel)

        AlphaPolaire = Alphaa
    End Function

    ''' <summary>
    ''' Horizontal component for an angle measured from the y axis, which is why it uses the sine.
    ''' It pairs with the angle produced by CoordonneesPolaires and AlphaPolaire.
    ''' </summary>
    Function XCoordPlan(ByVal Rayon As Double, ByVal Angle As Double) As Double
        ' utilisée lors de la remise a l'ecran de filet de cchemins polaires  
        'calcule la coordonnee de la projection d'un point circulaire
        XCoordPlan = Rayon * Math.Sin(Angle)
    End Function

    ''' <summary>
    ''' Vertical component under the same angle convention, hence the cosine. Example: radius 2 and
    ''' angle 0 give 2, a point straight up the y axis.
    ''' </summary>
    Function YCoordPlan(ByVal Rayon As Double, ByVal Angle As Double) As Double
        ' utilisée lors de la remise a l'ecran de filet de cchemins polaires  
        'calcule la coordonnee de la projection d'un point circulaire
        YCoordPlan = Rayon * Math.Cos(Angle)
    End Function

    ''' <summary>
    ''' Builds display parameters that fit a model rectangle of size xLarg by yHaut, with lower-left
    ''' corner (xOri, yOri), into a picture of sWI by sHI pixels. Both axes share one scale and the
    ''' rectangle is centered. Example: sWI 500, sHI 400, xLarg 10 and yHaut 4 give rX 50, rY 100,
    ''' CRed 45, uOri 25 and vOri 290, so x runs from pixel 25 to 475 and y from row 290 up to row
    ''' 110.
    ''' </summary>
    Public Function GetParametresAffichage(ByVal xOri As Double, ByVal yOri As Double, _
    ByVal xLarg As Double, ByVal yHaut As Double, _
    ByVal sWI As Double, ByVal sHI As Double) As struc_Affichage
        Dim rX, rY As Double
        Dim ParAffLoc As New struc_Affichage

        ParAffLoc.XpMin = xOri
        ParAffLoc.YpMin = yOri

        'Calcul du rapport d'affichage
        If xLarg = 0 Then
            ' A zero width gives a ratio of 1 instead of a division by zero. Math.Min still picks
            ' that 1 whenever the other ratio is larger, so a degenerate extent can set the scale.
            rX = 1
        Else
            rX = sWI / (xLarg)
        End If
        If yHaut = 0 Then
            rY = 1
        Else
            rY = sHI / (yHaut)
        End If
        ' The smaller ratio wins so the whole rectangle fits in both directions, and RAPPORTCADRE
        ' shrinks it further to leave the margin.
        ParAffLoc.CRed = RAPPORTCADRE * Math.Min(rX, rY)

        ' Half of the unused width goes to the left, which centers the rectangle horizontally.
        ParAffLoc.uOri = (sWI - ParAffLoc.CRed * xLarg) / 2
        ' vOri is the row of yOri, the bottom of the framed rectangle. Half the picture height
        ' plus half the drawn height puts that bottom below the middle, and the rectangle then
        ' extends upward by CRed·yHaut pixels.
        ParAffLoc.vOri = (sHI + ParAffLoc.CRed * yHaut) / 2

        Return ParAffLoc

    End Function

    ''' <summary>
    ''' Zoomable variant. The fitted scale is multiplied by a factor per zoom step, and kCentrageX
    ''' and kCentrageY choose where the rectangle sits in the free space instead of always centering
    ''' it. With iZoom 0 and both factors at 0.5, uOri and vOri reduce to the values of the overload
    ''' above.
    ''' </summary>
    Public Function GetParametresAffichage(ByVal xOri As Double, ByVal yOri As Double, _
    ByVal xLarg As Double, ByVal yHaut As Double, _
    ByVal sWI As Double, ByVal sHI As Double, ByVal iZoom As Integer, ByVal kCentrageX As Double, ByVal kCentrageY As Double) As struc_Affichage
        Dim rX, rY As Double
        Dim ParAffLoc As New struc_Affichage

        ' Zoom factor per step, about 1.2222. iZoom 2 multiplies the scale by about 1.494, and
        ' iZoom −1 divides it by 1.2222.
        Dim dbK As Double = 1.1 / 0.9

        ParAffLoc.XpMin = xOri
        ParAffLoc.YpMin = yOri

        'Calcul du rapport d'affichage
        If xLarg = 0 Then
            rX = 1
        Else
            rX = sWI / (xLarg)
        End If
        If yHaut = 0 Then
            rY = 1
        Else
            rY = sHI / (yHaut)
        End If
        ' The rectangle is fitted as in the overload above before the zoom power is applied, so
        ' iZoom 0 keeps the fitted scale unchanged.
        ParAffLoc.CRed = Mod_OutilsGraphiques.RAPPORTCADRE * Math.Min(rX, rY) * dbK ^ iZoom

        ' The first term is the 5% left margin, (1 − 0.9)·sWI/2. The second term moves the
        ' rectangle across the free space left in the 90% band. Example: kCentrageX 0 puts xOri at
        ' 0.05·sWI, kCentrageX 1 puts the right edge at 0.95·sWI, and 0.5 centers it. When zoomed
        ' in, the free space is negative and the same factor slides the enlarged drawing past the
        ' band.
        ParAffLoc.uOri = (1 - Mod_OutilsGraphiques.RAPPORTCADRE) * sWI / 2 + kCentrageX * (Mod_OutilsGraphiques.RAPPORTCADRE * sWI - ParAffLoc.CRed * xLarg)
        ' 1.9·sHI/2 equals 0.95·sHI, the lower edge of the same 90% band. Subtracting kCentrageY
        ' times the free height raises the bottom of the rectangle. Example: kCentrageY 0 puts
        ' yOri on row 0.95·sHI, 1 puts the top at 0.05·sHI, and 0.5 gives (sHI + CRed·yHaut)/2 as
        ' in the overload above.
        ParAffLoc.vOri = 1.9 * sHI / 2 - kCentrageY * (Mod_OutilsGraphiques.RAPPORTCADRE * sHI - ParAffLoc.CRed * yHaut)

        Return ParAffLoc


    End Function

    ''' <summary>
    ''' Convenience overload that fills with the given color and outlines in black. It always asks
    ''' for the fill and lets lContour decide the outline. The brush and pen it creates are disposed
    ''' after the call, so callers keep no GDI+ objects from it.
    ''' </summary>
    Public Sub AddRectanglePlein(ByRef MyGr As System.Drawing.Graphics, ByVal Color As Color, _
                           ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, _
                           ByVal ParAff As struc_Affichage, _
                           ByVal lContour As Boolean)
        Dim MyBrush As New System.Drawing.SolidBrush(Color)
        Dim MyPen As New System.Drawing.Pen(Color.Black)

        AddRectanglePlein(MyGr, MyBrush, MyPen, xo, yo, xe, ye, ParAff, True, lContour)

        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Draws an axis-aligned rectangle from two opposite corners in model units, given in any
    ''' order. Both corners are converted first. The minimum row and the absolute height are used
    ''' because the flipped y axis turns the model's lower corner into the screen's larger row.
    ''' Example: yo 0 and ye 4 with vOri 290 and CRed 45 give rows 290 and 110, so the rectangle
    ''' starts at row 110 with height 180.
    ''' </summary>
    Public Sub AddRectanglePlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, ByVal MyPen As System.Drawing.Pen, _
                           ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, _
                           ByVal ParAff As struc_Affichage, _
                           ByVal lRemplissage As Boolean, ByVal lContour As Boolean)
        ' execute le RectangleP
        ' utilisé pour définir le contour des semelles
        ' utilisé pour representer le contour d'un caisson

        Dim Xxo, Xxe As Single
        Dim Yyo, Yye As Single

        Xxo = xEcran(ParAff, xo)
        Xxe = xEcran(ParAff, xe)
        Yyo = yEcran(ParAff, yo)
        Yye = yEcran(ParAff, ye)

        If lRemplissage Then
            ' The fill comes before the outline so the outline stays visible on top of it.
            MyGr.FillRectangle(MyBrush, Math.Min(Xxo, Xxe), Math.Min(Yyo, Yye), Math.Abs(Xxe - Xxo), Math.Abs(Yye - Yyo))
        End If

        If lContour Then
            MyGr.DrawRectangle(MyPen, Math.Min(Xxo, Xxe), Math.Min(Yyo, Yye), Math.Abs(Xxe - Xxo), Math.Abs(Yye - Yyo))
        End If

    End Sub

    ''' <summary>
    ''' Outline-only counterpart of AddRectanglePlein using the caller's pen, which the caller keeps
    ''' and disposes. Corners may be given in either order for the same min/abs reason.
    ''' </summary>
    Public Sub AddRectangle(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                           ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, _
                           ByVal ParAff As struc_Affichage)
        ' execute le RectangleP
        ' utilisé pour definir le contour des semelles
        ' utilisé pour représenter le contour d'un caisson
        ' uniquement avec le contour

        Dim Xxo, Xxe As Single
        Dim Yyo, Yye As Single

        Xxo = xEcran(ParAff, xo)
        Xxe = xEcran(ParAff, xe)
        Yyo = yEcran(ParAff, yo)
        Yye = yEcran(ParAff, ye)

        MyGr.DrawRectangle(MyPen, Math.Min(Xxo, Xxe), Math.Min(Yyo, Yye), Math.Abs(Xxe - Xxo), Math.Abs(Yye - Yyo))

    End Sub

    ''' <summary>
    ''' Draws a circle whose bounding box has its top-left corner at model point (xo, yo), not its
    ''' center, with a diameter of D model units scaled by CRed. Callers that want a circle centered
    ''' on a point pass (x − D/2, y + D/2), as AddLigneAvecNoeuds does. The fill uses the given
    ''' color and the outline is black; both GDI+ objects are disposed before returning.
    ''' </summary>
    Public Sub AddCirclePlein(ByRef MyGr As System.Drawing.Graphics, ByVal Color As Color, _
                          ByVal xo As Double, ByVal yo As Double, ByVal D As Double, _
                           ByVal ParAff As struc_Affichage, _
                           ByVal lRemplissage As Boolean, ByVal lContour As Boolean)
        'utilisé pour definir les filets d'un chemin polaire
        'utilisé pour suggerer la presence d'un noued dans une poutre
        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)
        Dim MyBrush As New SolidBrush(Color)
        Dim MyPen As New System.Drawing.Pen(Color.Black)

        If lRemplissage Then
            MyGr.FillEllipse(MyBrush, Xxo, Yyo, CSng(D * ParAff.CRed), CSng(D * ParAff.CRed))
        End If

        If lContour Then
            ' An arc sweeping from 0 to 360 degrees traces the full ellipse of the bounding box,
            ' so it serves as the circle outline.
            MyGr.DrawArc(MyPen, Xxo, Yyo, CSng(D * ParAff.CRed), CSng(D * ParAff.CRed), 0.0F, 360.0F)
        End If

        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub


    ''' <summary>
    ''' Draws the same circle as AddCirclePlein, with top-left corner (xo, yo), plus a cross of two
    ''' diagonals inside it.
    ''' </summary>
    Public Sub AddCircleRessort(ByRef MyGr As System.Drawing.Graphics, ByVal Color As Color, _
                         ByVal xo As Double, ByVal yo As Double, ByVal D As Double, _
                          ByVal ParAff As struc_Affichage, _
                          ByVal lRemplissage As Boolean, ByVal lContour As Boolean)
        'utilisé pour definir les filets d'un chemin polaire
        'utilisé pour suggerer la presence d'un noued dans une poutre
        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)
        Dim MyBrush As New SolidBrush(Color)
        Dim MyPen As New System.Drawing.Pen(Color.Black)

        If lRemplissage Then
            MyGr.FillEllipse(MyBrush, Xxo, Yyo, CSng(D * ParAff.CRed), CSng(D * ParAff.CRed))
        End If

        If lContour Then
            MyGr.DrawArc(MyPen, Xxo, Yyo, CSng(D * ParAff.CRed), CSng(D * ParAff.CRed), 0.0F, 360.0F)
        End If

        ' The circle's center in model units is (xo + D/2, yo − D/2). Each diagonal runs between
        ' points offset by (D/2)/√2 in x and y from that center, which lie on the circle at 45°.
        ' Example: D 2 gives offsets of about 0.7071, so the cross touches the circle. The first
        ' line runs from upper-left to lower-right, the second from lower-left to upper-right.
        MyGr.DrawLine(MyPen, xEcran(ParAff, xo + D / 2 - (D / 2) / Math.Sqrt(2)), yEcran(ParAff, yo - D / 2 + (D / 2) / Math.Sqrt(2)), xEcran(ParAff, xo + D / 2 + (D / 2) / Math.Sqrt(2)), yEcran(ParAff, yo - D / 2 - (D / 2) / Math.Sqrt(2)))
        MyGr.DrawLine(MyPen, xEcran(ParAff, xo + D / 2 - (D / 2) / Math.Sqrt(2)), yEcran(ParAff, yo - D / 2 - (D / 2) / Math.Sqrt(2)), xEcran(ParAff, xo + D / 2 + (D / 2) / Math.Sqrt(2)), yEcran(ParAff, yo - D / 2 + (D / 2) / Math.Sqrt(2)))

        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Outline-only circle, drawn with the caller's pen, using the same top-left-corner convention
    ''' as AddCirclePlein.
    ''' </summary>
    Public Sub AddCircle(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                          ByVal xo As Double, ByVal yo As Double, ByVal D As Double, _
                           ByVal ParAff As struc_Affichage)
        'utilisé pour definir les filets d'un chemin polaire
        'utilisé pour suggerer la presence d'un noued dans une poutre
        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)

        MyGr.DrawArc(MyPen, Xxo, Yyo, CSng(D * ParAff.CRed), CSng(D * ParAff.CRed), _
            0.0F, 360.0F)
    End Sub

    ''' <summary>
    ''' Draws a square of side 2·Cote centered on (xC, yC), turned clockwise in model coordinates by
    ''' Angle radians. Prx and Pry form v = (Prx, −Pry) and w = (−Pry, −Prx), both of length Cote
    ''' and perpendicular to each other. The corners are C + v + w, C + v − w, C − v − w and C − v +
    ''' w, in that order. Example: Angle 0 and Cote 1 give corner offsets (1, −1), (1, 1), (−1, 1)
    ''' and (−1, −1). The fill has no outline of its own; the outline uses MyPen.
    ''' </summary>
    Public Sub AddRectanglePleinTourne(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, ByVal MyPen As System.Drawing.Pen, _
                                             ByVal xC As Double, ByVal yC As Double, ByVal Cote As Double, ByVal Angle As Double, _
                                             ByVal ParAff As struc_Affichage, _
                                             ByVal lRemplissage As Boolean, ByVal lContour As Boolean)
        ' dessine sur l'ecran un rectangle a partir du centre 
        Dim Prx, Pry As Double

        Prx = Cote * Math.Cos(Angle)
        Pry = Cote * Math.Sin(Angle)

        Dim x1, y1, x2, y2, x3, y3, x4, y4 As Double
        x1 = xC + Prx - Pry
        y1 = yC - Pry - Prx

        x2 = xC + Prx + Pry
        y2 = yC - Pry + Prx

        x3 = xC - Prx + Pry
        y3 = yC + Pry + Prx

        x4 = xC - Prx - Pry
        y4 = yC + Pry - Prx

        If lRemplissage Then
            AddQuadrilaterePlein(MyGr, MyBrush, x1, y1, x2, y2, x3, y3, x4, y4, ParAff, False)
        End If
        If lContour Then
            AddQuadrilatere(MyGr, MyPen, x1, y1, x2, y2, x3, y3, x4, y4, ParAff)
        End If

    End Sub

    ''' <summary>
    ''' Unlike AddCircle, the point given here is the center.
    ''' </summary>
    Public Sub AddCercle(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                         ByVal xC As Double, ByVal yC As Double, ByVal Diametre As Double, _
                         ByVal ParAff As struc_Affichage)
        ' Utilisé pour la presence de la element rotulé

        Dim Xxc, Yyc As Single
        Dim Diam As Single

        Xxc = xEcran(ParAff, xC)
        Yyc = yEcran(ParAff, yC)
        Diam = ParAff.CRed * Diametre

        ' The bounding box is moved back by half the pixel diameter in both directions. Example: a
        ' diameter of 0.5 model units at CRed 40 gives a 20 px circle whose box starts 10 px left
        ' of and above the center.
        MyGr.DrawEllipse(MyPen, Xxc - Diam / 2, Yyc - Diam / 2, Diam, Diam)

    End Sub

    ''' <summary>
    ''' Fills a quadrilateral like the overload below, then draws two black lines inside it at
    ''' perpendicular distance Tf from edges 1→2 and 3→4. The angle of edge 1→2 is taken in absolute
    ''' value. A vertical shift of Tf / cos(alpha) moves a line of that slope by Tf measured
    ''' perpendicularly. Example: alpha 30° and Tf 0.1 give a vertical shift of about 0.1155.
    ''' </summary>
    Public Sub AddQuadrilaterePlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                  ByVal x1 As Double, ByVal y1 As Double, _
                                  ByVal x2 As Double, ByVal y2 As Double, _
                                  ByVal x3 As Double, ByVal y3 As Double, _
                                  ByVal x4 As Double, ByVal y4 As Double, _
                                  ByVal ParAff As struc_Affichage, _
                                  ByVal lContour As Boolean, ByVal Tf As Double)

        AddQuadrilaterePlein(MyGr, MyBrush, x1, y1, x2, y2, x3, y3, x4, y4, ParAff, lContour)

        Dim alpha As Double = Math.Abs(Math.Atan((y2 - y1) / (x1 - x2)))
        ' Edge 1→2 is shifted down and edge 3→4 shifted up, so the lines fall inside when 1→2 is
        ' the upper edge. The 3→4 line uses the slope angle of edge 1→2.
        MyGr.DrawLine(Pens.Black, xEcran(ParAff, x1), yEcran(ParAff, y1 - Tf / Math.Cos(alpha)), xEcran(ParAff, x2), yEcran(ParAff, y2 - Tf / Math.Cos(alpha)))
        MyGr.DrawLine(Pens.Black, xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alpha)), xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alpha)))

    End Sub

    ''' <summary>
    ''' Fills the polygon through the four converted corners in the order given, so the corners must
    ''' go around the outline for the fill not to cross itself. lContour adds a 1-pixel black
    ''' outline.
    ''' </summary>
    Public Sub AddQuadrilaterePlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                  ByVal x1 As Double, ByVal y1 As Double, _
                                  ByVal x2 As Double, ByVal y2 As Double, _
                                  ByVal x3 As Double, ByVal y3 As Double, _
                                  ByVal x4 As Double, ByVal y4 As Double, _
                                  ByVal ParAff As struc_Affichage, _
                                  ByVal lContour As Boolean)
        ' Cette sub sert a definir la surface representative de la section longitudinale d'une semelle
        ' le nomn signifie que les semelles internes sont distinguées et representées en blanc
        ' lorsque les semelles sont adjacentes et que les carres sont coupés a 45
        ' Elle sert egalement a definir la section d'un talon triangulaire dans le cas 2D'ARBALETRIER EN BOIS
        ' Elle sert egalement a definir la vue parasytique en élévation d'un chemin dans le cas d'un giron et d'un jarret'

        Dim ListPoints(3) As System.Drawing.Point
        ' Point holds integers, so each Single pixel value is rounded to a whole pixel when
        ' assigned.
        ListPoints(0).X = xEcran(ParAff, x1)
        ListPoints(0).Y = yEcran(ParAff, y1)
        ListPoints(1).X = xEcran(ParAff, x2)
        ListPoints(1).Y = yEcran(ParAff, y2)
        ListPoints(2).X = xEcran(ParAff, x3)
        ListPoints(2).Y = yEcran(ParAff, y3)
        ListPoints(3).X = xEcran(ParAff, x4)
        ListPoints(3).Y = yEcran(ParAff, y4)
        ' FillPolygon closes the shape from the last corner back to the first.
        MyGr.FillPolygon(MyBrush, ListPoints)

        If lContour Then
            MyGr.DrawPolygon(Pens.Black, ListPoints)
        End If

    End Sub

    ''' <summary>
    ''' Draws a rafter outline with a haunch under each end as one six-point polygon: top edge 1→2,
    ''' down below corner 2, back along the bottom edge, then up below corner 1. The extra points
    ''' are computed in model units from the top edge's slope and then converted.
    ''' AddArbaletrierAvec2JarretsDirect repeats the same formulas to draw flanges along these
    ''' edges, so a change here needs the same change there.
    ''' </summary>
    Public Sub AddArbaletrierAvec2Jarrets(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh1 As Double, ByVal Lh1 As Double, _
                                              ByVal Dh2 As Double, ByVal Lh2 As Double, _
                                              ByVal ParAff As struc_Affichage)
        ' dessine l'arbaletier dans le cas de deux jarrets
        Dim ListPoints(5) As System.Drawing.Point
        ' Evaluation des coodonnées des extrémités Infèreures gauche et droite
        Dim alpha As Double
        ' Absolute slope angle of the top edge. x2 must differ from x1, because the slope is the
        ' quotient of the two differences.
        alpha = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))
        Dim yPG, xPG, xPD, yPD As Double
        ' The haunch end near corner 4 lies a distance d = sin(alpha)·(y1 − y4)/2 + Lh1 from
        ' corner 4 along the slope. Its x step is signed toward corner 3 and its y step always
        ' goes upward. Example: alpha 0 and Lh1 2 give d = 2, so the point sits 2 units from
        ' corner 4 along a horizontal bottom edge.
        xPG = x4 + Math.Sign(x3 - x4) * ((Math.Sin(alpha) * (y1 - y4) / 2 + Lh1) * Math.Cos(alpha))
        yPG = y4 + (Math.Sin(alpha) * (y1 - y4) / 2 + Lh1) * Math.Sin(alpha)
        xPD = x4
        ' The haunch's deep point is placed at x4 and Dh1 below the top edge's y1.
        yPD = y1 - Dh1

        Dim xsox, xsob, ysox, ysob As Double
        ' Mirror construction at corner 3. The haunch end moves back toward corner 4 by Lh2 minus
        ' sin(alpha) times half a depth, and the deep point sits at x3, Dh2 below y2. Example:
        ' alpha 0 and Lh2 2 put the haunch end 2 units from corner 3.
        xsob = x3 - Math.Sign(x3 - x4) * (Lh2 - (Math.Sin(alpha) * (y2 - y3) / 2)) * Math.Cos(alpha)
        ysob = y3 - (Lh2 - (Math.Sin(alpha) * (y1 - y4) / 2)) * Math.Sin(alpha)
        xsox = x3
        ysox = y2 - Dh2

        ' traitement du polygone 2 jarrets generaliset
        ListPoints(0).X = xEcran(ParAff, x1)
        ListPoints(0).Y = yEcran(ParAff, y1)
        ListPoints(1).X = xEcran(ParAff, x2)
        ListPoints(1).Y = yEcran(ParAff, y2)
        ListPoints(2).X = xEcran(ParAff, xsox)
        ListPoints(2).Y = yEcran(ParAff, ysox)
        ListPoints(3).X = xEcran(ParAff, xsob)
        ListPoints(3).Y = yEcran(ParAff, ysob)
        ListPoints(4).X = xEcran(ParAff, xPG)
        ListPoints(4).Y = yEcran(ParAff, yPG)
        ListPoints(5).X = xEcran(ParAff, xPD)
        ListPoints(5).Y = yEcran(ParAff, yPD)
        ' The polygon is filled with the caller's brush and then outlined in black.
        MyGr.FillPolygon(MyBrush, ListPoints)
        MyGr.DrawPolygon(Pens.Black, ListPoints)

    End Sub

    ''' <summary>
    ''' Draws a rafter with a single haunch at corner 1 as a five-point polygon. Example: top edge
    ''' (0, 1)–(10, 1), bottom corners (10, 0) and (0, 0), Dh 1.5 and Lh 2 give alpha 0, haunch end
    ''' (2, 0) and deep point (0, −0.5). The outline is then (0, 1), (10, 1), (10, 0), (2, 0), (0,
    ''' −0.5). AddArbaletrierAvecJarretDirect repeats these formulas to place its flange lines.
    ''' </summary>
    Public Sub AddArbaletrierAvecJarret(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage)
        ' dessine l'arbaletier dans le cas d'un jarret

        Dim ListPoints(4) As System.Drawing.Point
        ' Evaluation des coodonnées des extrémités Infèreures gauche et droite
        Dim alpha As Double
        alpha = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))
        Dim yP, xP, xT, yT As Double
        ' Uses the same haunch-end formula as AddArbaletrierAvec2Jarrets: a distance
        ' sin(alpha)·(y1 − y4)/2 + Lh from corner 4 along the bottom edge, toward corner 3.
        xP = x4 + Math.Sign(x3 - x4) * ((Math.Sin(alpha) * (y1 - y4) / 2 + Lh) * Math.Cos(alpha))
        yP = y4 + (Math.Sin(alpha) * (y1 - y4) / 2 + Lh) * Math.Sin(alpha)
        xT = x4
        yT = y1 - Dh

        ' Corner 4 is not a vertex. The outline goes from corner 3 to the haunch end and then to
        ' the deep point, which takes corner 4's place.
        ListPoints(0).X = xEcran(ParAff, x1)
        ListPoints(0).Y = yEcran(ParAff, y1)
        ListPoints(1).X = xEcran(ParAff, x2)
        ListPoints(1).Y = yEcran(ParAff, y2)
        ListPoints(2).X = xEcran(ParAff, x3)
        ListPoints(2).Y = yEcran(ParAff, y3)
        ListPoints(3).X = xEcran(ParAff, xP)
        ListPoints(3).Y = yEcran(ParAff, yP)
        ListPoints(4).X = xEcran(ParAff, xT)
        ListPoints(4).Y = yEcran(ParAff, yT)

        MyGr.FillPolygon(MyBrush, ListPoints)
        MyGr.DrawPolygon(Pens.Black, ListPoints)

    End Sub

    ''' <summary>
    ''' Same idea as AddArbaletrierAvecJarret, with the haunch under corner 2 on the side of corner
    ''' 3. With the example geometry of AddArbaletrierAvecJarret the outline becomes (0, 1), (10,
    ''' 1), (10, −0.5), (8, 0), (0, 0). Corner 3 is replaced by the deep point at x3 and by the
    ''' haunch end 2 units back toward corner 4.
    ''' </summary>
    Public Sub AddArbaletrierAvecJarretApex(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage)
        ' dessine l'arbaletier dans le cas d'un jarret au faitage

        Dim ListPoints(4) As System.Drawing.Point
        ' Evaluation des coodonnées des extrémités Infèreures gauche et droite
        Dim alpha As Double
        alpha = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))
        Dim yP, xP, xT, yT As Double
        ' The haunch end moves from corner 3 toward corner 4 by Lh minus the half-depth term, with
        ' the opposite x sign to the corner-4 version. It moves down in y by that distance times
        ' sin(alpha).
        xP = x3 - Math.Sign(x3 - x4) * ((Lh - (Math.Sin(alpha) * (y2 - y3) / 2)) * Math.Cos(alpha))
        yP = y3 - (Lh - (Math.Sin(alpha) * (y1 - y4) / 2)) * Math.Sin(alpha)
        xT = x3
        yT = y2 - Dh

        ListPoints(0).X = xEcran(ParAff, x1)
        ListPoints(0).Y = yEcran(ParAff, y1)
        ListPoints(1).X = xEcran(ParAff, x2)
        ListPoints(1).Y = yEcran(ParAff, y2)
        ListPoints(2).X = xEcran(ParAff, xT)
        ListPoints(2).Y = yEcran(ParAff, yT)
        ListPoints(3).X = xEcran(ParAff, xP)
        ListPoints(3).Y = yEcran(ParAff, yP)
        ListPoints(4).X = xEcran(ParAff, x4)
        ListPoints(4).Y = yEcran(ParAff, y4)

        MyGr.FillPolygon(MyBrush, ListPoints)
        MyGr.DrawPolygon(Pens.Black, ListPoints)

    End Sub

    ''' <summary>
    ''' Draws only the triangular haunch at corner 3: corner 3, the deep point at (x3, y2 − Dh) and
    ''' the haunch end on the bottom edge. It uses the same formulas as
    ''' AddArbaletrierAvecJarretApex, so the triangle matches that outline.
    ''' </summary>
    Public Sub AddJarretApex(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage, _
                                              ByVal lContour As Boolean, ByVal lLinearDepth As Boolean)
        ' dessine un jarret

        Dim ListPoints(2) As System.Drawing.PointF
        ' Evaluation des coodonnées des extrémités Infèreures gauche et droite
        Dim Alpha As Double = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))

        Dim xP, yP As Double ' Jarret
        Dim xT, yT As Double ' Talon
        xP = x3 - Math.Sign(x3 - x4) * ((Lh - (Math.Sin(Alpha) * (y2 - y3) / 2)) * Math.Cos(Alpha))
        yP = y3 - (Lh - (Math.Sin(Alpha) * (y1 - y4) / 2)) * Math.Sin(Alpha)
        xT = x3
        yT = y2 - Dh

        ' CInt rounds each coordinate to a whole pixel before it is stored in the PointF array,
        ' which matches the integer rounding of the Point-based rafter outlines.
        ListPoints(0).X = CInt(xEcran(ParAff, x3))
        ListPoints(0).Y = CInt(yEcran(ParAff, y3))
        ListPoints(1).X = CInt(xEcran(ParAff, xT))
        ListPoints(1).Y = CInt(yEcran(ParAff, yT))
        ListPoints(2).X = CInt(xEcran(ParAff, xP))
        ListPoints(2).Y = CInt(yEcran(ParAff, yP))

        MyGr.FillPolygon(MyBrush, ListPoints)

        If lContour Then
            ' With lLinearDepth, only two edges are stroked: corner 3 to the deep point, and the
            ' deep point to the haunch end. The edge from the haunch end back to corner 3 lies on
            ' the rafter's bottom edge and is left unstroked.
            If Not lLinearDepth Then
                MyGr.DrawPolygon(Pens.Black, ListPoints)
            Else
                MyGr.DrawLine(Pens.Black, ListPoints(1).X, ListPoints(1).Y, ListPoints(2).X, ListPoints(2).Y)
                MyGr.DrawLine(Pens.Black, ListPoints(0).X, ListPoints(0).Y, ListPoints(1).X, ListPoints(1).Y)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the single-haunch rafter and then its flange lines. The haunch points are recomputed
    ''' with the same formulas as AddArbaletrierAvecJarret, so the two must change together. Each
    ''' flange line is a rafter edge shifted inward by Tf, measured perpendicular, done as a
    ''' vertical shift of Tf / cos of that edge's angle. Where a flange line ends on another edge,
    ''' Intersection2lines gives the end point.
    ''' </summary>
    Public Sub AddArbaletrierAvecJarretDirect(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage, _
                                              ByVal lLinearDepth As Boolean, _
                                              ByVal lShowSemelles As Boolean, _
                                              ByVal Tf As Double)
        ' dessine l'arbaletier dans le cas d'un jarret 

        AddArbaletrierAvecJarret(MyGr, MyBrush, x1, y1, x2, y2, x3, y3, x4, y4, Dh, Lh, ParAff)

        ' Déclaration des variables utiles à l'affichage des semelles complétes arbaletirère et au soutien
        ' Pour la semelle arbaletrière :
        Dim xx1, yy1 As Double
        Dim xponG, xponD, yponG, yponD, alphax, talpha As Double

        ' Valeurs communes
        alphax = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))
        ' xponG, yponG is the haunch end on the bottom edge, and xponD, yponD is the deep point
        ' below corner 1. They equal xP, yP and xT, yT in AddArbaletrierAvecJarret.
        xponG = x4 + Math.Sign(x3 - x4) * ((Math.Sin(alphax) * (y1 - y4) / 2 + Lh) * Math.Cos(alphax))
        yponG = y4 + (Math.Sin(alphax) * (y1 - y4) / 2 + Lh) * Math.Sin(alphax)
        xponD = x4
        yponD = y1 - Dh

        ' valeurs communes
        talpha = Math.Atan((yponD - yponG) / (xponD - xponG))

        'Calcul de l'affichage des semelles

        MyGr.DrawLine(Pens.Black, xEcran(ParAff, x1), yEcran(ParAff, y1 - Tf / Math.Cos(alphax)), _
                xEcran(ParAff, x2), yEcran(ParAff, y2 - Tf / Math.Cos(alphax)))
        ' talpha, computed above, is the signed angle of the haunch's lower edge, from the haunch
        ' end to the deep point. Example: deep point (0, −0.5) and haunch end (2, 0) give talpha ≈
        ' 0.245 rad and a shift of about 0.1031 for Tf 0.1. Without lLinearDepth, the bottom
        ' flange line spans corner 4 to corner 3 and the haunch flange stops on the unshifted
        ' bottom edge. With lLinearDepth, it stops on the shifted bottom flange line.
        If Not lLinearDepth Then

            ' L'affichage met en valeur la valeur de hauteur de la semelle
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alphax)), _
            xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))
            ' ceci en contournant la premiere assise de la charpente

            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4), xEcran(ParAff, xponG), yEcran(ParAff, yponG))
            ' Meeting point of the shifted haunch edge with the bottom edge 4→3. Example: with the
            ' talpha numbers above and a bottom edge along y = 0, the shifted line through (0,
            ' −0.397) with slope 0.25 meets it at about (1.588, 0).
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), x4, y4, x3, y3).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x3), yEcran(ParAff, y3), xEcran(ParAff, xponG), yEcran(ParAff, yponG))
        Else

            ' Here the bottom edge is first shifted up by Tf / cos(alphax), so the haunch flange
            ' ends on the inner face of the bottom flange.
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y

            ' Only the part of the bottom flange line from the meeting point to corner 3 is drawn.
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xx1), yEcran(ParAff, yy1), xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))

        End If

    End Sub

    ''' <summary>
    ''' Draws the two-haunch rafter and then its flange lines, recomputing both haunches with the
    ''' formulas of AddArbaletrierAvec2Jarrets. The two flags decide where each haunch flange ends.
    ''' When lSemelleFilante1 is set, the corner-1 haunch flange stops on the rafter's bottom edge
    ''' and the bottom segment from corner 4 to that haunch end is drawn. When it is clear, that
    ''' flange stops on the bottom flange line shifted up by Tf. lSemelleFilante2 does the same for
    ''' the corner-2 haunch, from corner 3.
    ''' </summary>
    Public Sub AddArbaletrierAvec2JarretsDirect(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                                ByVal x1 As Double, ByVal y1 As Double, _
                                                ByVal x2 As Double, ByVal y2 As Double, _
                                                ByVal x3 As Double, ByVal y3 As Double, _
                                                ByVal x4 As Double, ByVal y4 As Double, _
                                                ByVal Dh1 As Double, ByVal Lh1 As Double, _
                                                ByVal Dh2 As Double, ByVal Lh2 As Double, _
                                                ByVal lSemelleFilante1 As Boolean, _
                                                ByVal lSemelleFilante2 As Boolean, _
                                                ByVal ParAff As struc_Affichage, _
                                                ByVal Tf As Double)
        'dessine un arbaletier avec 2 jarrets, l'un pour soutenir la semelle arbaletrière, l'autre pour soutenir la semelle d'entrait
        'l'affichage des semelles depend de l'état filant ou non de chacune des deux semelles
        AddArbaletrierAvec2Jarrets(MyGr, MyBrush, x1, y1, x2, y2, x3, y3, x4, y4, Dh1, Lh1, Dh2, Lh2, ParAff)

        ' calcul des variables de l'affichage des semelles
        Dim alphax As Double ' angle de la charpente
        Dim talpha, talpha2 As Double ' angle de la semelle
        Dim xponG, yponG, xponD, yponD, xPonC, yPonC, xPonF, yPonF, xx1, yy1, xx2, yy2 As Double

        alphax = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))

        ' Corner-1 haunch: the end point on the bottom edge and the deep point below corner 1, as
        ' in AddArbaletrierAvec2Jarrets. talpha is the signed angle of that haunch's lower edge.
        xponG = x4 + Math.Sign(x3 - x4) * ((Math.Sin(alphax) * (y1 - y4) / 2 + Lh1) * Math.Cos(alphax))
        yponG = y4 + (Math.Sin(alphax) * (y1 - y4) / 2 + Lh1) * Math.Sin(alphax)
        xponD = x4
        yponD = y1 - Dh1
        talpha = Math.Atan((yponD - yponG) / (xponD - xponG))

        ' Corner-2 haunch: the end point moved back from corner 3 and the deep point at (x3, y2 −
        ' Dh2). talpha2 is the angle of its lower edge.
        xPonF = x3 - Math.Sign(x3 - x4) * (Lh2 - (Math.Sin(alphax) * (y2 - y3) / 2)) * Math.Cos(alphax)
        yPonF = y3 - (Lh2 - (Math.Sin(alphax) * (y1 - y4) / 2)) * Math.Sin(alphax)
        xPonC = x3
        yPonC = y2 - Dh2
        talpha2 = Math.Atan((yPonC - yPonF) / (xPonC - xPonF))

        'Calcul de l'affichage des semelles
        MyGr.DrawLine(Pens.Black, xEcran(ParAff, x1), yEcran(ParAff, y1 - Tf / Math.Cos(alphax)), _
        xEcran(ParAff, x2), yEcran(ParAff, y2 - Tf / Math.Cos(alphax)))

        ' Both flags set: the bottom flange line spans corner 4 to corner 3, and each haunch
        ' flange ends on the unshifted bottom edge.
        If lSemelleFilante2 AndAlso lSemelleFilante1 Then
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alphax)), _
               xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))

            xx2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4, x3, y3).X
            yy2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xPonC), yEcran(ParAff, yPonC + Tf / Math.Cos(talpha2)), xEcran(ParAff, xx2), yEcran(ParAff, yy2))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x3), yEcran(ParAff, y3), xEcran(ParAff, xPonF), yEcran(ParAff, yPonF))

            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                                    x4, y4, x3, y3).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                           x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4), xEcran(ParAff, xponG), yEcran(ParAff, yponG))

        ElseIf lSemelleFilante1 Then
            ' Only lSemelleFilante1 set: the bottom flange line, raised by Tf / cos(alphax), is
            ' drawn from corner 4 to the corner-2 haunch end. The corner-1 haunch flange ends on
            ' the unshifted bottom edge.
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alphax)), _
               xEcran(ParAff, xPonF), yEcran(ParAff, yPonF + Tf / Math.Cos(alphax)))
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                                   x4, y4, x3, y3).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                           x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4), xEcran(ParAff, xponG), yEcran(ParAff, yponG))

            ' The corner-2 haunch flange ends on the shifted bottom flange line, and that line is
            ' then drawn from the meeting point back to corner 4.
            xx2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y

            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xx2), yEcran(ParAff, yy2), xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alphax)))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xPonC), yEcran(ParAff, yPonC + Tf / Math.Cos(talpha2)), xEcran(ParAff, xx2), yEcran(ParAff, yy2))

        ElseIf lSemelleFilante2 Then
            'affichage de la semelle d'entrait
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponG), yEcran(ParAff, yponG + Tf / Math.Cos(alphax)), _
               xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))

            ' Only lSemelleFilante2 set: the corner-2 haunch flange ends on the unshifted bottom
            ' edge. The corner-1 haunch flange ends on the shifted bottom flange line, which is
            ' drawn between its meeting point and corner 3.
            xx2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4, x3, y3).X
            yy2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xPonC), yEcran(ParAff, yPonC + Tf / Math.Cos(talpha2)), xEcran(ParAff, xx2), yEcran(ParAff, yy2))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x3), yEcran(ParAff, y3), xEcran(ParAff, xPonF), yEcran(ParAff, yPonF))

            'affichage de la semelle arbaletrière
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                                                x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                           x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xx1), yEcran(ParAff, yy1), xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))

        Else

            ' Neither flag set: both haunch flanges end on the shifted bottom flange line. Only
            ' the stretch of that line between the two meeting points is drawn.
            xx2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                    x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy2 = Intersection2lines(xPonC, yPonC + Tf / Math.Cos(talpha2), xPonF, yPonF + Tf / Math.Cos(talpha2), _
                                     x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y

            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xPonC), yEcran(ParAff, yPonC + Tf / Math.Cos(talpha2)), xEcran(ParAff, xx2), yEcran(ParAff, yy2))

            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                    x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                           x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y

            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xx1), _
                           yEcran(ParAff, yy1), xEcran(ParAff, xx2), yEcran(ParAff, yy2))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))

        End If

    End Sub

    ''' <summary>
    ''' Draws a single haunch under corner 2, with flange lines. The polygon comes from
    ''' AddArbaletrierAvecJarretApex, and the haunch points are recomputed with the same formulas,
    ''' so both must change together. Here xponD, yponD is the deep point at (x3, y2 − Dh) and
    ''' xponG, yponG is the haunch end on the bottom edge. The lLinearDepth branches end the haunch
    ''' flange on the unshifted or on the shifted bottom edge, as in AddArbaletrierAvecJarretDirect.
    ''' </summary>
    Public Sub AddArbaletrierAvecJarretFaitageDirect(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage, _
                                              ByVal lLinearDepth As Boolean, _
                                              ByVal lShowSemelles As Boolean, _
                                              ByVal Tf As Double)
        ' dessine l'arbaletier dans le cas d'un jarret de poutre a faîtage

        AddArbaletrierAvecJarretApex(MyGr, MyBrush, x1, y1, x2, y2, x3, y3, x4, y4, Dh, Lh, ParAff)

        ' calcul de l'affichage des semelles
        Dim xx1, yy1 As Double
        Dim xponG, xponD, yponG, yponD, alphax, talpha As Double

        ' calcul des variables communes
        alphax = Math.Abs(Math.Atan((y2 - y1) / (x2 - x1)))
        xponG = x3 - Math.Sign(x3 - x4) * ((Lh - (Math.Sin(alphax) * (y2 - y3) / 2)) * Math.Cos(alphax))
        yponG = y3 - (Lh - (Math.Sin(alphax) * (y1 - y4) / 2)) * Math.Sin(alphax)
        xponD = x3
        yponD = y2 - Dh
        ' Signed angle of the haunch's lower edge. The edge is moved by Tf, measured
        ' perpendicular, through a vertical offset of Tf / cos(talpha).
        talpha = Math.Atan((yponD - yponG) / (xponD - xponG))

        ' Affichage des semelles 
        MyGr.DrawLine(Pens.Black, xEcran(ParAff, x1), yEcran(ParAff, y1 - Tf / Math.Cos(alphax)), _
                xEcran(ParAff, x2), yEcran(ParAff, y2 - Tf / Math.Cos(alphax)))
        ' l'affichage des semelles se fera en fonction de la linearité
        If Not lLinearDepth Then
            ' affichage du giron et du seuil en utilisant une trame tracé
            ' Pour la première assise
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4 + Tf / Math.Cos(alphax)), _
                  xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))
            ' Pour la deuxieme assise
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x4), yEcran(ParAff, y4), xEcran(ParAff, xponG), yEcran(ParAff, yponG))
            ' Meeting point of the shifted haunch edge with the bottom edge 4→3. The next lines
            ' draw the haunch flange from the deep point to this point.
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                     x4, y4, x3, y3).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                     x4, y4, x3, y3).Y
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, x3), yEcran(ParAff, y3), xEcran(ParAff, xponG), yEcran(ParAff, yponG))
        Else
            'Ici sera affichée la semelle dans le cas ou celle-ci serait ligneaire
            ' Pour la deuxieme assise
            xx1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                     x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).X
            yy1 = Intersection2lines(xponD, yponD + Tf / Math.Cos(talpha), xponG, yponG + Tf / Math.Cos(talpha), _
                                      x4, y4 + Tf / Math.Cos(alphax), x3, y3 + Tf / Math.Cos(alphax)).Y

            ' In the linear case, the bottom flange line is drawn from the meeting point to corner
            ' 3.
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xx1), yEcran(ParAff, yy1), xEcran(ParAff, x3), yEcran(ParAff, y3 + Tf / Math.Cos(alphax)))
            MyGr.DrawLine(Pens.Black, xEcran(ParAff, xponD), yEcran(ParAff, yponD + Tf / Math.Cos(talpha)), xEcran(ParAff, xx1), yEcran(ParAff, yy1))


        End If

    End Sub


    ''' <summary>
    ''' Draws a triangular haunch at corner 4 from three points: corner 4, a point along the bottom
    ''' edge toward corner 3, and the point (x1, y1 − Dh). Unlike the other haunch routines, the
    ''' direction comes from the bottom edge 4→3 itself, and the angle is measured from the
    ''' vertical. So cosAlpha is the vertical share and Sinalpha the horizontal share of that edge.
    ''' </summary>
    Public Sub AddJarretPlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, _
                                              ByVal x1 As Double, ByVal y1 As Double, _
                                              ByVal x2 As Double, ByVal y2 As Double, _
                                              ByVal x3 As Double, ByVal y3 As Double, _
                                              ByVal x4 As Double, ByVal y4 As Double, _
                                              ByVal Dh As Double, ByVal Lh As Double, _
                                              ByVal ParAff As struc_Affichage, _
                                              ByVal lContour As Boolean, ByVal lLinearDepth As Boolean)
        ' dessine un jarret

        Dim ListPoints(2) As System.Drawing.PointF

        ' Evaluation des coordonnées des extrémités infèreures gauches et droites
        ListPoints(0).X = xEcran(ParAff, x4)
        ListPoints(0).Y = yEcran(ParAff, y4)
        Dim L, Sinalpha, cosAlpha As Double
        ' Corners 3 and 4 must differ, because L is used as a divisor.
        L = Math.Sqrt((x3 - x4) ^ 2 + (y3 - y4) ^ 2)
        ' Example: a horizontal bottom edge gives cosAlpha 0 and Sinalpha 1, so the second point
        ' is Lh units from corner 4 toward corner 3, at the same height.
        cosAlpha = (y3 - y4) / L
        ' Sinalpha is taken as the positive root, so the horizontal direction is restored
        ' separately with Math.Sign(x3 − x4).
        Sinalpha = Math.Sqrt(1 - (cosAlpha ^ 2))

        ' The distance along the bottom edge is cosAlpha·(y1 − y4)/2 + Lh. This is the same
        ' half-depth term as in the other haunch routines, written with this angle convention.
        ListPoints(1).X = xEcran(ParAff, x4 + Math.Sign(x3 - x4) * ((cosAlpha * (y1 - y4) / 2 + Lh) * Sinalpha))
        ListPoints(1).Y = yEcran(ParAff, y4 + ((cosAlpha * (y1 - y4) / 2) + Lh) * cosAlpha)

        ListPoints(2).X = xEcran(ParAff, x1)
        ListPoints(2).Y = yEcran(ParAff, y1 - Dh)

        MyGr.FillPolygon(MyBrush, ListPoints)
        If lContour Then
            ' With lLinearDepth, only two edges are drawn: the haunch end to the deep point, and
            ' the deep point to corner 4. The edge from corner 4 to the haunch end lies on the
            ' bottom edge and is left unstroked.
            If Not lLinearDepth Then
                MyGr.DrawPolygon(Pens.Black, ListPoints)
            Else
                MyGr.DrawLine(Pens.Black, ListPoints(1).X, ListPoints(1).Y, ListPoints(2).X, ListPoints(2).Y)
                MyGr.DrawLine(Pens.Black, ListPoints(2).X, ListPoints(2).Y, ListPoints(0).X, ListPoints(0).Y)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Outlines the four converted corners with the caller's pen, closing back to the first corner.
    ''' PointF keeps sub-pixel positions, unlike the Point-based fill in AddQuadrilaterePlein.
    ''' </summary>
    Public Sub AddQuadrilatere(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                               ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, _
                               ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, _
                               ByVal ParAff As struc_Affichage)

        'Suggere le contour des semelles d'une arbaletrière coupés droit

        Dim ListPoints(3) As System.Drawing.PointF
        ListPoints(0).X = xEcran(ParAff, x1)
        ListPoints(0).Y = yEcran(ParAff, y1)
        ListPoints(1).X = xEcran(ParAff, x2)
        ListPoints(1).Y = yEcran(ParAff, y2)
        ListPoints(2).X = xEcran(ParAff, x3)
        ListPoints(2).Y = yEcran(ParAff, y3)
        ListPoints(3).X = xEcran(ParAff, x4)
        ListPoints(3).Y = yEcran(ParAff, y4)

        MyGr.DrawPolygon(MyPen, ListPoints)

    End Sub

    ''' <summary>
    ''' Draws a 1-pixel black segment between two model points. No pen is created, so nothing needs
    ''' disposing.
    ''' </summary>
    Public Sub AddLigne(ByRef MyGr As System.Drawing.Graphics, ByVal xo As Single, ByVal yo As Single, _
                        ByVal xe As Single, ByVal ye As Single, _
                        ByVal ParAff As struc_Affichage)
        ' trace une ligne noire épaisseur 1
        ' utilisé pour tracer le deplacement de la sollicitation sur la poutre
        ' utilisé pour tracer le contour des solives 2D par exemple
        ' utilisé comme parent de la fonction representant la poutre précontrainte
        Dim Xxo, Xxe As Single
        Dim Yyo, Yye As Single

        Xxo = xEcran(ParAff, xo)
        Xxe = xEcran(ParAff, xe)
        Yyo = yEcran(ParAff, yo)
        Yye = yEcran(ParAff, ye)

        MyGr.DrawLine(System.Drawing.Pens.Black, Xxo, Yyo, _
            Xxe, Yye)

    End Sub


    ''' <summary>
    ''' Draws the same segment with the caller's pen, which the caller owns and disposes.
    ''' AddCotation and AddBarreColor send their segments through this overload.
    ''' </summary>
    Public Sub AddLigne(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                        ByVal xo As Single, ByVal yo As Single, _
                        ByVal xe As Single, ByVal ye As Single, _
                        ByVal ParAff As struc_Affichage)
        ' trace une ligne de l'epaisseur et couleur precisée
        ' utilisé pour tracer la lettre v et M sur un chemin de memvrane 

        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Xxe As Single = xEcran(ParAff, xe)
        Dim Yyo As Single = yEcran(ParAff, yo)
        Dim Yye As Single = yEcran(ParAff, ye)

        MyGr.DrawLine(MyPen, Xxo, Yyo, Xxe, Yye)

    End Sub

    ''' <summary>
    ''' Draws an open polyline through every point of Pts in order, converted to pixels. The last
    ''' point is not joined back to the first, and Graphics.DrawLines needs at least two points.
    ''' </summary>
    Public Sub AddLignes(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, ByVal Pts() As PointD, ByVal MyParAff As struc_Affichage)
        Dim i As Integer
        Dim ListPointsTube(Pts.GetUpperBound(0)) As System.Drawing.PointF

        For i = 0 To Pts.GetUpperBound(0)
            ListPointsTube(i).X = xEcran(MyParAff, Pts(i).X)
            ListPointsTube(i).Y = yEcran(MyParAff, Pts(i).Y)
        Next

        MyGr.DrawLines(MyPen, ListPointsTube)

    End Sub


    ''' <summary>
    ''' Draws a segment with a filled disc of 0.1 model units on each end. The disc takes the pen's
    ''' color and has a black outline.
    ''' </summary>
    Public Sub AddLigneAvecNoeuds(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                       ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, _
                       ByVal ParAff As struc_Affichage)
        ' trace une ligne de l'epaisseur et couleur precisée
        ' utilisé pour tracer les cables lorsque ceux-ci forment des angles avec la poutre

        Dim Xxo As Single
        Dim Xxe As Single
        Dim Yyo As Single
        Dim Yye As Single

        Dim DimEpPoutre As Single = 0.1

        Xxo = xEcran(ParAff, xo)
        Xxe = xEcran(ParAff, xe)
        Yyo = yEcran(ParAff, yo)
        Yye = yEcran(ParAff, ye)

        MyGr.DrawLine(MyPen, Xxo, Yyo, Xxe, Yye)

        ' AddCirclePlein places its circle by the top-left corner of the bounding box. The
        ' endpoint is therefore moved left and up by half the diameter, which centers the disc on
        ' it. Example: an end at (2, 3) gives a corner at (1.95, 3.05).
        AddCirclePlein(MyGr, MyPen.Color, xo - DimEpPoutre / 2, yo + DimEpPoutre / 2, _
        DimEpPoutre, ParAff, True, True)
        AddCirclePlein(MyGr, MyPen.Color, xe - DimEpPoutre / 2, ye + DimEpPoutre / 2, _
        DimEpPoutre, ParAff, True, True)

    End Sub

    ''' <summary>
    ''' Draws a chain of segments through consecutive nodes, with discs of 0.12 model units centered
    ''' on each node. A list with fewer than two nodes draws nothing, because the loop then has no
    ''' iteration.
    ''' </summary>
    Public Sub AddLigneAvecNoeuds(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, ByVal Noeuds As System.Collections.Generic.List(Of PointF), _
                        ByVal ParAff As struc_Affichage)


        Dim i As Integer
        Dim DimEpPoutreP As Single = 0.12

        For i = 0 To Noeuds.Count - 2
            Dim xpb, xpe, ypb, ype As Single
            xpb = xEcran(ParAff, Noeuds(i).X)
            xpe = xEcran(ParAff, Noeuds(i + 1).X)
            ypb = yEcran(ParAff, Noeuds(i).Y)
            ype = yEcran(ParAff, Noeuds(i + 1).Y)
            MyGr.DrawLine(MyPen, xpb, ypb, xpe, ype)
            ' An interior node is the end of one segment and the start of the next, so its disc is
            ' painted twice. Each call creates and disposes its own brush and pen.
            AddCirclePlein(MyGr, MyPen.Color, Noeuds(i).X - DimEpPoutreP / 2, Noeuds(i).Y + DimEpPoutreP / 2, DimEpPoutreP, ParAff, True, True)
            AddCirclePlein(MyGr, MyPen.Color, Noeuds(i + 1).X - DimEpPoutreP / 2, Noeuds(i + 1).Y + DimEpPoutreP / 2, DimEpPoutreP, ParAff, True, True)
        Next
    End Sub

    ''' <summary>
    ''' Draws a dimension: two extension lines from the measured points to a dimension line offset
    ''' by vCote, a double-headed arrow along that line, and the label Chaine. Positions are worked
    ''' out in model units, so the label's pixel width is first divided by CRed. When the label fits
    ''' between the arrows, it is centered above the dimension line. Otherwise a leader as long as
    ''' the label continues past the end point, to the right or left per lDepassementDroit, and the
    ''' label goes along it.
    ''' </summary>
    Public Sub AddCotation(ByVal Chaine As String, ByRef MyGr As System.Drawing.Graphics, ByRef ParAff As struc_Affichage, ByVal MyPen As System.Drawing.Pen, ByVal MyPenBrush As System.Drawing.SolidBrush, ByVal xOri As Double, ByVal xExt As Double, ByVal yOri As Double, ByVal yExt As Double, ByVal vCote As Double, ByVal lEntoure As Boolean, ByVal DirectionCotation As enu_DirectionCotation, ByVal lDepassementDroit As Boolean)

        Dim AlphaTexte, Xb, Yb, Xe, Ye, xBt, yBt As Double
        Dim Longueur, LongueurLig As Double
        ' Example: a label 90 px wide at CRed 45 takes 2 model units, which is compared below with
        ' the measured length.
        Longueur = MyGr.MeasureString(Chaine, Mod_Declarations.MyFontCotation).Width / ParAff.CRed

        Select Case DirectionCotation
            Case enu_DirectionCotation.Horizontal
                AlphaTexte = 0
                Xb = xOri
                Xe = xExt
                ' A positive vCote puts the dimension line vCote above the higher of the two
                ' points. A negative one puts it |vCote| below the lower point, so the line clears
                ' both measured points.
                If vCote > 0 Then
                    Yb = Math.Max(yOri, yExt) + vCote
                    Ye = Math.Max(yOri, yExt) + vCote
                Else
                    Yb = Math.Min(yOri, yExt) + vCote
                    Ye = Math.Min(yOri, yExt) + vCote
                End If
                ' The leader runs horizontally from the end point for the label's length, to the
                ' right when lDepassementDroit is set.
                If lDepassementDroit Then
                    xBt = Xe + Longueur
                Else
                    xBt = Xe - Longueur
                End If
                yBt = Ye
                ' Only the horizontal distance is measured, whatever the vertical difference
                ' between the points.
                LongueurLig = Math.Abs(xExt - xOri)

            Case enu_DirectionCotation.Vertical
                ' Passed to AddTexte's RotateTransform, −90 degrees turns the label
                ' counterclockwise on screen, so it reads bottom to top along the vertical line.
                AlphaTexte = -90
                Yb = yOri
                Ye = yExt
                ' A positive vCote places the vertical dimension line to the left of xOri. Both
                ' ends use xOri, so the line stays vertical even when xExt differs.
                Xb = xOri - vCote
                Xe = xOri - vCote
                Yb = yOri
                Ye = yExt
                xBt = Xe
                If lDepassementDroit Then
                    yBt = Ye + Longueur
                Else
                    yBt = Ye - Longueur
                End If
                LongueurLig = Math.Abs(yExt - yOri)

            ' Any other direction measures the true distance along the segment. The label angle is
            ' the negative of the slope angle in degrees, because the screen y axis is flipped and
            ' GDI+ rotates clockwise for positive angles. Example: a slope of 1 gives −45°, so the
            ' text rises to the right on screen.
            Case Else
                If (xExt - xOri) = 0 Then
                    AlphaTexte = -90
                Else
                    AlphaTexte = -Math.Atan((yExt - yOri) / (xExt - xOri)) / Math.PI * 180
                End If
                If (yExt - yOri) = 0 Then
                    ' In this branch, a horizontal segment is offset downward by vCote.
                    Xb = xOri
                    Xe = xExt
                    Yb = yOri - vCote
                    Ye = yExt - vCote
                    If lDepassementDroit Then
                        xBt = Xe + Longueur
                    Else
                        xBt = Xe - Longueur
                    End If
                    yBt = Ye
                    LongueurLig = Math.Abs(xExt - xOri)
                Else
                    ' In this branch, a vertical segment is offset to the right by vCote.
                    If (xExt - xOri) = 0 Then
                        Yb = yOri
                        Ye = yExt
                        Xb = xOri + vCote
                        Xe = xExt + vCote
                        xBt = Xe
                        If lDepassementDroit Then
                            yBt = Ye + Longueur
                        Else
                            yBt = Ye - Longueur
                        End If
                        LongueurLig = Math.Abs(yExt - yOri)
                    Else
                        If yOri <= yExt Then
                            ' For an oblique segment, the offset step is perpendicular to it with
                            ' length |vCote|. vCote / √(dx²/dy² + 1) equals vCote·|dy| / length,
                            ' the x part of that step. The sign choice and the y formula below put
                            ' a positive vCote on the clockwise side of the direction from origin
                            ' to end. Example: (0, 0) to (3, 4) with vCote 1 gives Xb 0.8 and Yb
                            ' −0.6, a unit step perpendicular to (3, 4).
                            Xb = xOri + vCote / Math.Sqrt((xExt - xOri) ^ 2 / (yExt - yOri) ^ 2 + 1)
                            Xe = xExt + vCote / Math.Sqrt((xExt - xOri) ^ 2 / (yExt - yOri) ^ 2 + 1)
                        Else
                            Xb = xOri - vCote / Math.Sqrt((xExt - xOri) ^ 2 / (yExt - yOri) ^ 2 + 1)
                            Xe = xExt - vCote / Math.Sqrt((xExt - xOri) ^ 2 / (yExt - yOri) ^ 2 + 1)
                        End If
                        ' Yb and Ye lie on the perpendiculars through the two measured points,
                        ' whose slope is −dx/dy. Example: dx 3, dy 4 and xOri − Xb = −0.8 give Yb
                        ' = 0.75·(−0.8) = −0.6.
                        Yb = (xExt - xOri) / (yExt - yOri) * (xOri - Xb) + yOri
                        Ye = (xExt - xOri) / (yExt - yOri) * (xExt - Xe) + yExt

                        ' The leader advances by the label length in x and follows the segment's
                        ' slope in y, so on steep segments its true length exceeds Longueur.
                        If lDepassementDroit Then
                            xBt = Xe + Longueur
                            yBt = Ye + Longueur * (yExt - yOri) / (xExt - xOri)
                        Else
                            xBt = Xe - Longueur
                            yBt = Ye - Longueur * (yExt - yOri) / (xExt - xOri)
                        End If
                        ' Example: (0, 0) to (3, 4) gives 5, the length compared with the label
                        ' width.
                        LongueurLig = Math.Sqrt((xExt - xOri) ^ 2 + (yExt - yOri) ^ 2)
                    End If
                End If
        End Select

        ' Extension lines join each measured point to the matching end of the dimension line.
        AddLigne(MyGr, MyPen, xOri, yOri, Xb, Yb, ParAff)
        AddLigne(MyGr, MyPen, xExt, yExt, Xe, Ye, ParAff)

        ' The label does not fit between the arrows. The leader is drawn past the end and the
        ' label is anchored at the end point: left-aligned so it extends over a leader to the
        ' right, right-aligned for a leader to the left.
        If Longueur > LongueurLig Then
            AddLigne(MyGr, MyPen, Xe, Ye, xBt, yBt, ParAff)
            If lDepassementDroit Then
                AddTexte(MyGr, MyPenBrush, Chaine, Mod_Declarations.MyFontCotation, Xe, Ye, AlphaTexte, ParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom, lEntoure, MyPen)
            Else
                AddTexte(MyGr, MyPenBrush, Chaine, Mod_Declarations.MyFontCotation, Xe, Ye, AlphaTexte, ParAff, HorizontalAlignment.Right, VerticalAlignement.Bottom, lEntoure, MyPen)
            End If
            AddFleche(MyGr, MyPen, Xb, Yb, Xe, Ye, ParAff, True, True)
        Else
            ' The label fits. It is centered on the midpoint of the dimension line and rotated by
            ' AlphaTexte, with its bottom on the line so it sits above the line on screen.
            AddFleche(MyGr, MyPen, Xb, Yb, Xe, Ye, ParAff, True, True)
            AddTexte(MyGr, MyPenBrush, Chaine, Mod_Declarations.MyFontCotation, (Xb + Xe) / 2, (Yb + Ye) / 2, AlphaTexte, ParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom, lEntoure, MyPen)
        End If

    End Sub

    ''' <summary>
    ''' Overload that writes the measured value through GetStringWithUnit. It uses the same length
    ''' the other overload compares with: |dx| for Horizontal, |dy| for Vertical, and the true
    ''' distance otherwise. Example: (0, 0) to (3, 4) gives 3, 4 or 5.
    ''' </summary>
    Public Sub AddCotation(ByRef MyGr As System.Drawing.Graphics, ByRef ParAff As struc_Affichage, ByVal MyPen As System.Drawing.Pen, ByVal MyPenBrush As System.Drawing.SolidBrush, ByVal xOri As Double, ByVal xExt As Double, ByVal yOri As Double, ByVal yExt As Double, ByVal vCote As Double, ByVal lEntoure As Boolean, ByVal DirectionCotation As enu_DirectionCotation, ByVal lDepassementDroit As Boolean)

        Dim Chaine As String

        Select Case DirectionCotation
            Case enu_DirectionCotation.Horizontal
                Chaine = GetStringWithUnit(Math.Abs(xExt - xOri), enu_TypeVariable.Longueur, False)
            Case enu_DirectionCotation.Vertical
                Chaine = GetStringWithUnit(Math.Abs(yExt - yOri), enu_TypeVariable.Longueur, False)
            Case Else
                Chaine = GetStringWithUnit(Math.Sqrt((xExt - xOri) ^ 2 + (yExt - yOri) ^ 2), enu_TypeVariable.Longueur, False)
        End Select
        AddCotation(Chaine, MyGr, ParAff, MyPen, MyPenBrush, xOri, xExt, yOri, yExt, vCote, lEntoure, DirectionCotation, lDepassementDroit)

    End Sub

    ''' <summary>
    ''' Draws a filled arrow pointing at (xP, yP), with its body extending Ht model units upward.
    ''' The head is HPointe tall and EpPointe wide, followed by a shaft Epb wide up to Ht. The seven
    ''' vertices run tip, right head corner, right shaft foot, right shaft top, left shaft top, left
    ''' shaft foot, left head corner. Example: tip (0, 0), Ht 3, HPointe 1, EpPointe 1 and Epb 0.4
    ''' put the right head corner at (0.5, 1) and the top right of the shaft at (0.2, 3).
    ''' </summary>
    Public Sub AddFlechePlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, ByVal xP As Double, ByVal yP As Double, ByVal Ht As Double, ByVal Epb As Double, ByVal HPointe As Double, ByVal EpPointe As Double, ByRef ParAff As struc_Affichage, ByVal lContour As Boolean, ByVal lAxe As Boolean)
        'utilisé dans le cas ou la longueur de l'application de la charge est la meme que la longueur traduite par le graphe
        'utilisé pour les symboles de charge ponctuelle

        Dim ListPoints(6) As System.Drawing.Point
        ListPoints(0).X = xEcran(ParAff, xP)
        ListPoints(0).Y = yEcran(ParAff, yP)
        ListPoints(1).X = xEcran(ParAff, xP + EpPointe / 2)
        ListPoints(1).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(2).X = xEcran(ParAff, xP + Epb / 2)
        ListPoints(2).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(3).X = xEcran(ParAff, xP + Epb / 2)
        ListPoints(3).Y = yEcran(ParAff, yP + Ht)
        ListPoints(4).X = xEcran(ParAff, xP - Epb / 2)
        ListPoints(4).Y = yEcran(ParAff, yP + Ht)
        ListPoints(5).X = xEcran(ParAff, xP - Epb / 2)
        ListPoints(5).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(6).X = xEcran(ParAff, xP - EpPointe / 2)
        ListPoints(6).Y = yEcran(ParAff, yP + HPointe)
        MyGr.FillPolygon(MyBrush, ListPoints)
        If lContour Then MyGr.DrawPolygon(Pens.Black, ListPoints)
        ' The optional axis is a red line from the tip to the top of the shaft.
        If lAxe Then
            Dim xBt, xHt, yBt, yHt As Single
            xBt = xEcran(ParAff, xP)
            yBt = yEcran(ParAff, yP)
            xHt = xBt
            yHt = yEcran(ParAff, yP + Ht)
            MyGr.DrawLine(Pens.Red, xBt, yBt, xHt, yHt)
        End If

    End Sub

    ''' <summary>
    ''' Draws the same seven-point arrow as AddFlechePlein, then turns it about its tip by AlphaF
    ''' radians. The rotation works on pixel coordinates, where y grows downward, so a positive
    ''' AlphaF turns the arrow clockwise on screen. For π/2, a body pointing up ends up pointing to
    ''' the right. Fill and outline are separate switches.
    ''' </summary>
    Public Sub AddFlecheGeneral(ByRef MyGr As System.Drawing.Graphics _
                         , ByVal MyBrush As System.Drawing.Brush, ByVal xP As Single, ByVal yP As Single, ByVal Ht As Single _
                         , ByVal Epb As Single, ByVal HPointe As Single, ByVal EpPointe As Single, ByVal AlphaF As Single, ByRef ParAff As struc_Affichage, ByVal lContour As Boolean, ByVal lRemplissage As Boolean, ByVal lAxe As Boolean)
        'utilisé  pour les symboles de charge ponctuelle

        Dim ListPoints(6) As System.Drawing.Point
        ListPoints(0).X = xEcran(ParAff, xP)
        ListPoints(0).Y = yEcran(ParAff, yP)
        ListPoints(1).X = xEcran(ParAff, xP + EpPointe / 2)
        ListPoints(1).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(2).X = xEcran(ParAff, xP + Epb / 2)
        ListPoints(2).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(3).X = xEcran(ParAff, xP + Epb / 2)
        ListPoints(3).Y = yEcran(ParAff, yP + Ht)
        ListPoints(4).X = xEcran(ParAff, xP - Epb / 2)
        ListPoints(4).Y = yEcran(ParAff, yP + Ht)
        ListPoints(5).X = xEcran(ParAff, xP - Epb / 2)
        ListPoints(5).Y = yEcran(ParAff, yP + HPointe)
        ListPoints(6).X = xEcran(ParAff, xP - EpPointe / 2)
        ListPoints(6).Y = yEcran(ParAff, yP + HPointe)

        'rotation de la force ponctuelle
        If AlphaF <> 0 Then
            Dim C As Single = Math.Cos(AlphaF)
            Dim S As Single = Math.Sin(AlphaF)
            Dim X As Single
            Dim Y As Single

            Dim i As Integer
            For i = 1 To 6
                ' Each vertex is rotated about the tip, point 0, which is why the loop starts at
                ' 1. Example: a vertex 10 px right of the tip with AlphaF π/2 moves to 10 px below
                ' it.
                X = ListPoints(0).X + (ListPoints(i).X - ListPoints(0).X) * C - (ListPoints(i).Y - ListPoints(0).Y) * S
                Y = ListPoints(0).Y + (ListPoints(i).X - ListPoints(0).X) * S + (ListPoints(i).Y - ListPoints(0).Y) * C
                ' The rotated Singles are stored back into integer Point fields, so every rotated
                ' vertex is rounded to a whole pixel.
                ListPoints(i).X = X
                ListPoints(i).Y = Y
            Next i
        End If


        ' The fill comes before the black outline so the outline stays on top.
        If lRemplissage Then MyGr.FillPolygon(MyBrush, ListPoints)
        If lContour Then MyGr.DrawPolygon(Pens.Black, ListPoints)
        If lAxe Then
            Dim xBt, xHt, yBt, yHt As Single
            xBt = xEcran(ParAff, xP)
            yBt = yEcran(ParAff, yP)
            xHt = xBt
            yHt = yEcran(ParAff, yP + Ht)
            MyGr.DrawLine(Pens.Red, xBt, yBt, xHt, yHt)
        End If


    End Sub

    ''' <summary>
    ''' Draws a distributed load as a row of arrows joined into one polygon. The tips follow the
    ''' line from (xP1, yP1) to (xP2, yP2), the tails reach the line through the two heights yP +
    ''' Ht, and a band Epb thick above the tails connects them. The endpoints are swapped first when
    ''' needed, so the work always runs from left to right.
    ''' </summary>
    Public Sub AddFlecheRepPlein(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, ByVal xP1 As Double, ByVal yP1 As Double, ByVal xP2 As Double, ByVal yP2 As Double, ByVal Ht1 As Double, ByVal Ht2 As Double, ByVal Epb As Double, ByVal HPointe As Double, ByVal EpPointe As Double, ByRef ParAff As struc_Affichage, ByVal lContour As Boolean)

        Dim xpgauche, xpdroite, ypgauche, ypdroite, htgauche, htdroite As Double
        If xP2 >= xP1 Then
            xpgauche = xP1
            htgauche = Ht1
            ypgauche = yP1
            xpdroite = xP2
            htdroite = Ht2
            ypdroite = yP2
        Else
            xpdroite = xP1
            htdroite = Ht1
            ypdroite = yP1
            xpgauche = xP2
            htgauche = Ht2
            ypgauche = yP2
        End If

        Dim nbr, j, nb, ib As Integer
        Dim ly, ty, xj, das As Double
        ' One arrow is placed for every 4·Epb of horizontal span, rounded down. The spacing below
        ' divides by nbr − 1, so the span must hold at least two arrows (8·Epb) and the two ends
        ' need different x. Example: a span of 4 with Epb 0.5 gives nbr 2.
        nbr = Math.Floor((xpdroite - xpgauche) / (4 * Epb))
        ' Seven vertices per arrow plus two that close the band. Example: nbr 2 gives 16 points.
        nb = nbr * 7 + 2
        Dim xb(nb - 1), yb(nb - 1) As Single

        ' ly and ty are the slope and intercept of the line through the two tail heights, so the
        ' top corners of every shaft lie on it.
        ly = (ypdroite + htdroite - ypgauche - htgauche) / (xpdroite - xpgauche)
        ty = ypgauche + htgauche - ly * xpgauche

        For j = 1 To nbr
            ib = (j - 1) * 7
            ' Arrows are spread evenly from the left end to the right end, both included. Example:
            ' a span of 0 to 4 with nbr 2 puts them at 0 and 4.
            xj = xpgauche + ((j - 1) * (xpdroite - xpgauche) / (nbr - 1))
            ' das is the tip height at xj, interpolated linearly between the two base points.
            das = ypgauche + (ypdroite - ypgauche) / (xpdroite - xpgauche) * (xj - xpgauche)
            ' Each arrow runs: shaft top left on the tail line, left shaft foot, left head corner,
            ' tip, right head corner, right shaft foot, shaft top right. The next arrow's first
            ' vertex follows along the tail line, which bridges the gap between shafts.
            xb(0 + ib) = xj - Epb / 2
            yb(0 + ib) = ly * xb(0 + ib) + ty
            xb(1 + ib) = xj - Epb / 2
            yb(1 + ib) = das + HPointe
            xb(2 + ib) = xj - EpPointe / 2
            yb(2 + ib) = das + HPointe
            xb(3 + ib) = xj
            yb(3 + ib) = das
            xb(4 + ib) = xj + EpPointe / 2
            yb(4 + ib) = das + HPointe
            xb(5 + ib) = xj + Epb / 2
            yb(5 + ib) = das + HPointe
            xb(6 + ib) = xj + Epb / 2
            yb(6 + ib) = ly * xb(6 + ib) + ty
        Next j

        ' The two closing vertices lift the last and the first tail-line points by Epb, so the
        ' polygon returns to its start along a band above the arrows.
        xb(nb - 2) = xb(nb - 3)
        yb(nb - 2) = yb(nb - 3) + Epb
        xb(nb - 1) = xb(0)
        yb(nb - 1) = yb(0) + Epb

        RemplirZone(MyGr, MyBrush, xb, yb, nb, ParAff, lContour)

    End Sub

    ''' <summary>
    ''' Draws a segment between two model points and, per lOrigine and lExtremite, outward-pointing
    ''' arrowheads at its ends. The heads are built in pixels, 5 px long and about 24° off the line,
    ''' so their screen size stays the same at any zoom.
    ''' </summary>
    Public Sub AddFleche(ByRef MyGr As System.Drawing.Graphics, ByVal MyPen As System.Drawing.Pen, _
                         ByVal xo As Double, ByVal yo As Double, ByVal xe As Double, ByVal ye As Double, ByRef ParAff As struc_Affichage, _
                         ByVal lOrigine As Boolean, ByVal lExtremite As Boolean)
        ' Utilisé pour tracer une charge jouant un role sur le moment sur une poutre
        ' Utilisé pour tracer la direction de la charge concentrée faisant un angle avec l'horizontale

        Dim Xxo As Single
        Dim Yyo As Single
        Dim Xxe As Single
        Dim Yye As Single

        Xxo = xEcran(ParAff, xo)
        Yyo = yEcran(ParAff, yo)
        Xxe = xEcran(ParAff, xe)
        Yye = yEcran(ParAff, ye)

        MyGr.DrawLine(MyPen, Xxo, Yyo, Xxe, Yye)

        Dim Norme As Single
        ' Pixel length of the segment, used to normalize its direction.
        Norme = Math.Sqrt((Xxe - Xxo) ^ 2 + (Yye - Yyo) ^ 2)

        Dim Tscn, nlX, nlY, lXO, lYO As Single

        ' Tscn is the projection factor of the vector from the origin to a fixed screen point onto
        ' the segment. Subtracting that projection below leaves the part perpendicular to the
        ' segment. Only the direction of the result is used, and the two barbs use it with
        ' opposite signs, so either side gives the same pair of barbs.
        Tscn = (Xxe - Xxo) * (1.967F - Xxo) + (Yye - Yyo) * (1.17F - Yyo)
        ' A zero-length segment has no direction, so the heads are skipped.
        If Norme = 0.0 Then
            Exit Sub
        End If

        nlX = (Xxe - Xxo) / Norme
        nlY = (Yye - Yyo) / Norme
        ' lXO and lYO become the unit vector perpendicular to the segment once they are divided by
        ' their length below.
        lXO = 1.967 - Xxo - Tscn / (Norme ^ 2) * (Xxe - Xxo)
        lYO = 1.17 - Yyo - Tscn / (Norme ^ 2) * (Yye - Yyo)
        Norme = Math.Sqrt((lXO ^ 2) + (lYO ^ 2))
        lXO = lXO / Norme
        lYO = lYO / Norme
        Dim distance As Single = 0.45
        Dim HtFleche As Single = 5
        Dim Norme0, lXT, lYT, Xt, Yt As Single
        ' Each barb is −n ± 0.45·p scaled by 5 / √(1 + 0.45²), which gives exactly 5 pixels
        ' because n and p are perpendicular unit vectors. Example: a segment pointing right has n
        ' = (1, 0), so a barb at the end reaches about (−4.56, ±2.05) from it.
        Norme0 = HtFleche / Math.Sqrt(1 + (distance ^ 2))
        lXT = Norme0 * (-nlX + distance * lXO)
        lYT = Norme0 * (-nlY + distance * lYO)
        '----15/06/2009 choix d'affichage : on met une longueur de fleche constante a l'ecran
        Dim HtAffichee As Single = 1

        Xt = HtAffichee * lXT
        Yt = HtAffichee * lYT
        ' At the end the barb is added and points back along the segment. At the origin it is
        ' subtracted and points forward, so both heads face outward.
        If lExtremite Then MyGr.DrawLine(MyPen, Xxe, Yye, Xxe + Xt, Yye + Yt)

        If lOrigine Then MyGr.DrawLine(MyPen, Xxo, Yyo, Xxo - Xt, Yyo - Yt)

        ' Second barb: the negated scale with n + 0.45·p yields −n − 0.45·p, the mirror of the
        ' first barb across the segment.
        Norme0 = -HtFleche / Math.Sqrt(1 + (distance ^ 2))
        lXT = Norme0 * (nlX + distance * lXO)
        lYT = Norme0 * (nlY + distance * lYO)
        Xt = HtAffichee * lXT
        Yt = HtAffichee * lYT
        If lExtremite Then MyGr.DrawLine(MyPen, Xxe, Yye, Xxe + Xt, Yye + Yt)
        If lOrigine Then MyGr.DrawLine(MyPen, Xxo, Yyo, Xxo - Xt, Yyo - Yt)


    End Sub

    ''' <summary>
    ''' Draws a point-load arrow with its tip at (xArrow, yArrow) and an optional value label beyond
    ''' its tail. The shape comes from AddFlecheGeneral: a shaft wArrow wide and a head 2·wArrow
    ''' wide and tall, turned by AlphaTxt. The label is placed hArrow from the tip, using the sine
    ''' for x and the cosine for y of AlphaTxt, so the label and the tail end up on the same side.
    ''' </summary>
    Public Sub AddConcentratedForce(ByRef MyGr As System.Drawing.Graphics _
        , ByVal MyBrush As System.Drawing.Brush _
        , ByVal MyParAff As struc_Affichage _
        , ByVal txt_Value As String _
        , ByVal xArrow As Double _
        , ByVal yArrow As Double _
        , ByVal wArrow As Double _
        , ByVal hArrow As Double _
        , ByVal Alpha As Double _
        , ByVal lFilling As Boolean _
        , ByVal lShowValue As Boolean _
        , ByVal lFirstPlan As Boolean)

        Dim AlphaTxt As Single = CSng(Alpha)
        ' A positive hArrow flips the arrow by π. Example: Alpha 0 and hArrow 3 give AlphaTxt π.
        ' The label goes to (xArrow, yArrow − 3), and AddFlecheGeneral turns the upward body to
        ' point down, so both sit below the tip.
        If hArrow > 0 Then
            AlphaTxt = Math.PI + Alpha
        End If

        ' Adding 2π once brings angles down to −2π into [0, 2π), which the quadrant tests below
        ' rely on.
        If AlphaTxt < 0 Then
            AlphaTxt = 2 * Math.PI + AlphaTxt
        End If

        ' The drawn length is the magnitude of hArrow but at least 2·wArrow, the head's own
        ' height, so the shaft length is never negative.
        hArrow = Math.Max(Math.Abs(hArrow), 2 * wArrow)
        ' The label's alignment follows the quadrant of AlphaTxt so the text extends away from the
        ' arrow. It goes right for angles below π and left from π on. It sits above the anchor in
        ' the first and last quadrants and below it in the two middle ones.
        If lShowValue Then
            If AlphaTxt < Math.PI Then
                If AlphaTxt <= Math.PI / 2 Then
                    AddTexte(MyGr, MyBrush, txt_Value, MyFontCotation, xArrow + hArrow * Math.Sin(AlphaTxt), yArrow + hArrow * Math.Cos(AlphaTxt), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
                Else
                    AddTexte(MyGr, MyBrush, txt_Value, MyFontCotation, xArrow + hArrow * Math.Sin(AlphaTxt), yArrow + hArrow * Math.Cos(AlphaTxt), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                End If
            Else
                If AlphaTxt >= 3 * Math.PI / 2 Then
                    AddTexte(MyGr, MyBrush, txt_Value, MyFontCotation, xArrow + hArrow * Math.Sin(AlphaTxt), yArrow + hArrow * Math.Cos(AlphaTxt), 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Bottom)
                Else
                    AddTexte(MyGr, MyBrush, txt_Value, MyFontCotation, xArrow + hArrow * Math.Sin(AlphaTxt), yArrow + hArrow * Math.Cos(AlphaTxt), 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)
                End If
            End If
        End If

        ' Filled arrows use the caller's brush. Otherwise the outline is drawn, and lFirstPlan
        ' decides whether the body is filled white, which hides whatever lies behind it.
        If lFilling Then
            AddFlecheGeneral(MyGr, MyBrush, xArrow, yArrow, hArrow, wArrow, 2 * wArrow, 2 * wArrow, AlphaTxt, MyParAff, True, True, False)
        Else
            AddFlecheGeneral(MyGr, Brushes.White, xArrow, yArrow, hArrow, wArrow, 2 * wArrow, 2 * wArrow, AlphaTxt, MyParAff, True, lFirstPlan, False)
        End If

    End Sub

    ''' <summary>
    ''' Draws a linearly varying distributed load between two points of a member: a line through the
    ''' arrow tails, intermediate plain arrows, and a labelled arrow at each end. The tail for
    ''' intensity q at (x, y) is at (x − q·sin Angle, y − q·cos Angle). For positive q of at least
    ''' 2·wArrow, that is also where AddConcentratedForce puts the label.
    ''' </summary>
    Public Sub AddDistributedLoad(ByVal MyGr As System.Drawing.Graphics _
   , ByVal MyBrush As System.Drawing.Brush _
   , ByVal MyPen As System.Drawing.Pen _
   , ByVal MyParAff As struc_Affichage _
    , ByVal wArrow As Single _
    , ByVal txt_q1 As String _
    , ByVal x1 As Single _
    , ByVal y1 As Single _
    , ByVal q1 As Single _
   , ByVal txt_q2 As String _
   , ByVal x2 As Single _
   , ByVal y2 As Single _
   , ByVal q2 As Single _
   , ByVal Angle As Single _
   , ByVal lLocal As Boolean _
   , ByVal BeamLength As Single _
   , ByVal lFilling As Boolean _
   , ByVal lShowValues As Boolean _
   , ByVal lFirstPlan As Boolean)
        ' utilisé pour définir la charge repartie


        AddLigne(MyGr, MyPen, x1 - q1 * Math.Sin(Angle), y1 - q1 * Math.Cos(Angle), _
                               x2 - q2 * Math.Sin(Angle), y2 - q2 * Math.Cos(Angle), _
                               MyParAff)
        'dessinons plusieurs fleches si la longueur du chargement est superieure à 1 m
        Dim distance As Single = Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
        ' Intermediate arrows appear only when the load is longer than one model unit.
        If distance > 1.0F Then

            Dim i As Integer
            ' CInt rounds to the nearest integer, sending halves to the even one. Example: a
            ' length of 3.4 gives three intermediate arrows, at a quarter, a half and three
            ' quarters of the way.
            Dim nb As Integer = Math.Max(CInt(distance / 1.0F), 1)
            Dim xq, yq, qi, xqe, yqe As Single
            For i = 1 To nb
                ' Dividing by nb + 1 keeps the intermediate arrows off both ends, where the
                ' labelled arrows are drawn.
                xq = x1 + i * (x2 - x1) / (nb + 1)
                yq = y1 + i * (y2 - y1) / (nb + 1)
                ' The intensity is interpolated linearly, so each intermediate arrow's tail lands
                ' on the line drawn through the end tails.
                qi = q1 + (q2 - q1) * i / (nb + 1)
                xqe = xq - qi * Math.Sin(Angle)
                yqe = yq - qi * Math.Cos(Angle)
                ' Only the origin head is drawn, and the origin is the point on the member, so the
                ' head sits on the member and points into it.
                AddFleche(MyGr, MyPen, xq, yq, xqe, yqe, MyParAff, True, False)
            Next
        End If

        ' The end arrows take the intensities as their lengths. For intensities of at least
        ' 2·wArrow, their tails therefore meet the line through the tails.
        AddConcentratedForce(MyGr, MyBrush, MyParAff, txt_q1, x1, y1, wArrow, q1, Angle, lFilling, lShowValues, lFirstPlan)
        AddConcentratedForce(MyGr, MyBrush, MyParAff, txt_q2, x2, y2, wArrow, q2, Angle, lFilling, lShowValues, lFirstPlan)

    End Sub

    ''' <summary>
    ''' Draws a moment as a curved arrow around (xMoment, yMoment), with mid radius rMoment and band
    ''' width wMoment, plus an optional label at the end angle. A positive moment sweeps from about
    ''' π + Angle down to Angle. A negative moment sweeps from about Angle up to π + Angle, so the
    ''' direction of the sweep shows the sign of the moment.
    ''' </summary>
    Public Sub AddMoment(ByVal MyGr As System.Drawing.Graphics,
                        ByVal MyBrush As System.Drawing.Brush, ByVal MyParAff As struc_Affichage,
                        ByVal xMoment As Double, ByVal yMoment As Double, ByVal Angle As Single,
                        ByVal txt_Moment As String,
                        ByVal lPositive As Boolean,
                        ByVal lFilling As Boolean, ByVal rMoment As Double, ByVal wMoment As Double,
                        ByVal lShowValue As Boolean, ByVal lFirstPlan As Boolean)

        Dim AlphaO, AlphaE As Double

        ' wMoment / rMoment is the angle that an arc of length wMoment subtends at radius rMoment,
        ' and it trims the start of the sweep. Example: wMoment 0.2 and rMoment 1 start a positive
        ' moment at π − 0.2 + Angle.
        AlphaO = Math.PI - (wMoment / rMoment) + Angle
        AlphaE = Angle
        If Not lPositive Then
            AlphaO = (wMoment / rMoment) + Angle
            AlphaE = Math.PI + Angle
        End If

        ' Negative angles get 2π added once, so the label quadrant tests work on values in [0,
        ' 2π).
        If AlphaO < 0 Then
            AlphaO += 2 * Math.PI
        End If
        If AlphaE < 0 Then
            AlphaE += 2 * Math.PI
        End If

        ' The inner radius is rMoment − wMoment/2, which centers the band on rMoment. The head is
        ' 2·wMoment wide and long, and the outline is always drawn.
        AddFlecheCourbe(MyGr, MyBrush, xMoment, yMoment, AlphaO, AlphaE, rMoment - wMoment / 2, wMoment, 2 * wMoment, 2 * wMoment, MyParAff, True, lFilling)

        ' Every branch anchors the label at radius rMoment on the end angle, with left/top
        ' alignment.
        If lShowValue Then
            If AlphaE < Math.PI Then
                If AlphaE <= Math.PI / 2 Then
                    AddTexte(MyGr, MyBrush, txt_Moment, MyFontCotation, xMoment + rMoment * Math.Cos(AlphaE), yMoment + rMoment * Math.Sin(AlphaE), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                Else
                    AddTexte(MyGr, MyBrush, txt_Moment, MyFontCotation, xMoment + rMoment * Math.Cos(AlphaE), yMoment + rMoment * Math.Sin(AlphaE), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                End If
            Else
                If AlphaE >= 3 * Math.PI / 2 Then
                    AddTexte(MyGr, MyBrush, txt_Moment, MyFontCotation, xMoment + rMoment * Math.Cos(AlphaE), yMoment + rMoment * Math.Sin(AlphaE), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                Else
                    AddTexte(MyGr, MyBrush, txt_Moment, MyFontCotation, xMoment + rMoment * Math.Cos(AlphaE), yMoment + rMoment * Math.Sin(AlphaE), 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds one polygon for a curved arrow. Ten points run along the inner arc of radius RayInt
    ''' from AlphaO to AlphaE, ten along the outer arc of radius RayInt + Epb back from AlphaE to
    ''' AlphaO, and three head points sit at the AlphaO end. Angles are in radians, measured
    ''' counterclockwise in model coordinates.
    ''' </summary>
    Public Sub AddFlecheCourbe(ByRef MyGr As System.Drawing.Graphics, ByVal MyBrush As System.Drawing.Brush, ByVal xP As Single, ByVal yP As Single _
                               , ByVal AlphaO As Single, ByVal AlphaE As Single _
                               , ByVal RayInt As Single _
                               , ByVal Epb As Single, ByVal HPointe As Single, ByVal EpPointe As Single, ByRef ParAff As struc_Affichage, ByVal lContour As Boolean, ByVal lRemplissage As Boolean)

        Dim i As Integer
        Dim DimBras As Single

        ' Nine equal steps give the ten points of each arc, i = 0 to 9.
        Dim DeltaAngle As Single = (AlphaE - AlphaO) / 9
        'dessine une flèche courbe autour du point (xP,yP) entre les angles AlphaO et AlphaE 
        'Epb represente l'epaisseur de la base commune de la fleche 
        'HPointe represente la hauteur de la pointe
        'EpPointe represente l'epaisseur de la pointe
        'RayInt represente le rayon de l'arc centré en xP, yP

        Dim nbPoints As Integer = 9
        Dim EpCorde As Single = RayInt + Epb
        ' Twenty arc points plus three head points need indices 0 to 22, hence the upper bound 9 +
        ' 9 + 2 + 2.
        Dim ListPoints(nbPoints + nbPoints + 2 + 2) As System.Drawing.Point
        For i = 0 To nbPoints
            ListPoints(i).X = xEcran(ParAff, xP + RayInt * Math.Cos(AlphaO + i * DeltaAngle))
            ListPoints(i).Y = yEcran(ParAff, yP + RayInt * Math.Sin(AlphaO + i * DeltaAngle))
            ' The outer arc is walked backward from AlphaE, so the outline runs out along the
            ' inner arc, back along the outer arc, then through the head, without crossing itself.
            ListPoints(i + nbPoints + 1).X = xEcran(ParAff, xP + EpCorde * Math.Cos(AlphaE - i * DeltaAngle))
            ListPoints(i + nbPoints + 1).Y = yEcran(ParAff, yP + EpCorde * Math.Sin(AlphaE - i * DeltaAngle))
        Next i

        'afficher la pointe (28/04/2010)
        DimBras = (EpPointe - Epb) / 2
        ' DimBras, computed just above, is how far the head overhangs the band on each side:
        ' (EpPointe − Epb)/2. Example: from AddMoment, Epb w and EpPointe 2w give w/2, so the head
        ' base spans from RayInt − w/2 to RayInt + 1.5·w.
        Dim xP0, xP02, yP0, yP02 As Single
        xP0 = xEcran(ParAff, xP + (EpCorde + DimBras) * Math.Cos(AlphaO))
        xP02 = xEcran(ParAff, xP + (RayInt - DimBras) * Math.Cos(AlphaO))
        yP0 = yEcran(ParAff, yP + (EpCorde + DimBras) * Math.Sin(AlphaO))
        yP02 = yEcran(ParAff, yP + (RayInt - DimBras) * Math.Sin(AlphaO))
        ' Index 20 is the outer corner of the head base and index 22 its inner corner. Index 21,
        ' the tip, sits between them in the polygon.
        ListPoints(nbPoints + nbPoints + 1 + 1).X = xP0
        ListPoints(nbPoints + nbPoints + 1 + 1).Y = yP0
        ListPoints(nbPoints + nbPoints + 1 + 3).X = xP02
        ListPoints(nbPoints + nbPoints + 1 + 3).Y = yP02

        ' xC, yC is the pixel vector across the head base, from the outer corner to the inner one.
        ' The tip is its midpoint plus a perpendicular of HPointe·CRed pixels, because the head is
        ' built in screen units.
        Dim xC, yC As Single
        xC = xP02 - xP0
        yC = yP02 - yP0
        Dim NB As Single = Math.Sqrt(xC ^ 2 + yC ^ 2)
        Dim VV As Single = 1
        ' VV picks the side of the perpendicular so the tip points back past AlphaO, away from the
        ' arc: +1 for a sweep with increasing angles, −1 for a decreasing one. Example: AlphaO 0
        ' with an increasing sweep puts the tip below the head base on screen, toward smaller
        ' angles.
        If AlphaE < AlphaO Then VV = -1

        ListPoints(nbPoints + nbPoints + 1 + 2).X = xP0 + xC / 2 + VV * yC / NB * HPointe * ParAff.CRed
        ListPoints(nbPoints + nbPoints + 1 + 2).Y = yP0 + yC / 2 - VV * xC / NB * HPointe * ParAff.CRed

        ' Without lRemplissage the arrow is still filled, in white, so it hides what lies behind
        ' it.
        If lRemplissage Then MyGr.FillPolygon(MyBrush, ListPoints) Else MyGr.FillPolygon(Brushes.White, ListPoints)
        If lContour Then MyGr.DrawPolygon(Pens.Black, ListPoints)

    End Sub

    ''' <summary>
    ''' Shorthand for AddTexte without a frame.
    ''' </summary>
    Public Sub AddTexte(ByRef MyGr As Graphics, ByVal MyPenBrush As Brush, _
                        ByVal Chaine As String, ByVal MyFont As Font, _
                        ByVal xo As Double, ByVal yo As Double, _
                        ByVal Angle As Double, ByVal ParAff As struc_Affichage, _
                        ByVal HAlign As HorizontalAlignment, _
                        ByVal VAlign As VerticalAlignement)

        AddTexte(MyGr, MyPenBrush, Chaine, MyFont, xo, yo, Angle, ParAff, HAlign, VAlign, False, Pens.Black)

    End Sub

    'fonction ajoutée a ameliorer pour traiter les cadres de position des cotations surtout eviter
    'l'effet collage de texte

    Public Sub AddTexte(ByRef MyGr As Graphics, ByVal MyPenBrush As Brush, _
                        ByVal Chaine As String, ByVal MyFont As Font, _
                        ByVal xo As Double, ByVal yo As Double, _
                        ByVal Angle As Double, ByVal ParAff As struc_Affichage, _
                        ByVal HAlign As HorizontalAlignment, _
                        ByVal VAlign As VerticalAlignement, _
                        ByVal lEntoure As Boolean, ByVal MyPen As System.Drawing.Pen)
        'Ajout du 25/05/2010 (ramener l'editeur de contenu en couleur rouge aux coordonnees choisies
        'en cliquant sur un noeud en statioanire

        Dim MeasuredSize As SizeF
        ' Draws text at an anchor given as a model point. HAlign and VAlign choose which point of
        ' the measured text box sits on the anchor, and the text is rotated by Angle degrees about
        ' that anchor. lEntoure adds a frame 2 px wider than the text on each side. VAlign Bottom
        ' puts the text's bottom edge on the anchor, so the text stands above it on screen.
        Dim AdjHor, AdjVert As Single
        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)

        MeasuredSize = MyGr.MeasureString(Chaine, MyFont)

        ' AdjHor and AdjVert move the text box back from the anchor so the chosen edge or center
        ' sits on it. Example: a 60 px wide string with Right alignment starts 60 px left of the
        ' anchor.
        Select Case HAlign
            Case HorizontalAlignment.Center
                AdjHor = MeasuredSize.Width / 2
            Case HorizontalAlignment.Left
                AdjHor = 0
            Case HorizontalAlignment.Right
                AdjHor = MeasuredSize.Width
        End Select

        Select Case VAlign
            Case VerticalAlignement.Bottom
                AdjVert = MeasuredSize.Height
            Case VerticalAlignement.Middle
                AdjVert = MeasuredSize.Height / 2
            Case VerticalAlignement.Top
                AdjVert = 0
        End Select

        ' The origin moves to the anchor before the rotation, so the text turns about its anchor
        ' rather than about the picture's corner. The frame and the string are then drawn at
        ' negative offsets in this local system.
        MyGr.TranslateTransform(Xxo, Yyo)
        If Not IsEqual(Angle, 0) Then
            MyGr.RotateTransform(CSng(Angle))
        End If
        If lEntoure Then
            MyGr.DrawRectangle(MyPen, -AdjHor - 2, -AdjVert, MeasuredSize.Width + 4, MeasuredSize.Height)
        End If
        MyGr.DrawString(Chaine, MyFont, MyPenBrush, -AdjHor, -AdjVert)
        ' The rotation is undone before the translation, the reverse of the order applied. This
        ' restores the Graphics transform for later drawing on the same surface.
        If Not IsEqual(Angle, 0) Then
            MyGr.RotateTransform(CSng(-Angle))
        End If
        MyGr.TranslateTransform(-Xxo, -Yyo)


    End Sub

    ''' <summary>
    ''' Draws unrotated text, with the same alignment rules as AddTexte, on a filled and outlined
    ''' box 2 px wider than the text on each side.
    ''' </summary>
    Public Sub AddTexteFond(ByRef MyGr As Graphics, ByVal MyPenBrush As Brush, _
   ByVal Chaine As String, ByVal MyFont As Font, _
   ByVal xo As Single, ByVal yo As Single, _
   ByVal ParAff As struc_Affichage, _
   ByVal HAlign As HorizontalAlignment, _
   ByVal VAlign As VerticalAlignement, _
   ByVal MyBrushFond As System.Drawing.Brush, ByVal MyPen As System.Drawing.Pen)


        Dim MeasuredSize As SizeF
        Dim AdjHor, AdjVert As Single
        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)

        MeasuredSize = MyGr.MeasureString(Chaine, MyFont)

        Select Case HAlign
            Case HorizontalAlignment.Center
                AdjHor = MeasuredSize.Width / 2
            Case HorizontalAlignment.Left
                AdjHor = 0
            Case HorizontalAlignment.Right
                AdjHor = MeasuredSize.Width
        End Select

        Select Case VAlign
            Case VerticalAlignement.Bottom
                AdjVert = MeasuredSize.Height
            Case VerticalAlignement.Middle
                AdjVert = MeasuredSize.Height / 2
            Case VerticalAlignement.Top
                AdjVert = 0
        End Select

        ' The background is filled first, then outlined, then the text is written, so the text
        ' stays on top.
        MyGr.FillRectangle(MyBrushFond, Xxo - AdjHor - 2, Yyo - AdjVert, MeasuredSize.Width + 4, MeasuredSize.Height)
        MyGr.DrawRectangle(MyPen, Xxo - AdjHor - 2, Yyo - AdjVert, MeasuredSize.Width + 4, MeasuredSize.Height)
        MyGr.DrawString(Chaine, MyFont, MyPenBrush, Xxo - AdjHor, Yyo - AdjVert)

    End Sub

    ''' <summary>
    ''' Draws text running vertically with StringFormatFlags.DirectionVertical. MeasureString is
    ''' called without that format, so Width is the text's run length and Height its line thickness.
    ''' In vertical layout the run goes down the screen, which is why the horizontal adjustment
    ''' applies to y and the vertical one to x.
    ''' </summary>
    Public Sub AddTexteVertical(ByRef MyGr As Graphics, ByVal MyPenBrush As Brush, _
                            ByVal Chaine As String, ByVal MyFont As Font, _
                            ByVal xo As Double, ByVal yo As Double, _
                            ByVal ParAff As struc_Affichage, _
                            ByVal HAlign As HorizontalAlignment, _
                            ByVal VAlign As VerticalAlignement)

        Dim MeasuredSize As SizeF
        Dim AdjHor, AdjVert As Single

        Dim Xxo As Single = xEcran(ParAff, xo)
        Dim Yyo As Single = yEcran(ParAff, yo)
        Dim strFormat As New StringFormat
        strFormat.FormatFlags = StringFormatFlags.DirectionVertical
        MeasuredSize = MyGr.MeasureString(Chaine, MyFont)

        Select Case HAlign
            Case HorizontalAlignment.Center
                AdjHor = MeasuredSize.Width / 2
            Case HorizontalAlignment.Left
                AdjHor = 0
            Case HorizontalAlignment.Right
                AdjHor = MeasuredSize.Width
        End Select

        ' The vertical adjustment is reversed compared with AddTexte: Bottom gives 0 and Top gives
        ' the full height.
        Select Case VAlign
            Case VerticalAlignement.Bottom
                AdjVert = 0
            Case VerticalAlignement.Middle
                AdjVert = MeasuredSize.Height / 2
            Case VerticalAlignement.Top
                AdjVert = MeasuredSize.Height
        End Select

        ' Example: Center alignment with a 60 px run starts the text 30 px above the anchor,
        ' centering it vertically on that point.
        MyGr.DrawString(Chaine, MyFont, MyPenBrush, Xxo - AdjVert, Yyo - AdjHor, strFormat)
        strFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the polygon made of the first nbPts entries of xPts and yPts, taken as paired model
    ''' coordinates, and outlines it in black when lContour is set. Both arrays need at least nbPts
    ''' entries.
    ''' </summary>
    Public Sub RemplirZone(ByVal MyGr As System.Drawing.Graphics, _
                      ByVal MyBrush As System.Drawing.Brush, ByVal xPts() As Single, _
                      ByVal yPts() As Single, ByVal nbPts As Integer, _
                      ByVal parAff As struc_Affichage, ByVal lContour As Boolean)
        ' CREER LE POLYGONE AVEC LES VALEUR D'ABSCISSES EN 1ER VECTEUR
        ' LES ORDINNES EN 2EME VECTEUR, LE NOMBRE DE POINTS, et l'objet parAff
        ' REMPLISSAGE DUN POLYGONE
        Dim i As Integer
        ' The PointF array keeps sub-pixel positions.
        Dim Ptsc(nbPts - 1) As PointF
        For i = 0 To nbPts - 1
            Ptsc(i).X = xEcran(parAff, xPts(i))
            Ptsc(i).Y = yEcran(parAff, yPts(i))
        Next i

        MyGr.FillPolygon(MyBrush, Ptsc)
        If lContour Then
            MyGr.DrawPolygon(Pens.Black, Ptsc)
        End If

    End Sub

    ' c'est la même chose du  dessus
    Public Sub TraiteZone(ByVal MyGr As System.Drawing.Graphics, _
                   ByVal MyBrush As System.Drawing.Brush, ByVal MyPen As System.Drawing.Pen, ByVal xPts As List(Of Single), _
                   ByVal yPts As List(Of Single), ByVal parAff As struc_Affichage, ByVal lContour As Boolean, ByVal lRemplissage As Boolean)

        ' List-based variant with separate fill and outline switches and the caller's pen. The
        ' point count comes from xPts, so yPts needs at least as many entries.
        Dim i As Integer
        Dim Ptsc(xPts.Count - 1) As PointF
        For i = 0 To xPts.Count - 1
            Ptsc(i).X = xEcran(parAff, xPts(i))
            Ptsc(i).Y = yEcran(parAff, yPts(i))
        Next i

        If lRemplissage Then
            MyGr.FillPolygon(MyBrush, Ptsc)
        End If
        If lContour Then
            MyGr.DrawPolygon(MyPen, Ptsc)
        End If

    End Sub

    'cette sub est similaire a la precedente
    Public Sub ContourZone(ByVal MyGr As System.Drawing.Graphics, _
                    ByVal MyPen As System.Drawing.Pen, ByVal xPts() As Single, _
                    ByVal yPts() As Single, ByVal nbPts As Integer, _
                   ByVal parAff As struc_Affichage)

        ' Outline-only variant of RemplirZone, using the caller's pen.
        Dim i As Integer
        Dim Ptsc(nbPts - 1) As PointF
        For i = 0 To nbPts - 1
            Ptsc(i).X = xEcran(parAff, xPts(i))
            Ptsc(i).Y = yEcran(parAff, yPts(i))
        Next i

        MyGr.DrawPolygon(MyPen, Ptsc)

    End Sub

    ''' <summary>
    ''' Fills an existing struc_Affichage in place, using the same framing as the first
    ''' GetParametresAffichage: one scale that fits xLarg by yHaut into sWI by sHI with the
    ''' RAPPORTCADRE margin, centered. yPtHaut is stored as YpMin, which yEcran maps to vOri, the
    ''' lower edge of the framed area; the area extends upward from there.
    ''' </summary>
    Public Sub ParametresAffichage(ByRef ParAff As struc_Affichage, ByVal xPtGauche As Double, ByVal yPtHaut As Double, _
         ByVal xLarg As Double, ByVal yHaut As Double, _
         ByVal sWI As Single, ByVal sHI As Single)
        ' Cette sub permet la détermination des paramètres de cadrage
        'xPtGauche, yPtHaut representent les coordonnees reelles du point a gauche en haut de la zone a cadrer 
        'xLarg, yHaut representnte les cotés equivalents à la zone a cadrer
        'sWI , sHI represente les largeur et la hauteur reelles de la picture box

        Dim rX As Double
        Dim rY As Double

        'REM Calcul du rapport d'affichage
        ParAff.XpMin = xPtGauche
        ParAff.YpMin = yPtHaut
        If xLarg = 0 Then
            rX = 1
        Else
            rX = sWI / xLarg
        End If
        If yHaut = 0 Then
            rY = 1
        Else
            rY = sHI / yHaut
        End If

        ' The smaller ratio is kept so the area fits in both directions. Example: sWI 500, sHI
        ' 400, xLarg 10 and yHaut 4 give CRed 45.
        If rX < rY Then ParAff.CRed = RAPPORTCADRE * rX Else ParAff.CRed = RAPPORTCADRE * rY

        ' Continuing the example: uOri 25 and vOri 290.
        ParAff.uOri = (sWI - ParAff.CRed * xLarg) / 2
        ParAff.vOri = (sHI + ParAff.CRed * yHaut) / 2

    End Sub

    ''' <summary>
    ''' Same framing inside a sub-rectangle of the control whose top-left pixel is (xLeft, yTop) and
    ''' whose size is sWI by sHI. The offsets are simply added to the centered origin.
    ''' </summary>
    Public Sub ParametresAffichage(ByRef ParAff As struc_Affichage, ByVal xPtGauche As Double, ByVal yPtHaut As Double, _
       ByVal xLarg As Double, ByVal yHaut As Double, _
       ByVal sWI As Single, ByVal sHI As Single, ByVal xLeft As Double, ByVal yTop As Double)
        ' Cette sub permet la détermination des paramètres de cadrage
        'xPtGauche, yPtHaut representent les coordonnees reelles du point a gauche en haut de la zone a cadrer 
        'xLarg, yHaut representnte les cotés equivalents à la zone a cadrer
        'sWI , sHI represente les largeur et la hauteur reelles de la picture box

        Dim rX As Double
        Dim rY As Double

        'REM Calcul du rapport d'affichage
        ParAff.XpMin = xPtGauche
        ParAff.YpMin = yPtHaut
        If xLarg = 0 Then
            rX = 1
        Else
            rX = sWI / xLarg
        End If
        If yHaut = 0 Then
            rY = 1
        Else
            rY = sHI / yHaut
        End If

        If rX < rY Then ParAff.CRed = RAPPORTCADRE * rX Else ParAff.CRed = RAPPORTCADRE * rY

        ' Example: xLeft 100 with the numbers of the overload above moves uOri from 25 to 125.
        ParAff.uOri = xLeft + (sWI - ParAff.CRed * xLarg) / 2
        ParAff.vOri = yTop + (sHI + ParAff.CRed * yHaut) / 2

    End Sub

    ' affichage du logo ou nom du logiciel 
    Public Sub DrawLogoLogiciel(ByVal MyGr As Graphics, ByVal lOmbre As Boolean, ByVal TailleT As Integer, ByVal TailleV As Integer,
                              ByVal xPos As Single, ByVal yPos As Single, ByVal HAlign As HorizontalAlignment, ByVal lWithSoftware As Boolean, ByVal TextSoftware As String)

        ' Draws a logo line: an optional gray prefix TextSoftware, the fixed name string with its
        ' first character in one color and the rest in another, and the GetVersion text in a
        ' smaller font after it. Positions come from measuring the same fonts. lOmbre adds a
        ' light-gray copy of each piece 1 px right and down, drawn first so the colored text
        ' covers it. Every brush and font created here is disposed at the end.
        Dim MyBrush, MyBrushA, Fonce As SolidBrush
        Dim chaine As String
        Dim Hauteur, HauteurVersion, Longueur As Single

        MyBrush = New SolidBrush(OrangeAM)
        MyBrushA = New SolidBrush(GrisFonceAM)
        Fonce = New SolidBrush(GrisFonceAM)
        chaine = "PORTAL+"
        ' pour l'affichage du logo  
        Dim MyLogicielBig = New Font("Arial", TailleT, FontStyle.Bold Or FontStyle.Italic)
        Dim MyVersion = New Font("Arial", TailleV, FontStyle.Bold Or FontStyle.Italic)

        ' Width of the first character, used to place the rest of the name right after it.
        Dim LargeurTire = MyGr.MeasureString(chaine.Substring(0, 1), MyLogicielBig).Width
        Hauteur = MyGr.MeasureString(chaine, MyLogicielBig).Height
        ' The rest of the name starts LargeurX pixels before the end of the first character's
        ' measured width. LargeurX is 45% of the width of an "x" and tightens the spacing between
        ' the two separately drawn parts, since MeasureString includes padding.
        Dim LargeurX As Single = MyGr.MeasureString("x", MyLogicielBig).Width * 0.45F
        HauteurVersion = MyGr.MeasureString("A", MyVersion).Height

        Dim Longueurnom As Single
        ' Longueur is the width of everything before the version, prefix included. Longueurnom is
        ' the prefix width; it stays 0 without a prefix, so the name then starts at xCurPos.
        If lWithSoftware Then
            Longueur = MyGr.MeasureString(TextSoftware & " " & chaine, MyLogicielBig).Width
            Longueurnom = MyGr.MeasureString(TextSoftware & " ", MyLogicielBig).Width
        Else
            Longueur = MyGr.MeasureString(chaine, MyLogicielBig).Width
        End If
        Dim xCurPos As Single
        ' Center alignment counts the version width too, so the whole line is centered. Right
        ' alignment counts only Longueur, so the name, not the version, ends at xPos.
        Select Case HAlign
            Case HorizontalAlignment.Center
                xCurPos = xPos - (Longueur + MyGr.MeasureString(GetVersion, MyVersion).Width) / 2
            Case HorizontalAlignment.Left
                xCurPos = xPos
            Case HorizontalAlignment.Right
                xCurPos = xPos - Longueur
        End Select

        If lOmbre Then
            If lWithSoftware Then
                MyGr.DrawString(TextSoftware & " ", MyLogicielBig, Brushes.LightGray, xCurPos + 1, yPos + 1)
            End If
            MyGr.DrawString(chaine.Substring(0, 1), MyLogicielBig, Brushes.LightGray, xCurPos + Longueurnom + 1, yPos + 1)
            MyGr.DrawString(chaine.Substring(1), MyLogicielBig, Brushes.LightGray, xCurPos + Longueurnom + LargeurTire - LargeurX + 1, yPos + 1)
            MyGr.DrawString(GetVersion, MyVersion, Brushes.LightGray, xCurPos + Longueur + 1, yPos + (Hauteur - HauteurVersion / 2) / 2 + 1)
        End If

        If lWithSoftware Then
            MyGr.DrawString(TextSoftware & " ", MyLogicielBig, Brushes.Gray, xCurPos, yPos)
        End If

        MyGr.DrawString(chaine.Substring(0, 1), MyLogicielBig, MyBrush, xCurPos + Longueurnom, yPos)
        MyGr.DrawString(chaine.Substring(1), MyLogicielBig, MyBrushA, xCurPos + Longueurnom + LargeurTire - LargeurX, yPos)

        ' The version is lowered from yPos by (Hauteur − HauteurVersion/2)/2. Example: Hauteur 40
        ' and HauteurVersion 20 give 15 px.
        MyGr.DrawString(GetVersion, MyVersion, Fonce, xCurPos + Longueur, yPos + (Hauteur - HauteurVersion / 2) / 2)

        'assurer la disposition de toute ressource-graphique allouée
        MyBrush.Dispose()
        MyBrushA.Dispose()
        Fonce.Dispose()
        MyLogicielBig.Dispose()
        MyVersion.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the line through two points as a·x + b·y + c = 0, with a = y2 − y1 and b = x1 − x2,
    ''' so (−b, a) is the direction from the first point to the second. Example: (0, 0) and (2, 1)
    ''' give a 1, b −2, c 0, the line x − 2y = 0. Two equal points give all coefficients 0, which
    ''' the functions dividing by √(a² + b²) cannot use.
    ''' </summary>
    Public Function LineCoeffients(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As struc_LineCoefficients

        ' Permet l'evaluation des coefficients d'une droite
        ' la fonction prend les coordonnees des points de la droite et retourne les coeffs

        Dim MyLine As struc_LineCoefficients
        MyLine.a = (y2 - y1)
        MyLine.b = (x1 - x2)
        MyLine.c = -(MyLine.a * x1 + MyLine.b * y1)
        Return MyLine

    End Function

    ''' <summary>
    ''' PointD overload of the same construction.
    ''' </summary>
    Public Function LineCoeffients(ByVal P1 As PointD, ByVal P2 As PointD) As struc_LineCoefficients

        ' Permet l'evaluation des coefficients d'une droite
        ' la fonction prend les coordonnees des points de la droite et retourne les coeffs

        Dim MyLine As struc_LineCoefficients
        MyLine.a = (P2.Y - P1.Y)
        MyLine.b = (P1.X - P2.X)
        MyLine.c = -(MyLine.a * P1.X + MyLine.b * P1.Y)
        Return MyLine

    End Function

    ''' <summary>
    ''' Returns the point at signed distance L from (x0, y0) along the line's direction (−b, a). The
    ''' point is not projected onto the line, so a point off the line moves parallel to it. Example:
    ''' the line from (0, 0) to (3, 4) has a 4 and b −3, and L 10 from the origin gives (6, 8),
    ''' toward the second point.
    ''' </summary>
    Public Function PointFromAnother(ByVal Line As struc_LineCoefficients, ByVal x0 As Double, ByVal y0 As Double, ByVal L As Double) As PointD

        ' Cette fct. a pour but d'evaluer  les coordonnees d'un point situe a une distance L d'un point X0,Y0 sur  une Droite
        ' la fonction prend les coefficients de la droite (a,b,c) comme elle prend les coordonnee du pt X0,Y0 et L la longueur 
        ' elle retourne un type point qui possede les coordonneees du pt
        Dim MyPoint As PointD

        MyPoint.X = x0 - (Line.b * L) / (Math.Sqrt((Line.a ^ 2) + (Line.b ^ 2)))
        MyPoint.Y = y0 + (Line.a * L) / (Math.Sqrt((Line.a ^ 2) + (Line.b ^ 2)))

        Return MyPoint

    End Function

    ''' <summary>
    ''' PointD overload of the same step.
    ''' </summary>
    Public Function PointFromAnother(ByVal Line As struc_LineCoefficients, ByVal P0 As PointD, ByVal L As Double) As PointD

        ' Cette fct. a pour but d'evaluer  les coordonnees d'un point situe a une distance L d'un point X0,Y0 sur  une Droite
        ' la fonction prend les coefficients de la droite (a,b,c) comme elle prend les coordonnee du pt X0,Y0 et L la longueur 
        ' elle retourne un type point qui possede les coordonneees du pt
        Dim MyPoint As PointD

        MyPoint.X = P0.X - (Line.b * L) / (Math.Sqrt((Line.a ^ 2) + (Line.b ^ 2)))
        MyPoint.Y = P0.Y + (Line.a * L) / (Math.Sqrt((Line.a ^ 2) + (Line.b ^ 2)))

        Return MyPoint

    End Function

    ''' <summary>
    ''' Builds the line through the two points and moves (x0, y0) by L in the direction from the
    ''' first point to the second.
    ''' </summary>
    Public Function PointFromAnother(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double _
      , ByVal x0 As Double, ByVal y0 As Double, ByVal L As Double) As PointD

        ' la fonction prend un point B et l'evalue a partie de  A,X0,Y0,L 
        ' la fonction prend les coordonnees de deux points X1,Y1,X2,Y2  de la droite
        ' comme elle prend les coordonnee du pt X0,Y0 et L la longueur 
        ' elle retourne un type point qui possede les coordonneees du pt

        Return PointFromAnother(LineCoeffients(x1, y1, x2, y2), x0, y0, L)

    End Function

    ''' <summary>
    ''' Line through (x0, y0) perpendicular to the segment: its normal (x1 − x2, y1 − y2) is
    ''' parallel to the segment. Its direction (−b, a) is the segment direction turned clockwise, so
    ''' PointFromLine with this overload moves to the right of the direction from the first point to
    ''' the second.
    ''' </summary>
    Public Function PerpendicularLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double _
      , ByVal x0 As Double, ByVal y0 As Double) As struc_LineCoefficients

        ' la fonction permet la detrmination des coeffs de la droite perpendiculaire  a la droite qui passe par 
        ' les points X1,Y1,X2,Y2 la droite passe par le point X0,Y0
        ' la fonction exige les coordonnees du pt par lequel passe la droite et retourne les coeffs


        Dim MyLine As struc_LineCoefficients
        MyLine.a = (x1 - x2)
        MyLine.b = (y1 - y2)
        MyLine.c = -(MyLine.a * x0 + MyLine.b * y0)
        Return MyLine

    End Function

    ''' <summary>
    ''' Perpendicular through (x0, y0), built by swapping the coefficients: the new normal (−b, a)
    ''' is perpendicular to the old one. The new line's direction is (−a, −b), opposite to the given
    ''' line's normal.
    ''' </summary>
    Public Function PerpendicularLine(ByVal Line As struc_LineCoefficients _
      , ByVal x0 As Double, ByVal y0 As Double) As struc_LineCoefficients

        ' la fonction permet la detrmination des coeffs de la droite perpendiculaire  a la droite donnée
        ' la droite passe par le point X0,Y0
        ' la fonction exige les coeefs de la droite et les coordonnees du pt par lequel passe la droite 
        ' retourne les coeffs


        Dim MyLine As struc_LineCoefficients
        ' Example: for y = 0 built from (0, 0) to (1, 0), with a 0 and b −1, the perpendicular
        ' through (0, 0) has a 1 and b 0. That is the line x = 0, with direction (0, 1).
        MyLine.a = -Line.b ' sera calculer le contraire de b a partir de la premiere
        MyLine.b = Line.a 'sera calculer le contraire de a a partir deb
        MyLine.c = -(MyLine.a * x0 + MyLine.b * y0)
        Return MyLine

    End Function

    ''' <summary>
    ''' PointD overload of the same construction.
    ''' </summary>
    Public Function PerpendicularLine(ByVal Line As struc_LineCoefficients _
  , ByVal P0 As PointD) As struc_LineCoefficients

        ' la fonction permet la detrmination des coeffs de la droite perpendiculaire  a la droite donnée
        ' la droite passe par le point P0
        ' la fonction exige les coeefs de la droite et les coordonnees du pt par lequel passe la droite 
        ' retourne les coeffs


        Dim MyLine As struc_LineCoefficients
        MyLine.a = -Line.b ' sera calculer le contraire de b a partir de la premiere
        MyLine.b = Line.a 'sera calculer le contraire de a a partir deb
        MyLine.c = -(MyLine.a * P0.X + MyLine.b * P0.Y)
        Return MyLine

    End Function

    ''' <summary>
    ''' Moves (x0, y0) a distance L perpendicular to the line through B1 and B2, to the right of the
    ''' direction from B1 to B2 for a positive L. Example: B1 (0, 0), B2 (1, 0), point (0, 0) and L
    ''' 1 give (0, −1).
    ''' </summary>
    Public Function PointFromLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double _
    , ByVal x0 As Double, ByVal y0 As Double, ByVal L As Double) As PointD
        ' cette fonction prend 2 point B1(x1,y1) et B2(x2,y2) definie la droite sur laquelle se trouve le point A0(x0,y0)
        ' retourne un point A' representant A0  qui se trouve origne de la droite B1B2 a la longueur L

        Return PointFromAnother(PerpendicularLine(x1, y1, x2, y2, x0, y0), x0, y0, L)

    End Function

    ''' <summary>
    ''' Moves (x0, y0) a distance L along −(a, b)/√(a² + b²), opposite to the line's normal, because
    ''' of the coefficient swap in PerpendicularLine. Example: y = 0 built from (0, 0) to (1, 0)
    ''' with L 1 moves (0, 0) to (0, 1), the opposite side from the point-based overload.
    ''' </summary>
    Public Function PointFromLine(ByVal Line As struc_LineCoefficients, ByVal x0 As Double, ByVal y0 As Double, ByVal L As Double) As PointD
        ' cette fonction prend la droite sur laquelle se trouve le point A0(x0,y0)
        ' retourne un point A' representant A0  qui se trouve a la distance L de la droite

        Return PointFromAnother(PerpendicularLine(Line, x0, y0), x0, y0, L)

    End Function

    ''' <summary>
    ''' PointD overload of the same step.
    ''' </summary>
    Public Function PointFromLine(ByVal Line As struc_LineCoefficients, ByVal P0 As PointD, ByVal L As Double) As PointD
        ' cette fonction prend la droite sur laquelle se trouve le point P0
        ' retourne un point A' representant P0  qui se trouve a la distance L de la droite

        Return PointFromAnother(PerpendicularLine(Line, P0), P0, L)

    End Function

    ''' <summary>
    ''' Line parallel to the segment at distance L, on the right of the direction from the first
    ''' point to the second. It moves both points and joins them. Example: (0, 0)–(1, 0) with L 1
    ''' gives y = −1 (a 0, b −1, c −1).
    ''' </summary>
    Public Function ParallelLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double _
                             , ByVal L As Double) As struc_LineCoefficients
        'la fonction retourne la droite parallele a une distance L


        Dim P1, P2 As PointD
        P1 = PointFromLine(x1, y1, x2, y2, x1, y1, L)
        P2 = PointFromLine(x1, y1, x2, y2, x2, y2, L)
        Return LineCoeffients(P1, P2)

    End Function


    ''' <summary>
    ''' Parallel line at distance L, moved against the normal (a, b), using two points picked on the
    ''' given line. Example: y = 0 with a 0 and b −1 gives y = L.
    ''' </summary>
    Public Function ParallelLine(ByVal Line As struc_LineCoefficients _
                             , ByVal L As Double) As struc_LineCoefficients
        'la fonction retourne la droite parallele a une distance L

        Dim P1, P2 As PointD
        ' For a vertical line (b = 0), the points are picked at y 0 and 1 on x = −c/a, so a must
        ' then be non-zero. Otherwise they are picked at x 0 and 1.
        If Line.b = 0 Then
            P1 = PointFromLine(Line, -Line.c / Line.a, 0, L)
            P2 = PointFromLine(Line, -Line.c / Line.a, 1, L)
        Else
            P1 = PointFromLine(Line, 0, -Line.c / Line.b, L)
            P2 = PointFromLine(Line, 1, -(Line.c + Line.a) / Line.b, L)
        End If
        Return LineCoeffients(P1, P2)

    End Function

    ''' <summary>
    ''' Keeps a and b of the line through the two points and recomputes c so the line passes through
    ''' (x0, y0). The direction and orientation stay those of the first line.
    ''' </summary>
    Public Function ParallelLineP(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double _
                                 , ByVal x0 As Double, ByVal y0 As Double) As struc_LineCoefficients
        'cette fonction prend deux points par lesquels passe la droite et le point  ou doit passer la
        ' droite parallele  a la precedente 
        Dim MyLine As struc_LineCoefficients = LineCoeffients(x1, y1, x2, y2)
        MyLine.c = -(MyLine.a * x0 + MyLine.b * y0)
        Return MyLine

    End Function
    ''' <summary>
    ''' Same recomputation of c, applied to a copy of the given line.
    ''' </summary>
    Public Function ParallelLineP(ByVal Line As struc_LineCoefficients _
                                , ByVal x0 As Double, ByVal y0 As Double) As struc_LineCoefficients
        'cette fonction prend la droite et le point  ou doit passer la
        ' droite parallele  a la precedente 
        Dim MyLine As struc_LineCoefficients = Line
        MyLine.c = -(MyLine.a * x0 + MyLine.b * y0)
        Return MyLine
    End Function
    ''' <summary>
    ''' PointD overload of the same recomputation.
    ''' </summary>
    Public Function ParallelLineP(ByVal Line As struc_LineCoefficients _
                                 , ByVal P0 As PointD) As struc_LineCoefficients
        'cette fonction prend la droite et le point  ou doit passer la
        ' droite parallele  a la precedente 
        Dim MyLine As struc_LineCoefficients = Line
        MyLine.c = -(MyLine.a * P0.X + MyLine.b * P0.Y)
        Return MyLine
    End Function

    ''' <summary>
    ''' Intersection of the line through the first two points with the line through the last two.
    ''' </summary>
    Public Function Intersection2lines(ByVal x11 As Double _
                        , ByVal y11 As Double, ByVal x12 As Double, ByVal y12 As Double, ByVal x21 As Double _
                        , ByVal y21 As Double, ByVal x22 As Double, ByVal y22 As Double) As PointD

        Return Intersection2lines(LineCoeffients(x11, y11, x12, y12), LineCoeffients(x21, y21, x22, y22))

    End Function

    ''' <summary>
    ''' Solves the two line equations by Cramer's rule. Parallel or identical lines (a2·b1 = a1·b2)
    ''' show an information message box and return MyPoint as reset by Nothing, with no computed
    ''' coordinates. Example: x − y = 0 and x + y − 2 = 0 give a denominator of −2 and the point (1,
    ''' 1).
    ''' </summary>
    Public Function Intersection2lines(ByVal L1 As struc_LineCoefficients, ByVal L2 As struc_LineCoefficients) As PointD

        Dim MyPoint As New PointD
        MyPoint = Nothing
        If (L2.a * L1.b = L1.a * L2.b) Then
            'message d'erreur semble le plus convenable 
            MsgBox("Deux lignes parallèles", MsgBoxStyle.Information)
        Else
            MyPoint.Y = (-(L2.a * L1.c - L1.a * L2.c)) / (L2.a * L1.b - L1.a * L2.b)
            MyPoint.X = (-(L2.c * L1.b - L1.c * L2.b)) / (L2.a * L1.b - L1.a * L2.b)
        End If
        Return MyPoint
    End Function

    ''' <summary>
    ''' Euclidean distance. Example: (0, 0) and (3, 4) give 5.
    ''' </summary>
    Public Function Distance2points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double

        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    Public Function Distance2points(ByVal P1 As PointD, ByVal P2 As PointD) As Double

        Return Math.Sqrt((P2.X - P1.X) ^ 2 + (P2.Y - P1.Y) ^ 2)

    End Function
    ''' <summary>
    ''' Distance from (x0, y0) to the line: it finds the foot of the perpendicular through the
    ''' point, then the distance to that foot. Example: y = 0 (a 0, b −1) and (2, 3) give the foot
    ''' (2, 0) and a distance of 3. A line with a and b both zero goes through the parallel branch
    ''' of Intersection2lines.
    ''' </summary>
    Public Function DistancePointToLine(ByVal Line As struc_LineCoefficients _
        , ByVal x0 As Double, ByVal y0 As Double) As Double


        Dim P0, Pp As PointD
        P0.X = x0
        P0.Y = y0

        Pp = Intersection2lines(Line, PerpendicularLine(Line, P0))

        Return Distance2points(P0, Pp)

    End Function

#Region "fonctions ajoutées eventuellement a revoir"

    ''' <summary>
    ''' Splits the range ValMin to ValMax into as many equal intervals as TabColorDiag has colors,
    ''' and stores the NbTranches + 1 bounds in BornesColor, with the unit factor and label in
    ''' module fields. It has to run before AddBarreColor, which reads these bounds. Example: 4
    ''' colors over 0 to 100 give the bounds 0, 25, 50, 75, 100.
    ''' </summary>
    Public Sub PrepareBornesColor(ByVal ValMin As Double, ByVal ValMax As Double, ByVal kUnit As Double, ByVal sUnit As String)
        'cette fonction doit etre appelée dans le module qui trace la poutre
        ' pour initialiser les variables a tracer 
        Dim i As Integer
        Dim NbTranches As Integer = TabColorDiag.GetUpperBound(0) + 1
        Dim dbl_avals As Double
        Dim dbl_Pas As Double
        dbl_avals = ValMax - ValMin
        dbl_Pas = dbl_avals / NbTranches
        ' ReDim without Preserve replaces the previous bounds.
        ReDim BornesColor(NbTranches)
        For i = 0 To NbTranches
            BornesColor(i) = ValMin + i * dbl_Pas
        Next i

        kUnitColor = kUnit
        strUnitColor = sUnit

    End Sub

    ''' <summary>
    ''' Draws a bar from (x1, y1) to (x2, y2) whose value varies from Val1 to Val2, split into
    ''' segments iEp pixels wide and colored by the BornesColor interval each falls in. It finds the
    ''' interval of each end, places a split point wherever the value crosses a bound, and draws one
    ''' colored segment per piece. Example: bounds 0, 25, 50, 75, 100 with Val1 30 and Val2 80 give
    ''' intervals 1 and 3, split points at the values 50 and 75, and three segments in colors 1, 2
    ''' and 3.
    ''' </summary>
    Public Sub AddBarreColor(ByVal MyGr As System.Drawing.Graphics, ByVal MyParAff As struc_Affichage, ByVal iEp As Integer _
                          , ByVal x1 As Double, ByVal y1 As Double, ByVal Val1 As Double _
                          , ByVal x2 As Double, ByVal y2 As Double, ByVal Val2 As Double)

        ' cette fonction doit etre appelée pour chaque barre avec ces valeurs de departs 
        ' pour etablir la barre colorisée 
        ' la version precedente n'etait pas adaptée  au quadrillage adopté dans FTAnalysePoutre2D 
        ' le bug venait du quadrillage , c'est dans le sub précédent qu'on doit interpoler par rapprt a 'bornes colors'

        ' BLOC D'INTERPOLATION
        'evaluation du couple (i,j) qui delimitent l'intervale ou se trouve Val1 

        Dim LimitesIntervales(1) As Integer
        LimitesIntervales(0) = GetIntervalleColor(Val1)
        LimitesIntervales(1) = GetIntervalleColor(Val2)

        ' Two end points plus one point per bound crossed. Example: intervals 1 and 3 give 4
        ' points and 3 segments; equal intervals give a single segment.
        Dim nbp As Integer = Math.Abs(LimitesIntervales(1) - LimitesIntervales(0)) + 2

        Dim TabColorsPen(nbp - 2) As System.Drawing.Pen
        Dim x(nbp - 1) As Double
        Dim y(nbp - 1) As Double
        Dim iD As Integer

        ' iD is the step through the intervals: −1 when the value falls along the bar, +1
        ' otherwise.
        If LimitesIntervales(1) < LimitesIntervales(0) Then
            iD = -1
        Else
            iD = 1
        End If

        x(0) = x1
        y(0) = y1
        x(nbp - 1) = x2
        y(nbp - 1) = y2

        Dim i As Integer
        For i = 1 To nbp - 2
            ' A rising bar (iD 1) uses bound index start + i, the upper bounds of successive
            ' intervals. A falling bar (iD −1) uses start + 1 − i, their lower bounds. Example:
            ' falling from interval 3 gives bounds 3 then 2, the values 75 then 50. Each position
            ' comes from InterpoleLineaire, given both ends, both values and that bound value.
            x(i) = InterpoleLineaire(x1, x2, Val1, Val2, BornesColor(LimitesIntervales(0) + (1 - iD) / 2 + iD * i))
            y(i) = InterpoleLineaire(y1, y2, Val1, Val2, BornesColor(LimitesIntervales(0) + (1 - iD) / 2 + iD * i))
        Next i

        For i = 0 To nbp - 2
            ' Segment i takes the color of the interval it lies in, stepping from the start
            ' interval by iD.
            TabColorsPen(i) = New Pen(TabColorDiag(LimitesIntervales(0) + i * iD), iEp)
        Next i

        For i = 0 To nbp - 2
            AddLigne(MyGr, TabColorsPen(i), x(i), y(i), x(i + 1), y(i + 1), MyParAff)
        Next i

        ' desalouer les ressources graphiques
        For i = 0 To nbp - 2
            ' Each pen created above is disposed once all segments are drawn.
            TabColorsPen(i).Dispose()
        Next i

    End Sub

    ''' <summary>
    ''' Returns the index of the BornesColor interval that holds Value, by a linear scan in which k
    ''' moves up while Value is above the upper bound of interval k. Values below the first bound
    ''' give 0, values above the last give the last interval, and a value equal to a bound belongs
    ''' to the lower interval. Example: bounds 0, 25, 50, 75, 100 give 2 for 60 and 1 for 50.
    ''' </summary>
    Private Function GetIntervalleColor(ByVal Value) As Integer
        'evalue l'intervale correspondant a une valeur Val dans un tableau qui respecte un pas constant depuis BornesColor(0)

        Dim k As Integer
        Dim TotIntervals As Integer

        TotIntervals = TabColorDiag.GetUpperBound(0) + 1

        k = 0
        ' The k < TotIntervals − 1 test stops the scan at the last interval, so k + 1 stays within
        ' the TotIntervals + 1 bounds that PrepareBornesColor creates.
        Do While (Value > BornesColor(k + 1) AndAlso k < TotIntervals - 1)
            k += 1
        Loop

        Return k

    End Function
#End Region

    ''' <summary>
    ''' Draws a cross-section in a sub-rectangle of the picture, framed with room for dimension
    ''' text: three text heights on each side horizontally, one below and three above, with the
    ''' section centered on the model origin. The margin is measured in model units, which depend on
    ''' the scale, which depends on the margin, so the framing is repeated until the scale settles.
    ''' The section object's own DrawSection then does the drawing with these parameters.
    ''' </summary>
    Public Sub DrawSection(ByVal MyProfile As cls_Section, ByVal MyGr As System.Drawing.Graphics _
        , ByVal XLeft As Single, ByVal YTop As Single, ByVal sWI As Single, ByVal sHI As Single)

        Dim ParAff As struc_Affichage
        Dim FacteurEchelle As Double
        Dim DimText As Single
        ' A first framing of the bare section gives a scale to measure the text height with; its
        ' origin is replaced on the next pass.
        ParAff = GetParametresAffichage(0, 0, MyProfile.Bf, MyProfile.H, sWI, sHI)
        Dim i As Integer
        'definir le facteur d'echelle adequat pour l'affichage
        For i = 0 To 10
            FacteurEchelle = ParAff.CRed
            ' Height of a letter in the dimension font, converted to model units at the current
            ' scale.
            DimText = MyGr.MeasureString("A", MyFontCotation).Height / ParAff.CRed

            ParAff = _
            GetParametresAffichage(-MyProfile.Bf / 2 - 3 * DimText, -MyProfile.H / 2 - DimText _
                                    , MyProfile.Bf + 6 * DimText, MyProfile.H + 4 * DimText, sWI, sHI)
            ' Stops once the scale changes by less than one pixel per model unit, or after 11
            ' passes.
            If Math.Abs(ParAff.CRed - FacteurEchelle) < 1 Then Exit For
        Next i

        ' lancer l'affichage adéquat de la section
        ParAff.uOri = ParAff.uOri + XLeft
        ParAff.vOri = ParAff.vOri + YTop

        MyProfile.DrawSection(MyGr, sHI, sWI, ParAff)

    End Sub

End Module
