' Models one department as a polygon outline with its cantons and optional per-hazard subzones,
' and draws it through the graphics helpers of Mod_OutilsGraphiques. CalculBarycentre must run
' after Contour is filled: it sets Barycentre and Rayon, which position the Id label in every
' drawing method and drive the hit test in EstTouche. Before that call, labels land at the origin
' and EstTouche compares against a zero radius. For the snow, wind and PS92 modes, the
' Enu_Remplissage Remplir overload paints the subzones if any exist. Otherwise it paints the whole
' outline if the cantons agree, or draws only a black outline if they do not.
Imports PortalPlus.Mod_OutilsGraphiques

Public Class Cls_Departement

    Public Label As String 'Intitulle
    Public Id As String  'Code département au sens ATMO
    ''' <summary>
    ''' The fill paths use only the first Count-1 points, and Draw adds no closing segment, so the
    ''' list is expected to end with a copy of its first point.
    ''' </summary>
    Public Contour As List(Of struc_PointG)
    ''' <summary>
    ''' Stays at its default until CalculBarycentre runs; every Id label is drawn here.
    ''' </summary>
    Private Barycentre As struc_PointG
    Public IndiceRegion As Integer 'Toutes les seismiques sont regroupées en région
    Public Cantons As List(Of Cls_Canton)
    ''' <summary>
    ''' Set by CalculBarycentre and scaled by kReglage in EstTouche.
    ''' </summary>
    Private Rayon As Double
    ''' <summary>
    ''' Multiplier on Rayon giving the hit radius used by EstTouche.
    ''' </summary>
    Private Const kReglage As Double = 6
    ''' <summary>
    ''' NbZones = 0 means no subdivision, and Remplir then falls back to the department's own
    ''' Contour.
    ''' </summary>
    Public ZonesVent As struc_ZoneDepartements
    Public ZonesNeige As struc_ZoneDepartements
    Public ZonesPS92 As struc_ZoneDepartements

    Sub New(ByVal LabelE As String, ByVal No As String)
        Contour = New List(Of struc_PointG)
        Contour.Clear()
        Id = No
        Label = LabelE
        Cantons = New List(Of Cls_Canton)
        Cantons.Clear()
        ' Structure fields start at zero, so ZonesNeige and ZonesPS92 also begin with no subzones.
        ZonesVent.NbZones = 0
    End Sub

    Public ReadOnly Property HomogenePS92 As Boolean
        Get
            Dim L As Boolean = True
            ' Requires at least one canton; an empty list makes Cantons(0) throw. The loop stops
            ' at the first code that differs from the first canton's code. For example,
            ' "A","A","B" gives False at i = 2.
            Dim RefRegion As String = Cantons(0).RegionSeismePS92
            Dim i As Integer = 0
            'Tant qu'on a pas la certitude qu'il y a deux valeurs différentes, on continue
            While L AndAlso i < Cantons.Count - 1
                i += 1
                If Cantons(i).RegionSeismePS92 <> RefRegion Then L = False
            End While

            HomogenePS92 = L
        End Get
    End Property

    Public ReadOnly Property HomogeneNeige As Boolean
        Get
            Dim L As Boolean = True
            ' Same early-exit comparison as HomogenePS92, applied to the snow code.
            Dim RefRegion As String = Cantons(0).RegionNeige
            Dim i As Integer = 0
            'Tant qu'on a pas la certitude qu'il y a deux valeurs différentes, on continue
            While L AndAlso i < Cantons.Count - 1
                i += 1
                If Cantons(i).RegionNeige <> RefRegion Then L = False
            End While

            HomogeneNeige = L
        End Get
    End Property

    Public ReadOnly Property HomogeneVent As Boolean
        Get
            Dim L As Boolean = True
            ' Same early-exit comparison as HomogenePS92, applied to the wind code.
            Dim RefRegion As String = Cantons(0).RegionVent
            Dim i As Integer = 0
            'Tant qu'on a pas la certitude qu'il y a deux valeurs différentes, on continue
            While L AndAlso i < Cantons.Count - 1
                i += 1
                If Cantons(i).RegionVent <> RefRegion Then L = False
            End While

            HomogeneVent = L
        End Get
    End Property

    ''' <summary>
    ''' Fixed True with no canton comparison, as is HomogeneCSaison.
    ''' </summary>
    Public ReadOnly Property HomogeneCDir As Boolean
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property HomogeneCSaison As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub AfficheId(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyFont As Font, ByVal MyColor As Color)
        Using TextBrush As New SolidBrush(MyColor)
            ' The label is centred on Barycentre. The brush is disposed here, but the font belongs
            ' to the caller.
            AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
        End Using
    End Sub

    Public Sub Draw(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyPen As Pen, ByVal lId As Boolean)

        ' Draws one segment per consecutive pair, so 5 points give 4 segments.
        For i As Integer = 0 To Contour.Count - 2
            AddLigne(MyGr, MyPen, CSng(Contour(i).X), CSng(Contour(i).Y), CSng(Contour(i + 1).X), CSng(Contour(i + 1).Y), MyParAff)
        Next

        If lId Then
            ' The font is created per call and disposed below.
            Dim MyFont As New Font("Arial", 8)
            Using TextBrush As New SolidBrush(MyPen.Color)
                AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
            MyFont.Dispose()
        End If

    End Sub

    Public Sub Remplir(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyColor As Color, ByVal lId As Boolean)

        Dim Mybrush As New SolidBrush(MyColor)
        ' Drops the last point: a 5-point closed contour gives Nb = 4, with arrays indexed 0 to 3.
        Dim Nb As Integer = Contour.Count - 1
        Dim X(Nb - 1), Y(Nb - 1) As Single

        For i As Integer = 0 To Contour.Count - 2
            X(i) = CSng(Contour(i).X)
            Y(i) = CSng(Contour(i).Y)
        Next

        RemplirZone(MyGr, Mybrush, X, Y, Nb, MyParAff, True)
        Mybrush.Dispose()

        If lId Then
            Dim MyFont As New Font("Arial", 8)
            Using TextBrush As New SolidBrush(Color.White)
                AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
            MyFont.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' For wind, snow and PS92, existing subzones are each filled in the colour DicColor maps to
    ''' their label. Without subzones, the department is filled in MyColor if homogeneous; otherwise
    ''' only a black outline is drawn through Draw. Any other mode fills Contour in MyColor. lClick
    ''' selects hatching and lSelect the orange outline.
    ''' </summary>
    Public Sub Remplir(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyColor As Color, ByVal lId As Boolean, ByVal lSelect As Boolean, ByVal lClick As Boolean, ByVal Remplissage As Enu_Remplissage, ByVal DicColor As Dictionary(Of String, Color))

        Select Case Remplissage
            Case Enu_Remplissage.Vent
                If ZonesVent.NbZones = 0 Then
                    If HomogeneVent Then
                        DrawContourZone(MyGr, MyParAff, Contour, MyColor, lClick, lSelect)
                    Else 'INHOMOGENE
                        Using ContourPen As New Pen(Color.Black, 1)
                            Draw(MyGr, MyParAff, ContourPen, lId)
                        End Using
                    End If
                Else
                    For i As Integer = 0 To ZonesVent.NbZones - 1
                        ' Dictionary.Item throws KeyNotFoundException if a subzone label has no
                        ' colour entry.
                        DrawContourZone(MyGr, MyParAff, ZonesVent.Contours(i), DicColor.Item(ZonesVent.Labels(i)), lClick, lSelect)
                    Next
                End If
            Case Enu_Remplissage.Neige
                If ZonesNeige.NbZones = 0 Then
                    If HomogeneNeige Then
                        DrawContourZone(MyGr, MyParAff, Contour, MyColor, lClick, lSelect)
                    Else
                        Using ContourPen As New Pen(Color.Black, 1)
                            Draw(MyGr, MyParAff, ContourPen, lId)
                        End Using
                    End If
                Else
                    For i As Integer = 0 To ZonesNeige.NbZones - 1
                        DrawContourZone(MyGr, MyParAff, ZonesNeige.Contours(i), DicColor.Item(ZonesNeige.Labels(i)), lClick, lSelect)
                    Next
                End If
            Case Enu_Remplissage.PS92
                If ZonesPS92.NbZones = 0 Then
                    If HomogenePS92 Then
                        DrawContourZone(MyGr, MyParAff, Contour, MyColor, lClick, lSelect)
                    Else
                        Using ContourPen As New Pen(Color.Black, 1)
                            Draw(MyGr, MyParAff, ContourPen, lId)
                        End Using
                    End If
                Else
                    For i As Integer = 0 To ZonesPS92.NbZones - 1
                        DrawContourZone(MyGr, MyParAff, ZonesPS92.Contours(i), DicColor.Item(ZonesPS92.Labels(i)), lClick, lSelect)
                    Next
                End If
            Case Else
                ' Modes without zone data ignore the canton codes entirely.
                DrawContourZone(MyGr, MyParAff, Contour, MyColor, lClick, lSelect)
        End Select

        ' Par défaut, la couleuer est blanche
        If lId Then
            Dim MyFont As New Font("Arial", 8)
            Using TextBrush As New SolidBrush(Color.White)
                AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
            MyFont.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' lHatch overlays red backward diagonals on MyBackColor instead of a plain fill. When lSelect
    ''' is true, a 2-pixel orange outline is drawn after the fill so it stays on top.
    ''' </summary>
    Private Sub DrawContourZone(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyContour As List(Of struc_PointG), ByVal MyBackColor As Color, ByVal lHatch As Boolean, ByVal lSelect As Boolean)

        Dim Nb As Integer = MyContour.Count - 1
        ' Same Count-1 truncation as Remplir, so subzone contours must also repeat their first
        ' point at the end.
        Dim X(Nb - 1), Y(Nb - 1) As Single

        For i As Integer = 0 To MyContour.Count - 2
            X(i) = CSng(MyContour(i).X)
            Y(i) = CSng(MyContour(i).Y)
        Next

        If lHatch Then
            Dim Mybrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Red, MyBackColor)
            RemplirZone(MyGr, Mybrush, X, Y, Nb, MyParAff, Not lSelect)
            Mybrush.Dispose()
        Else ' Couleur pleine
            Dim Mybrush As New SolidBrush(MyBackColor)
            RemplirZone(MyGr, Mybrush, X, Y, Nb, MyParAff, Not lSelect)
            Mybrush.Dispose()
        End If

        If lSelect Then
            Using SelectPen As New Pen(Color.Orange, 2)
                ContourZone(MyGr, SelectPen, X, Y, Nb, MyParAff)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Fills first, then outlines with the caller's pen, reusing the same point arrays so both
    ''' follow identical vertices.
    ''' </summary>
    Public Sub Remplir(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyColor As Color, ByVal MyPenContour As Pen, ByVal lId As Boolean)

        Dim Mybrush As New SolidBrush(MyColor)
        Dim Nb As Integer = Contour.Count - 1
        Dim X(Nb - 1), Y(Nb - 1) As Single

        For i As Integer = 0 To Contour.Count - 2
            X(i) = CSng(Contour(i).X)
            Y(i) = CSng(Contour(i).Y)
        Next

        RemplirZone(MyGr, Mybrush, X, Y, Nb, MyParAff, False)
        ContourZone(MyGr, MyPenContour, X, Y, Nb, MyParAff)

        Mybrush.Dispose()

        If lId Then
            Dim MyFont As New Font("Arial", 8)
            Using TextBrush As New SolidBrush(Color.White)
                AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
            MyFont.Dispose()
        End If

    End Sub

    Public Sub Remplir(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyBrush As Brush, ByVal MyPenContour As Pen, ByVal lId As Boolean)

        Dim Nb As Integer = Contour.Count - 1
        Dim X(Nb - 1), Y(Nb - 1) As Single

        For i As Integer = 0 To Contour.Count - 2
            X(i) = CSng(Contour(i).X)
            Y(i) = CSng(Contour(i).Y)
        Next

        RemplirZone(MyGr, MyBrush, X, Y, Nb, MyParAff, False)
        ContourZone(MyGr, MyPenContour, X, Y, Nb, MyParAff)

        ' This overload disposes the caller's brush, so that brush cannot be reused after the
        ' call.
        MyBrush.Dispose()

        If lId Then
            Dim MyFont As New Font("Arial", 8)
            Using TextBrush As New SolidBrush(Color.White)
                AddTexte(MyGr, TextBrush, Id, MyFont, Barycentre.X, Barycentre.Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
            MyFont.Dispose()
        End If

    End Sub

    Public ReadOnly Property Centre As struc_PointG
        Get
            Return Barycentre
        End Get

    End Property

    Public ReadOnly Property RayonG As Double
        Get
            Return Rayon
        End Get
    End Property

    ''' <summary>
    ''' The centre is the plain mean of the stored points, not the area centroid. A closing copy of
    ''' the first point is therefore counted twice. For example, the square
    ''' (0,0),(2,0),(2,2),(0,2),(0,0) gives a centre of (0.8, 0.8). An empty contour divides by zero
    ''' and yields NaN.
    ''' </summary>
    Public Sub CalculBarycentre()

        Dim SommeD2, SommeY, SommeX As Double

        SommeX = 0
        SommeY = 0
        For i As Integer = 0 To Contour.Count - 1
            SommeX += Contour(i).X
            SommeY += Contour(i).Y
        Next i

        Barycentre.X = SommeX / Contour.Count
        Barycentre.Y = SommeY / Contour.Count

        SommeD2 = 0
        For i As Integer = 0 To Contour.Count - 1
            SommeD2 += (Contour(i).X - Barycentre.X) ^ 2 + (Contour(i).Y - Barycentre.Y) ^ 2
        Next

        ' Square root of the summed squared distances, divided by the point count. In the square
        ' example, the distances squared sum to 9.6, so Rayon = √9.6 / 5 ≈ 0.62.
        Rayon = Math.Sqrt(SommeD2) / Contour.Count

    End Sub

    Public Function EstTouche(ByVal xReel As Double, ByVal yReel As Double, ByRef Distance As Double) As Boolean

        ' Distance is returned even on a miss, so a caller can compare proximity across
        ' departments.
        Distance = Math.Sqrt((xReel - Barycentre.X) ^ 2 + (yReel - Barycentre.Y) ^ 2)

        ' A hit is any point within 6 × Rayon of the centre; for the square, that radius is about
        ' 3.72.
        Dim TestValue As Boolean = Distance <= kReglage * Rayon
        Return TestValue
    End Function

End Class
