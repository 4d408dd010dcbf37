' Draws the annotated wind-loading sketches for the building held in MyBatiment: a roof plan with
' a wind arrow, and elevations of a long side or a gable showing the wind pressure zones. Each
' public entry point derives a model-unit window from the building's dimensions and passes it to
' ParametresAffichage to get a struc_Affichage. That mapping is then handed to every AddLigne,
' AddTexte and AddFleche call, so it must be built before any drawing. The outline routines
' (DrawToiture, DrawLongPan, DrawPignon) draw the geometry first, and the zone routines then
' overlay zone boundaries, labels and coefficient values. Each routine disposes the pens, brushes
' and fonts it creates itself.
Imports System.Drawing.Drawing2D

Partial Module Mod_NoteCalculVent

#Region "Declaration"
 
    ''' <summary>
    ''' Two-component value of doubles, X then Y, with no behaviour of its own.
    ''' </summary>
    Public Structure struc_Vecteur
        Public X As Double
        Public Y As Double
    End Structure

#End Region

#Region "Functions"

#End Region

#Region "Sub"

    ''' <summary>
    ''' Draws the roof plan in model units, with X across the spans from 0 to Largeur and Y along
    ''' the building from 0 to Longueur. Only the brush and font made here are disposed; the pens belong to
    ''' the caller.
    ''' </summary>
    Private Sub DrawToiture(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal MyPenEnv As System.Drawing.Pen,
                            ByVal MyPenP As System.Drawing.Pen, ByVal MyPenAxe As System.Drawing.Pen, ByVal MyPenFaites As System.Drawing.Pen,
                            ByVal lDrawVersant As Boolean, ByVal MyPenV As System.Drawing.Pen)
        Dim MyTexte As String
        Dim Largeur As Double
        Dim Longueur As Double
        Dim X As Double
        Dim Y As Double
        Dim I As Integer
        Dim MyPolice As New System.Drawing.Font("arial", 8)
        Dim MyBrush As SolidBrush
        'BATIMENT
        Largeur = MyBatiment.Largeur
        Longueur = MyBatiment.Longueur
        AddRectangle(MyGr, MyPenEnv, 0, 0, Largeur, Longueur, MyParAff)
        'PORTIQUES
        For I = 0 To MyBatiment.nbPortiques - 1
            ' Frame positions are measured from the Y = Longueur edge, so the frame at position 0
            ' sits on the top edge and later frames go down toward Y = 0.
            Y = MyBatiment.Longueur - MyBatiment.Portiques(I).Position
            AddLigne(MyGr, MyPenP, 0, Y, Largeur, Y, MyParAff)
            MyTexte = NomPortique(I)
            AddTexte(MyGr, Brushes.Black, MyTexte, MyPolice, 0, Y, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
            AddTexte(MyGr, Brushes.Black, MyTexte, MyPolice, Largeur, Y, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
        Next I
        'AXES
        For I = 1 To MyBatiment.nbTravees - 1
            X = MyBatiment.Portiques(0).yPoteau(I, MyBatiment)
            AddLigne(MyGr, MyPenAxe, X, 0, X, Longueur, MyParAff)
        Next I
        'FAITAGES
        For I = 1 To MyBatiment.nbTravees
            ' The ridge sits at fraction pFaitage of its span: a span from 10 to 30 with pFaitage
            ' 0.5 gives X = 10 + 0.5 * 20 = 20.
            X = MyBatiment.Portiques(0).yPoteau(I - 1, MyBatiment) + MyBatiment.Portiques(0).pFaitage(I - 1) * (MyBatiment.Portiques(0).yPoteau(I, MyBatiment) - MyBatiment.Portiques(0).yPoteau(I - 1, MyBatiment))
            AddLigne(MyGr, MyPenFaites, X, 0, X, Longueur, MyParAff)
        Next I
        'VERSANTS
        If lDrawVersant Then
            ' The slope band sits below the plan, at one twelfth of the length under Y = 0, with
            ' ticks half that tall; for Longueur 48 that is Ya = -4 and H = 2.
            Dim Ya As Double = -MyBatiment.Longueur / 12
            Dim H As Double = MyBatiment.Longueur / 24
            MyBrush = New SolidBrush(MyPenV.Color)
            AddLigne(MyGr, MyPenV, 0, Ya, MyBatiment.Largeur, Ya, MyParAff)
            AddLigne(MyGr, MyPenV, 0, Ya, 0, Ya + H, MyParAff)
            Dim Xb As Double
            Dim Xa As Double
            Dim Xf As Double
            For I = 0 To MyBatiment.nbTravees - 1
                ' The first span always starts at 0 and the last always ends at Largeur; column
                ' positions are read only for the boundaries in between.
                If I = 0 Then
                    Xa = 0.0R
                Else
                    Xa = MyBatiment.Portiques(0).Poteaux(I).Position
                End If
                If I = MyBatiment.nbTravees - 1 Then
                    Xb = MyBatiment.Largeur
                Else
                    Xb = MyBatiment.Portiques(0).Poteaux(I + 1).Position
                End If
                Xf = Xa + MyBatiment.Portiques(0).pFaitage(I) * (Xb - Xa)
                AddLigne(MyGr, MyPenV, Xf, Ya, Xf, Ya + H, MyParAff)
                ' Each span carries two slopes numbered 2I+1 and 2I+2, one on each side of its
                ' ridge, so span 0 shows 1 and 2 and span 1 shows 3 and 4.
                AddTexte(MyGr, MyBrush, CStr(2 * I + 1), MyPolice, (Xa + Xf) / 2, Ya, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
                AddLigne(MyGr, MyPenV, Xb, Ya, Xb, Ya + H, MyParAff)
                AddTexte(MyGr, MyBrush, CStr(2 * I + 2), MyPolice, (Xb + Xf) / 2, Ya, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
            Next I
            AddTexte(MyGr, MyBrush, Bloc.Item("VERSANT"), MyPolice, 0, Ya, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Bottom)
            ' The brush exists only inside this branch, so it is disposed here and not beside the
            ' font.
            MyBrush.Dispose()
        End If
        MyPolice.Dispose()
    End Sub

#End Region

#Region "Fonctions"

    ''' <summary>
    ''' Draws the roof plan scaled into the pixel rectangle (xLeft, yTop, Width, Height), adds a
    ''' wind arrow on the side the wind comes from, and labels the first and last gables.
    ''' </summary>
    Public Sub DrawNdCToitureVent(ByVal MyGr As Graphics, ByVal Angle As Double, ByVal xLeft As Single, ByVal yTop As Single, ByVal Width As Single, ByVal Height As Single)

#Region "Declaration"
        Dim MyParAff As struc_Affichage
        Dim MyFont As Font
        Dim MyPenLigneFort As System.Drawing.Pen
        Dim MyPenLignes As System.Drawing.Pen
        Dim MyPenFines As System.Drawing.Pen
        'Batiment
        Dim Largeur As Double
        Dim Longueur As Double
        Dim lNeutre As Double = 0.0#
        'Fodf
        Dim Ox As Double
        Dim Oy As Double
        Dim Fx As Double
        Dim Fy As Double
        'texte
        Dim DimFleche As Double
        Dim Ym As Double = 0.0#

#End Region

#Region "Initialisations"
        Largeur = MyBatiment.Largeur
        Longueur = MyBatiment.Longueur
        ' Arrow length is one fifteenth of the plan diagonal: Largeur 30 and Longueur 40 give a
        ' diagonal of 50 and DimFleche of about 3.33.
        DimFleche = Math.Sqrt(Math.Pow(Largeur, 2) + Math.Pow(Longueur, 2)) / 15
        'MARGES AFFICHAGE
        Ox = 0
        Oy = 0
        Fx = Largeur
        Fy = Longueur
        ' A margin of 1.5 * DimFleche on each side leaves room for an arrow whose tip sits half an
        ' arrow length outside the plan and whose tail reaches a full length further out.
        Fy += 1.5 * DimFleche
        Oy -= 1.5 * DimFleche
        Fx += 1.5 * DimFleche
        Ox -= 1.5 * DimFleche
        'STYLO
        MyPenLigneFort = New System.Drawing.Pen(Color.DarkBlue, 2)
        MyPenLignes = New System.Drawing.Pen(Color.Black, 1)
        MyPenLignes.DashStyle = Drawing2D.DashStyle.Dash
        MyPenFines = New System.Drawing.Pen(Color.Black, 1)
#End Region

        ' Maps the model window, origin (Ox, Oy) with size (Fx - Ox) by (Fy - Oy), onto the target
        ' pixel rectangle; every later drawing call depends on this mapping.
        ParametresAffichage(MyParAff, Ox, Oy, Fx - Ox, Fy - Oy, Width, Height, xLeft, yTop)
        'DESSIN paramétres de la toiture
        DrawToiture(MyGr, MyParAff, MyPenFines, MyPenLigneFort, MyPenFines, MyPenLignes, False, Pens.Black)
        'DESSIN VENT
        Select Case Angle
            Case 0
                ' For angle 0 the tip is placed above the top edge and the body extends further
                ' up, so the arrow points down at the building; the other cases mirror this on the
                ' right, bottom and left.
                DrawFlecheVent(MyGr, MyParAff, Angle, DimFleche, Largeur / 2, Longueur + DimFleche / 2)
            Case 90
                DrawFlecheVent(MyGr, MyParAff, Angle, DimFleche, Largeur + DimFleche / 2, Longueur / 2)
            Case 180
                DrawFlecheVent(MyGr, MyParAff, Angle, DimFleche, Largeur / 2, -DimFleche / 2)
            Case 270
                DrawFlecheVent(MyGr, MyParAff, Angle, DimFleche, -DimFleche / 2, Longueur / 2)
        End Select
        'DESSIN des pignons
        MyFont = New Font("Arial", 8)
        ' Gable A is labelled at the top edge and the last gable at Y = 0, which matches frames
        ' being measured from the Y = Longueur edge.
        AddTexte(MyGr, Brushes.Black, Bloc.Item("PIGNON") + " A", MyFont, 0.0#, Longueur, 0.0#, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
        AddTexte(MyGr, Brushes.Black, Bloc.Item("PIGNON") + " " + MyBatiment.IndiceDernierPignon, MyFont, 0.0#, 0.0#, 0.0#, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)

#Region "vidage des objets"
        MyPenLigneFort.Dispose()
        MyPenLignes.Dispose()
        MyPenFines.Dispose()
        MyFont.Dispose()
#End Region
    End Sub

    ''' <summary>
    ''' Draws a closed arrow outline from seven segments, with its tip at (x0, y0) and its body
    ''' running a length DimFleche in the direction (sin Angle, cos Angle). The arrow therefore
    ''' points back toward -(sin Angle, cos Angle).
    ''' </summary>
    Private Sub DrawFlecheVent(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal Angle As Double,
                               ByVal DimFleche As Double, ByVal x0 As Double, ByVal y0 As Double)

#Region "Declaration"
        Dim MyPenFleche As Pen
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim pi As Double
        'Batiment
        Dim DimTFleche As Double
        Dim DimEmpennage As Double
        Dim LargeurFleche As Double
#End Region

#Region "Initialisations"
        MyPenFleche = New Pen(Color.DarkRed, 2)
        ' Despite its name, pi holds the degrees-to-radians factor, so every angle below is given
        ' in degrees.
        pi = 0.017453292519943295
        DimTFleche = 0.34 * DimFleche
        ' Dividing by sin 45 degrees lets a barb drawn at 45 degrees reach exactly DimTFleche
        ' along the axis and DimTFleche sideways; for DimFleche 10, DimTFleche is 3.4, the barb is
        ' about 4.81 long and the shaft is 2.5 wide.
        DimEmpennage = DimTFleche / Math.Sin(45 * pi)
        LargeurFleche = 0.25 * DimFleche
#End Region

#Region "Traça du vent sur le replat"
        X1 = x0
        Y1 = y0
        ' First barb: from the tip out at Angle + 45 degrees. The next segment runs from the shaft
        ' edge, offset sideways by (cos Angle, -sin Angle) * LargeurFleche / 2, back to the end of
        ' this barb.
        X2 = x0 + DimEmpennage * Math.Sin((Angle + 45) * pi)
        Y2 = y0 + DimEmpennage * Math.Cos((Angle + 45) * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        X1 = x0 + DimTFleche * Math.Sin(Angle * pi) + LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y1 = y0 + DimTFleche * Math.Cos(Angle * pi) - LargeurFleche / 2 * Math.Sin(Angle * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        X1 = x0
        Y1 = y0
        X2 = x0 + DimEmpennage * Math.Sin((Angle - 45) * pi)
        Y2 = y0 + DimEmpennage * Math.Cos((Angle - 45) * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        X1 = x0 + DimTFleche * Math.Sin(Angle * pi) - LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y1 = y0 + DimTFleche * Math.Cos(Angle * pi) + LargeurFleche / 2 * Math.Sin(Angle * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        ' Tail cross-line at the full length DimFleche, followed by the two shaft sides running
        ' back to the base of the head at DimTFleche.
        X1 = x0 + DimFleche * Math.Sin(Angle * pi) - LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y1 = y0 + DimFleche * Math.Cos(Angle * pi) + LargeurFleche / 2 * Math.Sin(Angle * pi)
        X2 = x0 + DimFleche * Math.Sin(Angle * pi) + LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y2 = y0 + DimFleche * Math.Cos(Angle * pi) - LargeurFleche / 2 * Math.Sin(Angle * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        X2 = x0 + DimTFleche * Math.Sin(Angle * pi) - LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y2 = y0 + DimTFleche * Math.Cos(Angle * pi) + LargeurFleche / 2 * Math.Sin(Angle * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        X1 = x0 + DimFleche * Math.Sin(Angle * pi) + LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y1 = y0 + DimFleche * Math.Cos(Angle * pi) - LargeurFleche / 2 * Math.Sin(Angle * pi)
        X2 = x0 + DimTFleche * Math.Sin(Angle * pi) + LargeurFleche / 2 * Math.Cos(Angle * pi)
        Y2 = y0 + DimTFleche * Math.Cos(Angle * pi) - LargeurFleche / 2 * Math.Sin(Angle * pi)
        AddLigne(MyGr, MyPenFleche, X1, Y1, X2, Y2, MyParAff)
        MyPenFleche.Dispose()
#End Region

    End Sub

    ''' <summary>
    ''' Draws one long side in elevation, with the length along X and the height along Y, and
    ''' overlays the wall wind zones for the given angle. When the building has a parapet, it also
    ''' overlays the parapet zones with their net coefficients.
    ''' </summary>
    Public Sub DrawZoneLongPan(ByVal MyGr As Graphics, ByVal Angle As Double, ByVal lLongPan1 As Boolean, ByVal xLeft As Single, ByVal yTop As Single, ByVal Width As Single, ByVal Height As Single)

#Region "Declarations"
        Dim MyParAff As struc_Affichage
        Dim dA As Double
        Dim MyColor As Color
        Dim dL As Double
        Dim dB As Double
        Dim dH As Double
        Dim dHb As Double
        Dim Longueur As Double
        Dim MarginRatio As Double
        Dim MySolidBrush As SolidBrush
        Dim MySolidBrushNet As SolidBrush
        Dim MyFont As Font
        Dim MyPen As System.Drawing.Pen
        Dim tauxEchelleX As Double
        Dim eAct As enu_SurfaceVent
        Dim Xaff0 As Double
        Dim Yaff0 As Double
        Dim Xaff1 As Double
        Dim Yaff1 As Double
        Dim hAcrotere As Double
        Dim hLongPan As Double
        Dim lCpeLocalisee As Boolean
        Dim MyListZoneMurVent As New List(Of struc_ZoneMurVent)
        Dim MyListZoneAcrotere As List(Of struc_ZoneAcrotere) = Nothing
#End Region

#Region "Initialisations"
        MyFont = New Font("Arial", 8)
        MarginRatio = 0.2
        dA = DimensionBatPerpendiculaireVent(MyBatiment, Angle)
        dL = DimensionBatParalleleVent(MyBatiment, Angle)
        dB = VentHauteurMax(MyBatiment)
        ' dH is the smaller of the crosswind dimension and twice the maximum height; for dA 30 and
        ' dB 8 it is 16. It is passed to the zone builders with dA, dL and the ratio below.
        dH = Math.Min(dA, 2 * dB)
        Longueur = MyBatiment.Longueur
        hLongPan = VentHauteurHLongPan(MyBatiment)
        dHb = MyBatiment.HPoteaux
        If MyBatiment.lAcrotere Then
            hAcrotere = MyBatiment.HAcrotere
        Else
            hAcrotere = 0
        End If
        ' Height over along-wind depth; the facade zone builder receives it as its scale ratio.
        tauxEchelleX = dB / dL
        Xaff0 = 0
        Yaff0 = 0
        Xaff1 = MyBatiment.Longueur
        Yaff1 = dB
        ' MarginRatio 0.2 adds a tenth of the height below and above: dB 10 gives a vertical
        ' window from -1 to 11.
        Yaff0 = -Yaff1 * MarginRatio / 2
        Yaff1 = (1 + MarginRatio / 2) * Yaff1
        eAct = SurfaceVentLongPan(Angle, lLongPan1)
        ' The parapet list is only created when there is a parapet, and every later use is under
        ' the same lAcrotere test.
        If MyBatiment.lAcrotere Then MyListZoneAcrotere = New List(Of struc_ZoneAcrotere)
        ' Localised pressure coefficients are requested only under the French national annex
        ' standard.
        lCpeLocalisee = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
#End Region

        'ZONES
        ParametresAffichage(MyParAff, Xaff0, Yaff0, Xaff1 - Xaff0, Yaff1 - Yaff0, Width, Height, xLeft, yTop)
        'DESSIN LONGPAN
        DrawLongPan(MyGr, MyParAff, lLongPan1, MyBatiment)
        'DESSIN ZONES
        MyColor = ColorZoneCPe
        MySolidBrush = New SolidBrush(MyColor)
        MySolidBrushNet = New SolidBrush(ColorZoneCpNet)
        MyPen = New Pen(MyColor, 1)
        InitialiseZonesVentFacade(eAct, tauxEchelleX, dA, dL, dH, MyListZoneMurVent)
        If MyBatiment.lAcrotere Then
            InitialiseZonesVentAcrotere(lCpeLocalisee, eAct, MyBatiment.HAcrotere, MyBatiment.Longueur, dH, MyListZoneAcrotere)
            AddTexte(MyGr, MySolidBrushNet, Bloc.Item("PARAPET"), MyFont, 0, dHb + hAcrotere / 2, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
            AddTexte(MyGr, MySolidBrush, Bloc.Item("LONGPAN"), MyFont, 0, dHb / 2, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
        End If
        ' A single zone covers the whole side, so only its label and Cpe10 are centred, with no
        ' boundaries or dimension arrows.
        If MyListZoneMurVent.Count = 1 Then
            AddTexte(MyGr, MySolidBrush, MyListZoneMurVent(0).Label, MyFont, Longueur / 2, dHb / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
            AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(0).Cpe10, enu_TypeVariable.SansDimension, 2, 2, False), MyFont, Longueur / 2, dHb / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
        Else
            Dim eDir, Xa, Xf, Yc, Xc, Xm As Double
            Dim I As Integer
            ' Zones are laid out from the end the wind reaches first: X = 0 going right for angle
            ' 0 on long side 1 or angle 180 on long side 2, and otherwise from Longueur going
            ' left.
            If ((Angle = 0) AndAlso lLongPan1) OrElse ((Angle = 180) AndAlso Not lLongPan1) Then
                Xa = 0
                eDir = 1
            Else
                Xa = MyBatiment.Longueur
                eDir = -1
            End If
            Xc = Xa
            Yc = dB / 10
            For I = 0 To MyListZoneMurVent.Count - 1
                Xf = Xc
                Xm = Xc + eDir * MyListZoneMurVent(I).Largeur / 2
                Xc = Xc + eDir * MyListZoneMurVent(I).Largeur
                ' A boundary is drawn at the far edge of every zone except the last, whose far
                ' edge is the building end; widths 2, 8 and 30 from X = 0 give lines at 2 and 10
                ' and label centres at 1, 6 and 25.
                If I <> MyListZoneMurVent.Count - 1 Then AddLigne(MyGr, MyPen, Xc, 0, Xc, dHb, MyParAff)
                AddTexte(MyGr, MySolidBrush, MyListZoneMurVent(I).Label, MyFont, Xm, dHb / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
                AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(I).Cpe10, enu_TypeVariable.SansDimension, 2, 2, False), MyFont, Xm, dHb / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                ' Two-headed dimension arrow at a tenth of the height, spanning the zone, with its
                ' width written above it.
                AddFleche(MyGr, MyPen, Xf, Yc, Xc, Yc, MyParAff, True, True)
                AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(I).Largeur, enu_TypeVariable.Longueur, 3, 2, True), MyFont, Xm, Yc, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
            Next
        End If
        If MyBatiment.lAcrotere Then
            If MyListZoneAcrotere.Count = 1 Then
                AddTexte(MyGr, MySolidBrushNet, GetStringInUnit(MyListZoneAcrotere(0).CpeNet, enu_TypeVariable.SansDimension, 2, 1, False), MyFont, Longueur / 2, dHb + hAcrotere / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            Else
                ' Parapet zones are always laid out from X = 0 going right, whatever the wind
                ' side, each with a divider at its start drawn from the column top up to the
                ' long-side height.
                Dim Xa As Double = 0
                Dim MyPen1 As New Pen(ColorZoneCpNet)
                Dim J As Integer
                For J = 0 To MyListZoneAcrotere.Count - 1
                    AddLigne(MyGr, MyPen1, Xa, dHb, Xa, hLongPan, MyParAff)
                    AddTexte(MyGr, MySolidBrushNet, GetStringInUnit(MyListZoneAcrotere(J).CpeNet, enu_TypeVariable.SansDimension, 2, 1, False), MyFont, Xa + MyListZoneAcrotere(J).Largeur / 2, dHb + hAcrotere / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                    Xa += MyListZoneAcrotere(J).Largeur
                Next
                MyPen1.Dispose()
            End If
        End If

#Region "vidage des objets"
        MyPen.Dispose()
        MySolidBrush.Dispose()
        MySolidBrushNet.Dispose()
        MyFont.Dispose()
#End Region
    End Sub

    ''' <summary>
    ''' Draws the long-side outline up to VentHauteurHLongPan, a line at column height when a
    ''' parapet exists, and a dashed, named line at each frame.
    ''' </summary>
    Public Sub DrawLongPan(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal lLongPan1 As Boolean, ByVal MyBat As Cls_Batiment)

#Region "Declarations"
        Dim MyPenLinesBlack As New System.Drawing.Pen(Color.Black, 2)
        Dim MyPenTraitFins As New System.Drawing.Pen(Color.Black, 1)
        Dim MyPenCache As New System.Drawing.Pen(Color.DarkBlue, 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
        Dim MyFont As New Font("Arial", 7)
        Dim hLeft As Double
        Dim HautMax As Double
        Dim Xplan As Double
        Dim Xa As Double
        Dim Sens As Double
        Dim MyTeste As String
        Dim I As Integer
#End Region

#Region "Initialisations"
        hLeft = MyBat.HPoteaux
        HautMax = VentHauteurHLongPan(MyBat)
#End Region

        'DESSIN du batiment
        AddRectangle(MyGr, MyPenLinesBlack, 0, 0, MyBat.Longueur, HautMax, MyParAff)
        ' With a parapet the column height is below the outline top, so this line separates the
        ' wall from the parapet.
        If MyBat.lAcrotere Then AddLigne(MyGr, MyPenTraitFins, 0, hLeft, MyBat.Longueur, hLeft, MyParAff)
        'DESSIN des portiques
        If lLongPan1 Then
            Xa = 0
            Sens = 1
        Else
            Xa = MyBat.Longueur
            Sens = -1
        End If
        For I = 0 To MyBat.nbPortiques - 1
            Xplan = Xa + Sens * MyBat.Portiques(I).Position
            AddLigne(MyGr, MyPenCache, Xplan, 0, Xplan, hLeft, MyParAff)
            MyTeste = NomPortique(I)
            AddTexte(MyGr, Brushes.Black, MyTeste, MyFont, Xplan, 0, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)

        Next I

#Region "vidage des objets"
        MyPenLinesBlack.Dispose()
        MyPenCache.Dispose()
        MyFont.Dispose()
        MyPenTraitFins.Dispose()
#End Region
    End Sub

    ''' <summary>
    ''' Draws one gable in elevation, with the width along X, and overlays its wall wind zones using
    ''' the same layout as the long-side routine, in a fixed dark orange.
    ''' </summary>
    Public Sub DrawZonePignon(ByVal MyGr As Graphics, ByVal Angle As Double, ByVal lPignonA As Boolean, ByVal xLeft As Single, ByVal yTop As Single, ByVal Width As Single, ByVal Height As Single)

#Region "Declarations"
        Dim MyParAff As struc_Affichage
        Dim dA As Double
        Dim MyColor As Color
        Dim dL As Double
        Dim dB As Double
        Dim dH As Double
        Dim dHb As Double
        Dim dHa As Double
        Dim eAct As enu_SurfaceVent
        Dim MySolidBrush As SolidBrush
        Dim MyFont As Font
        Dim MyPen As System.Drawing.Pen
        Dim Largeur As Double
        Dim MarginRatio As Double
        Dim tauxEchelleX As Double
        Dim Xaff0 As Double
        Dim Yaff0 As Double
        Dim Xaff1 As Double
        Dim Yaff1 As Double
        Dim MyListZoneMurVent As New List(Of struc_ZoneMurVent)
#End Region

#Region "Initialisations"
        MyFont = New Font("Arial", 8)
        MarginRatio = 0.2
        dA = DimensionBatPerpendiculaireVent(MyBatiment, Angle)
        dL = DimensionBatParalleleVent(MyBatiment, Angle)
        dB = VentHauteurMax(MyBatiment)
        dH = Math.Min(dA, 2 * dB)
        Largeur = MyBatiment.Largeur
        dHb = MyBatiment.HPoteaux
        ' The labels are centred at half the wall height including any parapet, rather than half
        ' the column height.
        dHa = dHb
        If MyBatiment.lAcrotere Then dHa += MyBatiment.HAcrotere
        tauxEchelleX = dB / dL
        Xaff0 = 0
        Yaff0 = 0
        Xaff1 = MyBatiment.Largeur
        Yaff1 = dB
        Yaff0 = -Yaff1 * MarginRatio / 2
        Yaff1 = (1 + MarginRatio / 2) * Yaff1
        eAct = SurfaceVentPignon(Angle, lPignonA)
#End Region

        'ZONES
        ParametresAffichage(MyParAff, Xaff0, Yaff0, Xaff1 - Xaff0, Yaff1 - Yaff0, Width, Height, xLeft, yTop)
        'DESSIN LONGPAN
        DrawPignon(MyGr, MyParAff, lPignonA, MyBatiment)
        'DESSIN ZONES
        InitialiseZonesVentFacade(eAct, tauxEchelleX, dA, dL, dH, MyListZoneMurVent)
        MyColor = Color.DarkOrange
        MySolidBrush = New SolidBrush(MyColor)
        MyPen = New Pen(MyColor, 1)
        If MyListZoneMurVent.Count = 1 Then
            AddTexte(MyGr, MySolidBrush, MyListZoneMurVent(0).Label, MyFont, Largeur / 2, dHa / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
            AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(0).Cpe10, enu_TypeVariable.SansDimension, 2, 2, False), MyFont, Largeur / 2, dHa / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
        Else
            Dim Sens, Xa, Xf, Yc, Xc, Xm As Double
            Dim I As Integer
            ' Zones start from X = 0 going right for angle 90 on gable A or angle 270 on the other
            ' gable, and otherwise from Largeur going left.
            If ((Angle = 90) AndAlso lPignonA) OrElse ((Angle = 270) AndAlso Not lPignonA) Then
                Xa = 0
                Sens = 1
            Else
                Xa = MyBatiment.Largeur
                Sens = -1
            End If
            Xc = Xa
            Yc = dB / 10
            For I = 0 To MyListZoneMurVent.Count - 1
                Xf = Xc
                Xm = Xc + Sens * MyListZoneMurVent(I).Largeur / 2
                Xc = Xc + Sens * MyListZoneMurVent(I).Largeur
                ' A zone boundary line reaches up to HauteurPignon evaluated at Xa + Sens * Xc;
                ' with Xa 0 and Sens 1 that is the gable height at Xc.
                If I <> MyListZoneMurVent.Count - 1 Then AddLigne(MyGr, MyPen, Xc, 0, Xc, MyBatiment.HauteurPignon(Xa + Sens * Xc, True), MyParAff)
                AddTexte(MyGr, MySolidBrush, MyListZoneMurVent(I).Label, MyFont, Xm, dHa / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
                AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(I).Cpe10, enu_TypeVariable.SansDimension, 2, 2, False), MyFont, Xm, dHa / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                AddFleche(MyGr, MyPen, Xf, Yc, Xc, Yc, MyParAff, True, True)
                AddTexte(MyGr, MySolidBrush, GetStringInUnit(MyListZoneMurVent(I).Largeur, enu_TypeVariable.Longueur, 3, 2, True), MyFont, Xm, Yc, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
            Next
        End If
#Region "vidage des objets"
        MyPen.Dispose()
        MySolidBrush.Dispose()
        MyFont.Dispose()
#End Region
    End Sub

    ''' <summary>
    ''' Draws the gable outline: side walls, ground line, optional parapet, the two roof slopes of
    ''' each span meeting at its ridge, and a dashed, numbered line at each column.
    ''' </summary>
    Public Sub DrawPignon(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal lPignonA As Boolean, ByVal MyBat As Cls_Batiment)

#Region "Declarations"
        Dim MyPenLinesBlack As New System.Drawing.Pen(Color.Black, 2)
        Dim MyPenCache As New System.Drawing.Pen(Color.DarkBlue, 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
        Dim MyFont As New Font("Arial", 7)
        Dim HautMax As Double
        Dim hauteur As Double
        Dim hauteurA As Double
        Dim hAcrot As Double
        Dim Xpign As Double
        Dim lAcrot As Boolean
        Dim I As Integer
        Dim J As Double
        Dim Sens As Double
        Dim K As Integer
        Dim P As Double
        Dim XFaitage As Double
        Dim hFaitage As Double
        Dim XPortique As Double
        Dim MyTeste As String
#End Region

#Region "Initialisations"
        hauteur = MyBat.HPoteaux
        hAcrot = MyBat.HAcrotere
        HautMax = VentHauteurMax(MyBat)
        lAcrot = MyBat.lAcrotere
        ' Gable A is drawn mirrored: Xpign = Largeur with Sens = -1 sends a column at 5 on a 20
        ' wide building to X = 15.
        If lPignonA Then
            Xpign = MyBat.Largeur
            Sens = -1
        Else
            Xpign = 0
            Sens = 1
        End If
#End Region

        'DESSIN
        AddLigne(MyGr, MyPenLinesBlack, 0, 0, 0, hauteur, MyParAff)
        AddLigne(MyGr, MyPenLinesBlack, MyBat.Largeur, 0, MyBat.Largeur, hauteur, MyParAff)
        AddLigne(MyGr, MyPenLinesBlack, 0, 0, MyBat.Largeur, 0, MyParAff)
        If lAcrot Then
            AddLigne(MyGr, MyPenLinesBlack, 0, hauteur, 0, hauteur + hAcrot, MyParAff)
            AddLigne(MyGr, MyPenLinesBlack, MyBat.Largeur, hauteur, MyBat.Largeur, hauteur + hAcrot, MyParAff)
            AddLigne(MyGr, MyPenLinesBlack, 0, hauteur + hAcrot, MyBat.Largeur, hauteur + hAcrot, MyParAff)
            hauteurA = hauteur + hAcrot
        Else
            hauteurA = hauteur
        End If
        ' Gable A takes its roof geometry from the first frame and the other gable from the last
        ' frame.
        If lPignonA Then
            K = 0
        Else
            K = MyBat.nbPortiques - 1
        End If

        For I = 0 To MyBat.nbTravees - 1
            ' The outer slopes start at the wall line and end at Largeur rather than at column
            ' positions, so they meet the wall verticals drawn above.
            If I = 0 Then
                P = Xpign + Sens * 0
            Else
                P = Xpign + Sens * MyBat.Portiques(K).Poteaux(I).Position
            End If
            J = hauteur
            ' The ridge sits at fraction pFaitage of span I, then is mirrored: a span from 0 to 20
            ' with pFaitage 0.5 on gable A gives 20 - 10 = 10.
            XFaitage = Xpign + Sens * (MyBat.Portiques(K).Poteaux(I).Position + MyBat.Portiques(K).pFaitage(I) * (MyBat.Portiques(K).Poteaux(I + 1).Position - MyBat.Portiques(K).Poteaux(I).Position))
            hFaitage = MyBat.Portiques(K).HFaitage(I)
            AddLigne(MyGr, MyPenLinesBlack, P, J, XFaitage, hFaitage, MyParAff)
            If I = MyBat.nbTravees - 1 Then
                P = Xpign + Sens * MyBat.Largeur
            Else
                P = Xpign + Sens * MyBat.Portiques(K).Poteaux(I + 1).Position
            End If
            AddLigne(MyGr, MyPenLinesBlack, P, J, XFaitage, hFaitage, MyParAff)
        Next I
        ' Columns run from 0 to nbTravees, one more than the spans, and are numbered from 1.
        For I = 0 To MyBat.nbTravees
            XPortique = Xpign + Sens * MyBat.Portiques(K).Poteaux(I).Position
            AddLigne(MyGr, MyPenCache, XPortique, 0, XPortique, hauteur, MyParAff)
            MyTeste = CType(I + 1, String)
            AddTexte(MyGr, Brushes.Black, MyTeste, MyFont, XPortique, 0, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
        Next I

#Region "vidage des objets"
        MyPenLinesBlack.Dispose()
        MyPenCache.Dispose()
        MyFont.Dispose()
#End Region

    End Sub

#End Region

End Module
