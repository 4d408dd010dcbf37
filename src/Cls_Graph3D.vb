' Builds a 3D wireframe scene from polylines and text labels grouped into blocks, projects it to
' 2D with two view angles, fits it into a drawing area and lets the mouse rotate, pan and zoom it.
' InitialisePolyLigne starts a polyline and AddTraitPoly extends it, keeping three parallel lists
' per block in step. Dessine reprojects when lProjection is set, recomputes bounds, derives the
' scale and origin read by xEcran/yEcran, then draws. Mouse handlers change only angles, offsets
' or zoom and invalidate the PictureBox so Dessine runs again. Block 0 is never drawn, bounded or
' shifted.
Imports System.Math
Public Class Cls_Graph3D
    'toutes les coordonnées définissant un élément graphique sont en mètres dans les coordonnées géométriques
    Const RapportCadre As Double = 0.9
    ''' <summary>
    ''' Index 0 is the reserved block made by InitialiseObjet3D; every overload without a block
    ''' index writes into the last block.
    ''' </summary>
    Public Blocs As New List(Of cls_Bloc)
    ''' <summary>
    ''' When False, a right-button press never starts a rotation, so the view angles stay fixed.
    ''' </summary>
    Public lRotationPossible As Boolean = True
    ''' <summary>
    ''' When True, scale and origin are refitted on every paint even during a rotation drag;
    ''' otherwise they stay frozen during the drag so the figure keeps its size.
    ''' </summary>
    Public lRedimensionneEnRotation As Boolean = False

    ''' <summary>
    ''' Starts with no blocks, so InitialiseObjet3D or AddBloc must run before any polyline or text
    ''' is added; the 45°/30° view is also saved as the angles a double-click restores until a
    ''' right-button press replaces them.
    ''' </summary>
    Public Sub New()
        Blocs.Clear()
        Alpha = 45.0
        Beta = 30.0
        uDecal = 0.0#
        vDecal = 0.0#
        AlphaIni = Alpha
        BetaIni = Beta
    End Sub

    ''' <summary>
    ''' Forces the next Dessine to reproject every point and refit scale and origin, for example
    ''' after geometry was changed in place.
    ''' </summary>
    Public Sub SlashZero()
        lAffichage = True
        lProjection = True
    End Sub

    Public Class Point3D
        Friend X As Double
        Friend Y As Double
        Friend Z As Double
        Public Sub New()

        End Sub
    End Class
    Public Class Point2D
        Friend X As Double
        Friend Y As Double
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' iEp is used directly as the pen width in pixels when the segment is drawn.
    ''' </summary>
    Public Class strTrait
        Friend iEp As Integer 'numéro de trait (<0 -> pas de trait Image)
        Friend Couleur As Color
        Friend IndPoly As Integer
        Friend IndPt As Integer
        Public Sub New()
        End Sub
    End Class
    Public Class strPoly3D
        Friend StartPt As New Point3D
        Friend Points As New List(Of Point3D)
    End Class
    Public Class strPoly2D
        Friend StartPt As New Point2D
        Friend Points As New List(Of Point2D)
    End Class
    ''' <summary>
    ''' Segments(i) styles the segment that ends at Points(i) of the polyline with the same index in
    ''' Poly3D and Poly2D.
    ''' </summary>
    Public Class strLigneD
        Friend Segments As List(Of strTrait)
    End Class
    ''' <summary>
    ''' RefPt2D is filled by the projection; the label is drawn with its left edge at that point and
    ''' centred vertically on it.
    ''' </summary>
    Public Class strTexte3D
        Friend Chaine As String
        Friend RefPt3D As New Point3D
        Friend RefPt2D As New Point2D
        Friend Couleur As Color
        Public Sub New(xPt As Double, yPt As Double, zPt As Double, Chaine As String, Couleur As Color)

            RefPt3D.X = xPt
            RefPt3D.Y = yPt
            RefPt3D.Z = zPt
            Me.Chaine = Chaine
            Me.Couleur = Couleur
        End Sub
    End Class

    ''' <summary>
    ''' Lignes, Poly3D and Poly2D are parallel lists: index i of each describes the same polyline,
    ''' and InitialisePolyLigne and AddTraitPoly grow all three together.
    ''' </summary>
    Public Class cls_Bloc
        Friend Lignes As New List(Of strLigneD) 'tableau de LigneD
        Friend Poly3D As New List(Of strPoly3D) 'tableau de strPoly3D
        Friend Poly2D As New List(Of strPoly2D) 'tableau de strPoly2D
        Friend Texte As New List(Of strTexte3D)
        Friend Titre As String
        Friend Visible As Boolean
        Friend Sub New(MyTitre As String)
            Titre = MyTitre
            Visible = True
        End Sub
        ''' <summary>
        ''' Overwrites the four ByRef bounds with this block's 2D extent from polyline starts,
        ''' vertices and text reference points; text width is not included. Example: polylines
        ''' (0,0)→(2,1) and (-1,3)→(0,0) give xMin=-1, yMin=0, xMax=2, yMax=3. With no polylines the
        ''' arguments are left unchanged and the texts are ignored.
        ''' </summary>
        Friend Sub Extrema2D(ByRef xMin As Double, ByRef yMin As Double, ByRef xMax As Double, ByRef yMax As Double)

            If Lignes.Count > 0 Then
                xMin = Poly2D(0).StartPt.X
                xMax = xMin
                yMin = Poly2D(0).StartPt.Y
                yMax = yMin
                For j As Integer = 0 To Poly2D(0).Points.Count - 1
                    xMin = Min(xMin, Poly2D(0).Points(j).X)
                    xMax = Max(xMax, Poly2D(0).Points(j).X)
                    yMin = Min(yMin, Poly2D(0).Points(j).Y)
                    yMax = Max(yMax, Poly2D(0).Points(j).Y)
                Next j
                ' Loops on Lignes.Count but reads Poly2D(i), relying on both lists having the same
                ' length.
                For i As Integer = 1 To Lignes.Count - 1
                    xMin = Min(xMin, Poly2D(i).StartPt.X)
                    xMax = Max(xMax, Poly2D(i).StartPt.X)
                    yMin = Min(yMin, Poly2D(i).StartPt.Y)
                    yMax = Max(yMax, Poly2D(i).StartPt.Y)
                    For j As Integer = 0 To Poly2D(i).Points.Count - 1
                        xMin = Min(xMin, Poly2D(i).Points(j).X)
                        xMax = Max(xMax, Poly2D(i).Points(j).X)
                        yMin = Min(yMin, Poly2D(i).Points(j).Y)
                        yMax = Max(yMax, Poly2D(i).Points(j).Y)
                    Next j
                Next i
                For ii As Integer = 0 To Texte.Count - 1
                    xMin = Min(xMin, Texte(ii).RefPt2D.X)
                    xMax = Max(xMax, Texte(ii).RefPt2D.X)
                    yMin = Min(yMin, Texte(ii).RefPt2D.Y)
                    yMax = Max(yMax, Texte(ii).RefPt2D.Y)
                Next ii
            End If
        End Sub
    End Class
    '##################################################################################################################################
    ' Démarrage du Polyline 3D
    '##################################################################################################################################

    Public Sub InitialiseObjet3D()
        ' Clearing drops every previous block; the new block 0 becomes the reserved one that
        ' drawing skips.
        Blocs.Clear()
        Blocs.Add(New cls_Bloc("Bloc Zero"))

    End Sub
    Public Sub AddBloc(Titre As String)
        Blocs.Add(New cls_Bloc(Titre))

    End Sub

    ''' <summary>
    ''' Targets the last block, i.e. whichever block was added most recently.
    ''' </summary>
    Public Sub InitialisePolyLigne(XStart As Double, YStart As Double, ZStart As Double)
        InitialisePolyLigne(Blocs.Count - 1, XStart, YStart, ZStart)
    End Sub

    ''' <summary>
    ''' Starts a new empty polyline at the given 3D start point by appending to all three lists; its
    ''' 2D start stays zero until the next projection. Later AddTraitPoly calls on this block extend
    ''' it until another polyline is started.
    ''' </summary>
    Public Sub InitialisePolyLigne(iBloc As Integer, XStart As Double, YStart As Double, ZStart As Double)
        'Création d'une ligne (un strLigneD dans le tableau des lignes, un strPoly3D dans le tableau des Poly3D strPoly2D dans le tableau des Poly2D
        Dim MyLigneD As New strLigneD
        Dim MySegments As New List(Of strTrait)
        MyLigneD.Segments = MySegments
        Blocs(iBloc).Lignes.Add(MyLigneD)
        '
        Dim MyPoints3D As New List(Of Point3D)
        Dim MyPoly3D As New strPoly3D
        MyPoly3D.StartPt.X = XStart
        MyPoly3D.StartPt.Y = YStart
        MyPoly3D.StartPt.Z = ZStart
        MyPoly3D.Points = MyPoints3D
        Blocs(iBloc).Poly3D.Add(MyPoly3D)
        '
        Dim MyPoints2D As New List(Of Point2D)
        Dim MyPoly2D As New strPoly2D
        MyPoly2D.Points = MyPoints2D
        Blocs(iBloc).Poly2D.Add(MyPoly2D)

    End Sub
    Public Sub AddTraitPoly(XEnd As Double, YEnd As Double, ZEnd As Double, iEp As Integer, Couleur As Color)
        AddTraitPoly(Blocs.Count - 1, XEnd, YEnd, ZEnd, iEp, Couleur)
    End Sub
    ''' <summary>
    ''' Adds one vertex to the block's most recent polyline; the block must already hold a polyline,
    ''' otherwise Indice is -1 and the list access fails. The 2D point is a zero placeholder that
    ''' Projection3DObjet overwrites, so it is only right after lProjection triggers a reprojection.
    ''' </summary>
    Public Sub AddTraitPoly(iBloc As Integer, XEnd As Double, YEnd As Double, ZEnd As Double, iEp As Integer, Couleur As Color)
        'Le point Final Rejoint le Precedent par un trait 3D inscrit à l'indice Indice
        Dim Indice As Integer = Blocs(iBloc).Lignes.Count - 1
        Dim MyTrait As New strTrait
        Dim MyPt3D As New Point3D
        Dim MyPt2D As New Point2D
        MyTrait.Couleur = Couleur
        MyTrait.iEp = iEp
        MyPt3D.X = XEnd
        MyPt3D.Y = YEnd
        MyPt3D.Z = ZEnd
        Blocs(iBloc).Lignes(Indice).Segments.Add(MyTrait)
        Blocs(iBloc).Poly3D(Indice).Points.Add(MyPt3D)
        Blocs(iBloc).Poly2D(Indice).Points.Add(MyPt2D)
    End Sub
    'Ajout simplifié d'un trait à partir de ses extrémités
    Public Sub AddTraitSimple(xStart As Double, yStart As Double, zStart As Double, xEnd As Double, yEnd As Double, zEnd As Double, iEp As Integer, couleur As Color)
        ' Each call creates a separate one-segment polyline in the last block, not joined to any
        ' other line.
        InitialisePolyLigne(xStart, yStart, zStart)
        AddTraitPoly(xEnd, yEnd, zEnd, iEp, couleur)
    End Sub

    Public Sub AddFleche()

    End Sub


    Public Sub AddTexte(Chaine As String, xText As Double, yText As Double, zText As Double, Couleur As Color)
        AddTexte(Blocs.Count - 1, Chaine, xText, yText, zText, Couleur)
    End Sub
    Public Sub AddTexte(indBloc As Integer, Chaine As String, xText As Double, yText As Double, zText As Double, Couleur As Color)
        Blocs(indBloc).Texte.Add(New strTexte3D(xText, yText, zText, Chaine, Couleur))
    End Sub

    ''' <summary>
    ''' Three one-segment polylines of length dCarac from the centre along +X (red), +Y (blue) and
    ''' +Z (green), each 2 px wide; MyColor is not used.
    ''' </summary>
    Public Sub AddRepere(dCarac As Double, xCentre As Double, yCentre As Double, zCentre As Double, MyColor As Color)
        AddTraitSimple(xCentre, yCentre, zCentre, xCentre + dCarac, yCentre, zCentre, 2, Color.Red) 'X
        AddTraitSimple(xCentre, yCentre, zCentre, xCentre, yCentre + dCarac, zCentre, 2, Color.Blue) 'Y
        AddTraitSimple(xCentre, yCentre, zCentre, xCentre, yCentre, zCentre + dCarac, 2, Color.Green) 'Z
    End Sub

    ''' <summary>
    ''' Copies the last polyline of the last block, shifted by the given steps.
    ''' </summary>
    Public Sub DuppliqueLastPoly(xPas As Double, yPas As Double, zPas As Double)
        '
        DuppliquePoly(Blocs.Count - 1, Blocs(Blocs.Count - 1).Poly3D.Count - 1, xPas, yPas, zPas)
    End Sub
    '
    Public Sub DuppliquePoly(iBloc As Integer, Indice As Integer, xPas As Double, yPas As Double, zPas As Double)
        '
        InitialisePolyLigne(Blocs(iBloc).Poly3D(Indice).StartPt.X + xPas, Blocs(iBloc).Poly3D(Indice).StartPt.Y + yPas, Blocs(iBloc).Poly3D(Indice).StartPt.Z + zPas)
        ' Each vertex is shifted by the same steps and keeps the source segment's width and
        ' colour; the copy always goes to the last block through the overloads without an index,
        ' whatever iBloc is. The source stays at Indice while the copy is appended, so it is not
        ' altered during the loop.
        For i As Integer = 0 To Blocs(iBloc).Poly3D(Indice).Points.Count - 1
            AddTraitPoly(Blocs(iBloc).Poly3D(Indice).Points(i).X + xPas, Blocs(iBloc).Poly3D(Indice).Points(i).Y + yPas, Blocs(iBloc).Poly3D(Indice).Points(i).Z + zPas, Blocs(iBloc).Lignes(Indice).Segments(i).iEp, Blocs(iBloc).Lignes(Indice).Segments(i).Couleur)
        Next
    End Sub

    '##################################################################################################################################
    ' calculs de Projection 3D
    '##################################################################################################################################
    Dim CosAlpha As Double, SinAlpha As Double, CosBeta As Double, SinBeta As Double

    ''' <summary>
    ''' Vertical plane coordinate, up positive: Z times cos Beta minus the horizontal depth term
    ''' times sin Beta. The cached trig values are set only by Projection3DObjet, so before the
    ''' first projection they are zero and this returns 0. Example with Alpha=45, Beta=30: (1,0,0)
    ''' gives -0.707×0.5 = -0.354 and (0,0,1) gives 0.866.
    ''' </summary>
    Public Function YProj3D(X As Double, Y As Double, Z As Double) As Double
        YProj3D = Z * CosBeta - (X * CosAlpha + Y * SinAlpha) * SinBeta
    End Function
    ''' <summary>
    ''' Horizontal plane coordinate, a rotation by Alpha about Z; with Alpha=45, (1,0,0) gives
    ''' -0.707 and (0,1,0) gives +0.707.
    ''' </summary>
    Public Function XProj3D(X As Double, Y As Double, Z As Double) As Double
        XProj3D = Y * CosAlpha - X * SinAlpha
    End Function

    ''' <summary>
    ''' Writes the projection of every polyline start, vertex and text point of every block, block 0
    ''' included, into the matching 2D objects; the 2D lists must hold one entry per 3D entry, which
    ''' the Add methods keep true.
    ''' </summary>
    Private Sub Projection3DObjet()
        'seule routine à modifier pour avoir d'autres projections
        Dim IPoly As Integer, SP As Integer
        ' Angles are stored in degrees; sines and cosines are cached once per projection for
        ' XProj3D and YProj3D.
        CosAlpha = Cos(Alpha * PI / 180.0#)
        SinAlpha = Sin(Alpha * PI / 180.0#)
        CosBeta = Cos(Beta * PI / 180.0#)
        SinBeta = Sin(Beta * PI / 180.0#)
        '
        For IBloc As Integer = 0 To Blocs.Count - 1
            For IPoly = 0 To Blocs(IBloc).Poly3D.Count - 1
                Blocs(IBloc).Poly2D(IPoly).StartPt.X = XProj3D(Blocs(IBloc).Poly3D(IPoly).StartPt.X, Blocs(IBloc).Poly3D(IPoly).StartPt.Y, Blocs(IBloc).Poly3D(IPoly).StartPt.Z)
                Blocs(IBloc).Poly2D(IPoly).StartPt.Y = YProj3D(Blocs(IBloc).Poly3D(IPoly).StartPt.X, Blocs(IBloc).Poly3D(IPoly).StartPt.Y, Blocs(IBloc).Poly3D(IPoly).StartPt.Z)
                For SP = 0 To Blocs(IBloc).Poly3D(IPoly).Points.Count - 1
                    Blocs(IBloc).Poly2D(IPoly).Points(SP).X = XProj3D(Blocs(IBloc).Poly3D(IPoly).Points(SP).X, Blocs(IBloc).Poly3D(IPoly).Points(SP).Y, Blocs(IBloc).Poly3D(IPoly).Points(SP).Z)
                    Blocs(IBloc).Poly2D(IPoly).Points(SP).Y = YProj3D(Blocs(IBloc).Poly3D(IPoly).Points(SP).X, Blocs(IBloc).Poly3D(IPoly).Points(SP).Y, Blocs(IBloc).Poly3D(IPoly).Points(SP).Z)
                Next SP
            Next IPoly
            For iii As Integer = 0 To Blocs(IBloc).Texte.Count - 1
                Blocs(IBloc).Texte(iii).RefPt2D.X = XProj3D(Blocs(IBloc).Texte(iii).RefPt3D.X, Blocs(IBloc).Texte(iii).RefPt3D.Y, Blocs(IBloc).Texte(iii).RefPt3D.Z)
                Blocs(IBloc).Texte(iii).RefPt2D.Y = YProj3D(Blocs(IBloc).Texte(iii).RefPt3D.X, Blocs(IBloc).Texte(iii).RefPt3D.Y, Blocs(IBloc).Texte(iii).RefPt3D.Z)
            Next iii
        Next IBloc
    End Sub
    '##################################################################################################################################
    'Boite englobante 2D
    '##################################################################################################################################
    Private Function GetParametresAffichage(xOri As Double, yOri As Double, xLarg As Double, yHaut As Double, sWI As Double, sHI As Double) As struc_Affichage
        ' CRed is the pixels-per-unit scale from the tighter of the two fit ratios, times the
        ' margin and kZoom; uOri and vOri centre the box and add the pan offsets.
        Dim MyParAff As New struc_Affichage
        Dim R1 As Double, R2 As Double
        'ajuste l'affichage 
        MyParAff.XpMin = xOri
        MyParAff.YpMin = yOri
        ' A zero extent, such as a single point or a horizontal line, would divide by zero, so
        ' that direction falls back to a ratio of 1.
        If xLarg = 0 Then R1 = 1.0 Else R1 = sWI / xLarg
        If yHaut = 0 Then R2 = 1.0 Else R2 = sHI / yHaut
        ' Example: a 100×50 box in an 800×600 area gives R1=8, R2=12, CRed=0.9×8=7.2 px/unit.
        MyParAff.CRed = kZoom * RapportCadre * Math.Min(R1, R2)
        MyParAff.uOri = (sWI - MyParAff.CRed * xLarg) / 2.0 + uDecal
        ' vOri is the pixel row of yMin, below the centre by half the scaled height because rows
        ' grow downward; in the example uOri=(800-720)/2=40, vOri=(600+360)/2=480, so yMax lands
        ' on row 120.
        MyParAff.vOri = (sHI + MyParAff.CRed * yHaut) / 2.0 + vDecal
        '
        Return MyParAff
    End Function
    ''' <summary>
    ''' Combines the 2D extents of blocks 1 onward into the ByRef bounds, seeded from block 1; with
    ''' fewer than two blocks, or if block 1 has no polylines, the bounds keep the values they
    ''' already held.
    ''' </summary>
    Public Sub Extrema2D(ByRef xMin As Double, ByRef yMin As Double, ByRef xMax As Double, ByRef yMax As Double)
        Dim i As Integer, Xmi As Double, Ymi As Double, XMa As Double, YMa As Double
        If Blocs.Count > 1 Then
            Blocs(1).Extrema2D(xMin, yMin, xMax, yMax)
            For i = 2 To Blocs.Count - 1
                ' Locals start from the running bounds so a block without polylines leaves them
                ' unchanged while its texts can still extend them; a block with polylines replaces
                ' them with its own extent before the merge.
                Xmi = xMin : Ymi = yMin : XMa = xMax : YMa = yMax
                Blocs(i).Extrema2D(Xmi, Ymi, XMa, YMa)
                ' Texts are added here as well because the block method skips them when the block
                ' has no polylines; repeating points already counted does not change min or max.
                For Each MyTexte As strTexte3D In Blocs(i).Texte
                    Xmi = Min(Xmi, MyTexte.RefPt2D.X)
                    Ymi = Min(Ymi, MyTexte.RefPt2D.Y)
                    XMa = Max(XMa, MyTexte.RefPt2D.X)
                    YMa = Max(YMa, MyTexte.RefPt2D.Y)
                Next
                xMin = Min(xMin, Xmi)
                yMin = Min(yMin, Ymi)
                xMax = Max(xMax, XMa)
                yMax = Max(yMax, YMa)
            Next i
        End If

    End Sub
    '##################################################################################################################################
    'Procedures de decalage et de rotation
    '##################################################################################################################################
    Public Sub Decale(xCentre As Double, yCentre As Double, zCentre As Double)
        ' Shifts only the 3D coordinates; the 2D copies and bounds follow at the next projection,
        ' which Dessine runs only while lProjection is True.
        For i As Integer = 1 To Blocs.Count - 1     'Le 1er bloc est réservé au traçage des axes  
            For j As Integer = 0 To Blocs(i).Poly3D.Count - 1
                With Blocs(i).Poly3D(j).StartPt
                    .X -= xCentre
                    .Y -= yCentre
                    .Z -= zCentre
                End With
                For k As Integer = 0 To Blocs(i).Poly3D(j).Points.Count - 1
                    With Blocs(i).Poly3D(j).Points(k)
                        .X -= xCentre
                        .Y -= yCentre
                        .Z -= zCentre
                    End With
                Next k
            Next j
            For j As Integer = 0 To Blocs(i).Texte.Count - 1
                With Blocs(i).Texte(j).RefPt3D
                    .X -= xCentre
                    .Y -= yCentre
                    .Z -= zCentre
                End With
            Next
        Next i
    End Sub
    '##################################################################################################################################
    'Procedures de gestion affichage et interactivité
    '##################################################################################################################################
    Private Sub GestionScrollbars()

    End Sub
    '######################################################
    'fonction d'affichage
    '#######################################################
    Dim MyParAff As struc_Affichage
    ''' <summary>
    ''' Makes the next Dessine reproject and recompute bounds; ChangeAlpha and ChangeBeta set it and
    ''' Dessine clears it.
    ''' </summary>
    Public lProjection As Boolean = True
    ''' <summary>
    ''' While True, each Dessine refits scale and origin to the current bounds before the
    ''' label-width adjustment.
    ''' </summary>
    Public lAffichage As Boolean = True
    ''' <summary>
    ''' Multiplier on the fitted scale; the wheel handler keeps it in 0.5–10, and double-click and
    ''' GestionZoomAll reset it to 1.
    ''' </summary>
    Public kZoom As Double = 1.0
    ''' <summary>
    ''' Factor applied per 120-unit wheel notch, so a positive delta zooms out.
    ''' </summary>
    Const DECREMENTWHEEL As Double = 0.95
    ''' <summary>
    ''' The same font measures and draws labels, so measured widths match drawn ones.
    ''' </summary>
    Dim MyFont As New Drawing.Font("Arial", 8)
    ''' <summary>
    ''' Projected bounds in model units, kept between paints and reused for the pan limits in the
    ''' mouse handlers.
    ''' </summary>
    Dim xMin As Double, yMin As Double, xMax As Double, yMax As Double
    ''' <summary>
    ''' Right bound before label widths, so each paint recomputes the text extension from it instead
    ''' of growing xMax again.
    ''' </summary>
    Dim xMaxSansTexte As Double
    ''' <summary>
    ''' Paints into an sWI×sHI pixel area whose top-left is at (XLeft, YTop). Projection must
    ''' precede the bounds, bounds the fit, and the fit the drawing, since xEcran and yEcran read
    ''' MyParAff.
    ''' </summary>
    Public Sub Dessine(MyGr As Graphics, sWI As Integer, sHI As Integer, Optional XLeft As Single = 0, Optional YTop As Single = 0)
        ' Tells ParametresAffichage a rotation drag is under way, so it keeps the previous scale
        ' unless lRedimensionneEnRotation is set.
        If lRotation Then lRotationEnCours = True
        If lProjection Then
            Projection3DObjet()
            Extrema2D(xMin, yMin, xMax, yMax)
            xMaxSansTexte = xMax
            lProjection = False
        End If
        If lAffichage Then
            ParametresAffichage(sWI, sHI)
        End If
        ' Runs on every paint, even when lAffichage is False: it widens xMax by the label widths
        ' and refits, subject to the rotation rule in ParametresAffichage.
        MAJParametresFromTexte(MyGr, sWI, sHI)
        ' The area offset is added only for drawing and removed afterwards, so MyParAff stays
        ' relative to the PictureBox for xEcran and yEcran calls from the mouse handlers.
        MyParAff.uOri = MyParAff.uOri + XLeft
        MyParAff.vOri = MyParAff.vOri + YTop
        AfficheProjection2D(MyGr)
        MyParAff.uOri = MyParAff.uOri - XLeft
        MyParAff.vOri = MyParAff.vOri - YTop
        'Affichage des bords du batiment
        Dim xP10 As Double = XProj3D(Mod_Declarations.MyBatiment.Largeur / 2.0#, -Mod_Declarations.MyBatiment.Longueur / 2.0#, 0.0#)
        Dim yP10 As Double = YProj3D(Mod_Declarations.MyBatiment.Largeur / 2.0#, -Mod_Declarations.MyBatiment.Longueur / 2.0#, 0.0#)

        Dim xP11 As Double = XProj3D(Mod_Declarations.MyBatiment.Largeur / 2.0#, Mod_Declarations.MyBatiment.Longueur / 2.0#, 0.0#)
        Dim yP11 As Double = YProj3D(Mod_Declarations.MyBatiment.Largeur / 2.0#, Mod_Declarations.MyBatiment.Longueur / 2.0#, 0.0#)


        '
        If Not lRotation Then lRotationEnCours = False
        'redimensionnement
        GestionScrollbars()
        '
    End Sub
    ''' <summary>
    ''' Label widths are measured in pixels and divided by the current CRed, so they use the scale
    ''' of the previous fit; a 72 px label at CRed=7.2 reaches 10 units right of its point. Only
    ''' xMax is extended because labels are drawn to the right of their point, and block 0 labels
    ''' count too.
    ''' </summary>
    Private Sub MAJParametresFromTexte(MyGr As Graphics, sWI As Integer, sHI As Integer)
        'Actualise les limites de l'affichage 2D, prend en compte les chaines de caractères a afficher
        Dim LargeurChaine As Double
        xMax = xMaxSansTexte
        For iBloc As Integer = 0 To Blocs.Count - 1
            For i As Integer = 0 To Blocs(iBloc).Texte.Count - 1
                LargeurChaine = MyGr.MeasureString(Blocs(iBloc).Texte(i).Chaine, MyFont).Width / MyParAff.CRed
                xMax = Max(xMax, Blocs(iBloc).Texte(i).RefPt2D.X + LargeurChaine)
            Next i
        Next
        ParametresAffichage(sWI, sHI)


    End Sub
    Private Sub ParametresAffichage(sWI As Integer, sHI As Integer)
        ' During a rotation drag the previous scale and origin are kept unless
        ' lRedimensionneEnRotation is True, so the figure does not rescale while the angles
        ' change.
        If Not lRotationEnCours Or lRedimensionneEnRotation Then
            MyParAff = GetParametresAffichage(xMin, yMin, xMax - xMin, yMax - yMin, sWI, sHI)
        End If
    End Sub
    ''' <summary>
    ''' Draws each visible block except block 0: each polyline as a chain from its start through its
    ''' vertices, each segment in its own colour at a width of iEp pixels, then the labels.
    ''' </summary>
    Private Sub AfficheProjection2D(MyGr As Graphics)
        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single
        Dim Ipoly As Integer
        Dim iTrait As Integer
        Dim MyPen As New Drawing.Pen(Color.Black)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim DeltaYcaractere As Single
        '
        DeltaYcaractere = MyGr.MeasureString("X", MyFont).Height / 2.0#
        For iOBJ As Integer = 1 To Blocs.Count - 1  ' on ne trace pas le bloc 0
            If Blocs(iOBJ).Visible Then
                For Ipoly = 0 To Blocs(iOBJ).Lignes.Count - 1
                    x1 = xEcran(Blocs(iOBJ).Poly2D(Ipoly).StartPt.X)
                    y1 = yEcran(Blocs(iOBJ).Poly2D(Ipoly).StartPt.Y)
                    For iTrait = 0 To Blocs(iOBJ).Poly2D(Ipoly).Points.Count - 1
                        x2 = xEcran(Blocs(iOBJ).Poly2D(Ipoly).Points(iTrait).X)
                        y2 = yEcran(Blocs(iOBJ).Poly2D(Ipoly).Points(iTrait).Y)
                        MyPen.Color = Blocs(iOBJ).Lignes(Ipoly).Segments(iTrait).Couleur
                        MyPen.Width = Blocs(iOBJ).Lignes(Ipoly).Segments(iTrait).iEp
                        MyGr.DrawLine(MyPen, CSng(x1), CSng(y1), CSng(x2), CSng(y2))
                        '
                        x1 = x2 : y1 = y2
                    Next iTrait
                Next Ipoly
                'Affichage des textes
                For iText As Integer = 0 To Blocs(iOBJ).Texte.Count - 1
                    x1 = xEcran(Blocs(iOBJ).Texte(iText).RefPt2D.X)
                    y1 = yEcran(Blocs(iOBJ).Texte(iText).RefPt2D.Y) - DeltaYcaractere
                    MyBrush.Color = Blocs(iOBJ).Texte(iText).Couleur
                    MyGr.DrawString(Blocs(iOBJ).Texte(iText).Chaine, MyFont, MyBrush, x1, y1)
                Next iText
            End If
        Next iOBJ
        MyBrush.Dispose()
        MyPen.Dispose()
    End Sub

    ''' <summary>
    ''' Model X to pixel column: uOri is the column of XpMin, and each unit adds CRed pixels.
    ''' </summary>
    Public Function xEcran(xReel As Double) As Single
        xEcran = CSng(MyParAff.uOri + MyParAff.CRed * (xReel - MyParAff.XpMin))
    End Function
    ''' <summary>
    ''' Model Y to pixel row, with the sign flipped because rows grow downward, so larger Y appears
    ''' higher.
    ''' </summary>
    Public Function yEcran(yReel As Double) As Single
        yEcran = CSng(MyParAff.vOri - MyParAff.CRed * (yReel - MyParAff.YpMin))
    End Function
    ''' <summary>
    ''' View angles in degrees: Alpha turns the scene about Z, and Beta, kept in 0–90 by ChangeBeta,
    ''' tilts it.
    ''' </summary>
    Dim Alpha As Double, Beta As Double
    ''' <summary>
    ''' Angles a left double-click restores; set by the constructor and overwritten at each
    ''' right-button press.
    ''' </summary>
    Dim AlphaIni As Double, BetaIni As Double
    ''' <summary>
    ''' lRotation is set while a right-button drag lasts; lRotationEnCours mirrors it inside Dessine
    ''' so ParametresAffichage can freeze the scale.
    ''' </summary>
    Dim lRotation As Boolean = False, lRotationEnCours As Boolean = False
    Dim lDeplacement As Boolean = False
    ''' <summary>
    ''' Pan offsets in pixels added to the fitted origin.
    ''' </summary>
    Public uDecal As Double, vDecal As Double
    Dim uDecalIni As Double, vDecalIni As Double
    Dim xSourisIni As Integer, ySourisIni As Integer

    ''' <summary>
    ''' Saves the start angles or offsets and the cursor position; move and up events measure from
    ''' these, not from the previous event.
    ''' </summary>
    Public Sub GestionMouseDown(xSouris As Integer, ySouris As Integer, Button As MouseButtons)
        Select Case Button
            Case MouseButtons.Right
                ' A rotation starts only when lRotationPossible is True.
                lRotation = lRotationPossible
                AlphaIni = Alpha : BetaIni = Beta
            Case MouseButtons.Left
                lDeplacement = True
                uDecalIni = uDecal : vDecalIni = vDecal
        End Select
        xSourisIni = xSouris : ySourisIni = ySouris
    End Sub
    ''' <summary>
    ''' Applies the final cursor position the same way as GestionMouseMove, then ends the rotation
    ''' or pan.
    ''' </summary>
    Public Sub GestionMouseUp(MyImg As PictureBox, xSouris As Integer, ySouris As Integer)
        Dim DeltaX As Double, DeltaY As Double, DeltaAlpha As Double, DeltaBeta As Double
        If lRotation Then
            DeltaX = xSouris - xSourisIni : DeltaY = ySourisIni - ySouris
            DeltaAlpha = DeltaX / MyImg.ClientRectangle.Width * 360.0 : DeltaBeta = DeltaY / MyImg.ClientRectangle.Height * 180.0
            ChangeAlpha(AlphaIni - DeltaAlpha) : ChangeBeta(BetaIni - DeltaBeta)
            MyImg.Invalidate()
            lRotation = False
        ElseIf lDeplacement Then
            DeltaX = xSouris - xSourisIni : DeltaY = ySourisIni - ySouris
            uDecal = Math.Min(Math.Max(uDecalIni + DeltaX, -0.5 * MyImg.Width - 0.4 * (xEcran(xMax) - xEcran(xMin))), 0.5 * MyImg.Width + 0.4 * (xEcran(xMax) - xEcran(xMin)))
            vDecal = Math.Min(Math.Max(vDecalIni - DeltaY, -0.5 * MyImg.Height - 0.4 * (yEcran(yMin) - yEcran(yMax))), 0.5 * MyImg.Height + 0.4 * (yEcran(yMin) - yEcran(yMax)))
            MyImg.Invalidate()
            lDeplacement = False
        End If
    End Sub
    Public Sub GestionMouseMove(MyImg As PictureBox, xSouris As Integer, ySouris As Integer)
        Dim DeltaX As Double, DeltaY As Double, DeltaAlpha As Double, DeltaBeta As Double
        If lRotation Then
            DeltaX = xSouris - xSourisIni : DeltaY = ySourisIni - ySouris
            ' A drag across the full client width changes Alpha by 360° and across the full height
            ' changes Beta by 180°; 200 px to the right in an 800 px box gives DeltaAlpha=90,
            ' taking Alpha from 45 to -45. DeltaY is positive upward.
            DeltaAlpha = DeltaX / MyImg.ClientRectangle.Width * 360.0 : DeltaBeta = DeltaY / MyImg.ClientRectangle.Height * 180.0
            ChangeAlpha(AlphaIni - DeltaAlpha) : ChangeBeta(BetaIni - DeltaBeta)
            MyImg.Invalidate()
        ElseIf lDeplacement Then
            DeltaX = xSouris - xSourisIni : DeltaY = ySourisIni - ySouris
            ' The offset follows the cursor but is clamped to half the image width plus 40% of the
            ' scene's current pixel width in either direction.
            uDecal = Math.Min(Math.Max(uDecalIni + DeltaX, -0.5 * MyImg.Width - 0.4 * (xEcran(xMax) - xEcran(xMin))), 0.5 * MyImg.Width + 0.4 * (xEcran(xMax) - xEcran(xMin)))
            ' vDecal grows as the cursor moves down because DeltaY is measured upward; its limits
            ' use the scene's pixel height yEcran(yMin) - yEcran(yMax).
            vDecal = Math.Min(Math.Max(vDecalIni - DeltaY, -0.5 * MyImg.Height - 0.4 * (yEcran(yMin) - yEcran(yMax))), 0.5 * MyImg.Height + 0.4 * (yEcran(yMin) - yEcran(yMax)))
            MyImg.Invalidate()
        End If
    End Sub
    Public Sub GestionMouseWheel(MyImg As PictureBox, DeltaWheel As Integer)
        ' Each 120-unit notch multiplies kZoom by 0.95, clamped to 0.5–10: one notch forward takes
        ' 1.0 to 0.95 and one back takes it to about 1.053.
        kZoom = Math.Min(Math.Max(kZoom * Math.Pow(DECREMENTWHEEL, DeltaWheel / 120.0), 0.5), 10.0)
        MyImg.Invalidate()
    End Sub
    Public Sub ChangeAlpha(AlphaNew As Double)
        Alpha = AlphaNew : lProjection = True
    End Sub
    Public Sub ChangeBeta(BetaNew As Double)
        ' Beta is clamped to 0–90°, from side-on (Z vertical) to top-down (Z dropped); Alpha has
        ' no limit.
        Beta = BetaNew : Beta = Math.Max(Math.Min(Beta, 90.0), 0.0) : lProjection = True
    End Sub
    ''' <summary>
    ''' Resets zoom and pan and restores the angles saved at the last right-button press, or the
    ''' constructor's 45°/30° if there was none.
    ''' </summary>
    Public Sub GestionDoubleClick(MyImg As PictureBox, Button As MouseButtons)
        If Button = System.Windows.Forms.MouseButtons.Left Then
            kZoom = 1.0 : uDecal = 0.0 : vDecal = 0.0
            ChangeAlpha(AlphaIni) : ChangeBeta(BetaIni)
            MyImg.Invalidate()
        End If

    End Sub
    ''' <summary>
    ''' Same reset as a double-click but keeps the current view angles.
    ''' </summary>
    Public Sub GestionZoomAll(MyImg As PictureBox)
        kZoom = 1.0 : uDecal = 0.0 : vDecal = 0.0
        MyImg.Invalidate()

    End Sub
    ''' <summary>
    ''' Sets the pan from the offsets saved at the last left-button press plus the deltas, with Y
    ''' inverted as in the mouse pan and with no clamping.
    ''' </summary>
    Public Sub Translation(MyImg As PictureBox, DeltaX As Double, DeltaY As Double)
        uDecal = uDecalIni + DeltaX
        vDecal = vDecalIni - DeltaY
        MyImg.Invalidate()
    End Sub

End Class
