' Builds the wind-load parts of the calculation note and draws the roof pressure zones.
' EditeActionVentPoutresPortiques sets up and prints the pressure-coefficient configurations. It
' then works out each rafter piece's sloped length and cosine. For every configuration and portal,
' it gets distributed loads from ActionVentPoutres and prints them through the header and row
' helpers. EditeZonesVentToiture prints the Cpe zone table for a flat or pitched roof, one row per
' distinct zone label, or two rows when a zone has two Cpe values. All printing shares
' MyNote.nbLignes against a 56-line page: each table opens with its header, is closed by
' FinTableauNdC, and is reopened with a header after a page break. DrawZoneToiture computes the
' roof zones for a wind angle and draws them over the roof outline.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports ELNEVIK_PTP.Elnevik_Translat_PTP
Imports System.Math
Imports ELNEVIK_PTP.elnevik_OutilsDessin_PTP
Imports ELNEVIK_PTP.Elnevik_Common_PTP

Partial Module Mod_NoteCalculVent


    ''' <summary>
    ''' Edition des résultats
    ''' </summary>
    ''' <param name="qP">
    ''' Pression dynamique de référence (Pa)</param>
    ''' <param name="CsCd"></param>
    ''' <param name="Cpi"></param>
    ''' <param name="kCorCor"></param>
    ''' <param name="ZonesToit"></param>
    ''' <param name="nCasFGH">
    ''' Numéro du cas FGH à éditer</param>
    ''' <param name="nCasIJ">
    ''' Numéro du cas IJ à éditer</param>
    ''' <remarks></remarks>
    Private Sub EditeActionVentPoutresPortiques(qP As Double, CsCd As Double, Cpi As List(Of Double), kCorCor As Double, ZonesToit As List(Of struc_ZoneToitureVent), nCasFGH As Integer, nCasIJ As Integer)
        Dim Alpha As Double
        Dim LinCh() As List(Of struc_ChargeRepartie) = Nothing
        Dim CosAngle() As Double
        Dim LPort() As Double
        Dim Fleche As Double
        Dim ipt As Integer
        Dim i As Integer
        Dim Histo As Double
        Dim LargueurXP As Double
        Dim LCumulee As Single
        Dim LCol() As Single
        Dim EditTitre As Boolean
        Dim xP As Double
        Dim xS As Double
        Dim xF As Double
        Dim indcol As Integer
        Dim indPort As Integer
        Dim iPoutre As Integer
        Dim iVers As Integer
        Dim pVent As Double
        Dim ConfigsCP As List(Of struc_ConfigurationCP)
        Dim AddCoeffsCP As Boolean

        ' Column widths in note units: 8 + 6 × 10 = 68, which is the total LCumulee passed to
        ' every row of the portal table.
        ReDim LCol(0 To 6)
        LCol(0) = 8
        LCol(1) = 10
        LCol(2) = 10
        LCol(3) = 10
        LCol(4) = 10
        LCol(5) = 10
        LCol(6) = 10

        LCumulee = 68

        EditTitre = False
        ConfigsCP = New List(Of struc_ConfigurationCP)
        ipt = 0
        pVent = kCorCor

        ' True only when there is more than one FGH/IJ combination, e.g. 2 × 1 = 2 > 1; with 1 × 1
        ' it stays False.
        AddCoeffsCP = (nCasFGH * nCasIJ > 1)

        '------------------ Initialisations pour l'édition des tableaux d'efforts VENT --------------'
        '-----------------------------------------------------------------------------------------'
        InitialiseConfigurations(nCasFGH,
                                 nCasIJ,
                                 Cpi,
                                 ConfigsCP)

        ' ConfigsCP is created empty above and handed to InitialiseConfigurations before it is
        ' printed here and iterated below; this order must be kept.
        EditeConfigurationsCoefficientsCP(ConfigsCP,
                                          AddCoeffsCP)
        SautePageNdC()

        'Calcul des longueurs piéces (haut et bas) 
        Dim nbCpl As Integer = MyBatiment.nbTravees * 2
        ' Each bay has two rafter pieces: index 2i runs from the left post to the ridge and 2i+1
        ' from the ridge to the right post, so 3 bays give 6 entries.
        ReDim LPort(0 To nbCpl - 1)
        ReDim CosAngle(0 To nbCpl - 1)
        ' LargueurXP holds the post (eave) height; below, Fleche is the ridge height minus this
        ' value.
        LargueurXP = MyBatiment.HPoteaux

        For i = 0 To MyBatiment.nbTravees - 1
            ' The first bay starts at x = 0 and the last ends at the building width. Interior bay
            ' limits come from the post positions of portal 0, so these lengths and cosines are
            ' reused for every portal.
            If i = 0 Then
                xP = 0
            Else
                xP = MyBatiment.Portiques(0).Poteaux(i).Position
            End If
            If i = MyBatiment.nbTravees - 1 Then
                xS = MyBatiment.Largeur
            Else
                xS = MyBatiment.Portiques(0).Poteaux(i + 1).Position
            End If
            ' Ridge position by fraction of the bay: xP = 0, xS = 20, pFaitage = 0.5 gives xF =
            ' 10.
            xF = xP + (xS - xP) * MyBatiment.Portiques(0).pFaitage(i)

            Histo = MyBatiment.Portiques(0).HFaitage(i)
            Fleche = Histo - LargueurXP

            indcol = i * 2

            ' Sloped length from run and rise: run 10, rise 1 gives sqrt(101) ≈ 10.05; Alpha =
            ' Atan(0.1) ≈ 5.71°, so the cosine ≈ 0.995.
            LPort(indcol) = Sqrt((xF - xP) ^ 2 + Fleche ^ 2)
            Alpha = Atan(Fleche / (xF - xP))
            CosAngle(indcol) = Cos(Alpha)

            indcol = indcol + 1
            LPort(indcol) = Sqrt((xS - xF) ^ 2 + Fleche ^ 2)
            Alpha = Atan(Fleche / (xS - xF))
            CosAngle(indcol) = Cos(Alpha)
        Next i

        i = 0

        AddTitreNdC(3, Bloc("PORTALACTIONS"))

        For i = 0 To ConfigsCP.Count - 1
            ' Before each configuration, reserves room for its title (1.1), two header rows and
            ' five body rows, so a table is not started at the foot of a page.
            If MyNote.nbLignes + 1.1 + 2 * HLIGNEENTETETABLE + 5 * HLIGNETABLE > 56 Then
                SautePageNdC()
            End If
            ' Configurations are numbered from 1 in the note.
            AddLigneNDC(TABW3 & "\U\I" & Bloc("CONFIGURATION") & " no " & i + 1 & "\i\u")
            SauteLigneNdC()

            EnteteTableActionPortiqueToiture(LCol, LCumulee)

            For indPort = 0 To MyBatiment.nbPortiques - 1
                ' The loops below read LinCh(iPoutre) for every piece index from 0 to nbCpl - 1,
                ' so the array returned for this portal must cover all of them.
                ActionVentPoutres(MyBatiment, indPort, qP, CsCd, ConfigsCP(i).Cpi, ZonesToit, ConfigsCP(i).CasFGH, ConfigsCP(i).CasIJ, LinCh)

                For iPoutre = 0 To nbCpl - 1
                    For iVers = 0 To LinCh(iPoutre).Count - 1

                        ' A page break in the middle of a table closes it, starts a new page and
                        ' repeats the header. EditTitre makes the next row show its portal and
                        ' piece labels again.
                        If MyNote.nbLignes + HLIGNETABLE > 56 Then
                            FinTableauNdC()
                            SautePageNdC()
                            EnteteTableActionPortiqueToiture(LCol, LCumulee)
                            EditTitre = True
                        End If

                        ' The portal name shows only on a portal's first row (piece 0, segment 0),
                        ' and the piece number only on each piece's first segment, unless a page
                        ' break has just occurred. The loaded length is Pos2 - Pos1. The last-row
                        ' flag is set on the portal's final segment, or when the following row
                        ' would not fit on the page.
                        LigneTableActionPortiqueToiture(LCol, LCumulee, indPort, Not (Not EditTitre AndAlso (iPoutre <> 0 OrElse iVers <> 0)), iPoutre, Not (Not EditTitre AndAlso iVers <> 0), LinCh(iPoutre)(iVers).q1, (LinCh(iPoutre)(iVers).Pos2 - LinCh(iPoutre)(iVers).Pos1), LinCh(iPoutre)(iVers).Pos1, LinCh(iPoutre)(iVers).Pos2, CosAngle(iPoutre), iPoutre = nbCpl - 1 AndAlso iVers = LinCh(iPoutre).Count - 1 OrElse MyNote.nbLignes + 2 * HLIGNETABLE > 56)
                        ' Cleared after one row so that labels are repeated only once after a
                        ' break.
                        EditTitre = False
                    Next
                Next

            Next indPort

            ' Each configuration gets its own table, closed here.
            FinTableauNdC()

        Next i

    End Sub

    Private Sub LigneTableActionPortiqueToiture(LCol() As Single, LCum As Single, IndPort As Integer, lIndPort As Boolean, iVers As Integer, lIndVers As Boolean, fLin As Double, LongCharge As Double, So As Double, Se As Double, CosAngle As Double, lLast As Boolean)

        Dim LabelPortal As String
        Dim Vertical, Perpend As Double

        ' Force from the line load times the loaded length, e.g. 500 N/m over 4 m gives 2000 N.
        ' With cos 0.995, Perpend ≈ 1990 N, printed as 2.00 and 1.99 kN after division by 1000.
        Vertical = fLin * LongCharge
        Perpend = Vertical * CosAngle

        InitLigneTableauNdC(7, HLIGNETABLE, LCum, False, False, lLast)

        ' Callers pass False to leave the cell blank, so a portal's name appears once over its
        ' rows.
        If lIndPort Then
            LabelPortal = NomPortique(IndPort)
        Else
            LabelPortal = ""
        End If
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Centre, LabelPortal)

        ' The iVers parameter receives the piece index from the caller and is printed 1-based.
        If lIndVers Then
            LabelPortal = CStr(iVers + 1)
        Else
            LabelPortal = ""
        End If
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, LabelPortal)

        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(fLin, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(So, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(Se, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, GetStringInUnit(Perpend / 1000, enu_TypeVariable.SansDimension, 3, 2, False))
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, GetStringInUnit(Vertical / 1000, enu_TypeVariable.SansDimension, 3, 2, False))

    End Sub

    Private Sub EnteteTableActionPortiqueToiture(LCol() As Single, LCum As Single)

        ' Two header rows: first the quantity names, then the units (N/m, m, kN). The second row
        ' is flagged as the header's last row.
        MyNote.AddLigneInRapport("\TABLEAU 20")
        InitLigneTableauNdC(7, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("PORTAL"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("VERSANT"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "f\-lin\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "s\-o\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "s\-e\=")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "F\-Perp\=")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "F\-Vert\=")

        InitLigneTableauNdC(7, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "(N/m)")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(LCol(5), 4, PositionTexteInCell.Centre, "(kN)")
        AddCellTableauNdC(LCol(6), 4, PositionTexteInCell.Centre, "(kN)")

    End Sub

#Region "Choix d'un efficaille"

#Region "Génération des zones cpe"

    ''' <summary>
    ''' Header of the pitched-roof zone table, with five columns: slope, angle, zone, area and Cpe.
    ''' </summary>
    Private Sub EnteteZoneVentToitureVersants(LCol() As Double, NCol As Integer, LCum As Double)

        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(NCol, HLIGNEENTETETABLE, LCum, True, True, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Centre, Bloc("SLOPE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("ANGLE") & " (°)")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, Bloc("ZONECPE"))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, Bloc("AREA") & " (m\+2\=)")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "C\-pe\=")

    End Sub

    ''' <summary>
    ''' Header of the flat-roof zone table, with three columns: zone, area and Cpe.
    ''' </summary>
    Private Sub EnteteZoneVentToiturePlate(LCol() As Double, NCol As Integer, LCum As Double)

        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(NCol, HLIGNEENTETETABLE, LCum, True, True, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Centre, Bloc("ZONECPE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("AREA") & " (m\+2\=)")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "C\-pe\=")

    End Sub

    Private Sub AddLigneTableauCpeToiturePlate(LCol() As Double, NCol As Integer, LCum As Double,
                                               lDoubleLigne As Boolean, lFirstLigneZone As Boolean,
                                               LabelZone As String, Cpe As Double, Largeur As Double, Longueur As Double)

        Dim ColSup As Integer = 0
        Dim ColMod As Integer = 0

        ' The first row of a zone that has two Cpe values keeps the base cell code. Every other
        ' row adds 8 to it.
        If lFirstLigneZone AndAlso lDoubleLigne Then
            ColSup = 0
        Else
            ColSup = 8
        End If

        InitLigneTableauNdC(NCol,
                                 HLIGNETABLE,
                                 LCum,
                                 False,
                                 False,
                                 False)

        ' The second row of a two-value zone leaves the label and area blank and only prints the
        ' second Cpe.
        If lFirstLigneZone Then
            AddCellTableauNdC(LCol(0), 5 + ColSup, PositionTexteInCell.Centre, LabelZone)
            ' Cos(0) = 1, so the area is simply Largeur × Longueur, e.g. 3 × 5 = 15 m².
            AddCellTableauNdC(LCol(1), 4 + ColSup, PositionTexteInCell.Centre, GetStringInUnit(Largeur * Longueur / Cos(0), enu_TypeVariable.SansDimension, 3, 2, False))
        Else
            AddCellTableauNdC(LCol(0), 5 + ColSup, PositionTexteInCell.Centre, "")
            AddCellTableauNdC(LCol(1), 4 + ColSup, PositionTexteInCell.Centre, "")
        End If
        AddCellTableauNdC(LCol(2), 4 + ColSup, PositionTexteInCell.Centre, GetStringInUnit(Cpe, enu_TypeVariable.SansDimension, 3, 2, False))

    End Sub

    Private Sub AddLigneTableauCpeToiture(LCol() As Double, NCol As Integer, LCum As Double,
                                          lDoubleLigne As Boolean, lFirstLigneZone As Boolean, lFirstZoneVersant As Boolean, lLastZoneVersant As Boolean,
                                          IndVersant As Integer, AlphaVersant As Double,
                                          LabelZone As String, Largeur As Double, Longueur As Double, Cpe As Double)

        Dim ColSup As Integer = 0
        Dim ColMod As Integer = 0
        Dim lastColVersant As Boolean
        Dim firstColVersant As Boolean
        Dim LabelIndVersant As String
        Dim LabelAngleVersant As String

        ' Slope number and angle are printed only on the rows of the slope's first zone.
        ' lastColVersant reduces to lLastZoneVersant And Not (lDoubleLigne And lFirstLigneZone).
        If lFirstZoneVersant Then
            lastColVersant = Not (lDoubleLigne AndAlso lFirstLigneZone OrElse Not lLastZoneVersant)
            firstColVersant = lFirstLigneZone
            InitLigneTableauNdC(NCol,
                                 HLIGNETABLE,
                                 LCum,
                                 False,
                                 firstColVersant,
                                 lastColVersant)
            LabelIndVersant = CStr(IndVersant)
            LabelAngleVersant = GetStringInUnit(AlphaVersant, enu_TypeVariable.SansDimension, 3, 2, False)
        Else
            ' Rows after the slope's first zone use the two-argument form of InitLigneTableauNdC.
            InitLigneTableauNdC(NCol,
                                 HLIGNETABLE)
            LabelIndVersant = ""
            LabelAngleVersant = ""
        End If

        ' Same rule as for flat roofs: the base cell code applies only to the first row of a
        ' two-value zone, and 8 is added otherwise.
        If lFirstLigneZone AndAlso lDoubleLigne Then
            ColSup = 0
        Else
            ColSup = 8
        End If

        ' Simplifies to: the last zone of the slope and this is that zone's final row (the second
        ' row of a double, or a single row). The slope and angle cells then get +8 to close the
        ' slope's block.
        If lLastZoneVersant AndAlso ((lDoubleLigne AndAlso Not lFirstLigneZone) OrElse Not (lDoubleLigne OrElse Not lFirstLigneZone)) Then
            ColMod = 8
        End If

        If lFirstLigneZone Then
            AddCellTableauNdC(LCol(0), 5 + ColMod, PositionTexteInCell.Centre, LabelIndVersant)
            AddCellTableauNdC(LCol(1), 4 + ColMod, PositionTexteInCell.Centre, LabelAngleVersant)
            AddCellTableauNdC(LCol(2), 4 + ColSup, PositionTexteInCell.Centre, LabelZone)
            ' Plan area converted to sloped area, with degrees turned into radians: 4 × 5 at 30°
            ' gives 20 / 0.866 ≈ 23.09 m².
            AddCellTableauNdC(LCol(3), 4 + ColSup, PositionTexteInCell.Centre, GetStringInUnit(Largeur * Longueur / Cos(AlphaVersant * PI / 180), enu_TypeVariable.SansDimension, 3, 2, False))
        Else
            AddCellTableauNdC(LCol(0), 5 + ColMod, PositionTexteInCell.Centre, "")
            AddCellTableauNdC(LCol(1), 4 + ColMod, PositionTexteInCell.Centre, "")
            AddCellTableauNdC(LCol(2), 4 + ColSup, PositionTexteInCell.Centre, "")
            AddCellTableauNdC(LCol(3), 4 + ColSup, PositionTexteInCell.Centre, "")
        End If
        AddCellTableauNdC(LCol(4), 4 + ColSup, PositionTexteInCell.Centre, GetStringInUnit(Cpe, enu_TypeVariable.SansDimension, 3, 2, False))

    End Sub

    ''' <summary>
    ''' Imprime dans la note, le tableau d'attribution des zones CPE
    ''' </summary>
    ''' <param name="ZonesToit">
    ''' Liste des zones toiture</param>
    ''' <remarks></remarks>
    Private Sub EditeZonesVentToiture(ZonesToit As List(Of struc_ZoneToitureVent), nbVersant As Integer, lToiturePlate As Boolean)

        ' Flat roofs get a three-column table without slope data; otherwise zones are grouped by
        ' slope.
        If lToiturePlate Then
            EditeZonesVentToiturePlate(ZonesToit)
        Else
            EditeZonesVentToitureVersant(ZonesToit, nbVersant)
        End If

    End Sub

    ''' <summary>
    ''' Imprime dans la note, le tableau d'attribution des zones CPE
    ''' </summary>
    ''' <param name="ZonesToit">
    ''' Liste des zones toiture</param>
    ''' <remarks></remarks>
    Private Sub EditeZonesVentToiturePlate(ZonesToit As List(Of struc_ZoneToitureVent))
        Dim AttribZone As Dictionary(Of String, Boolean)
        Dim Col() As Double
        Dim lstNomZones As List(Of String)
        Dim lDoubleLigneZoneCoeffCP As Boolean
        Dim LCum As Double
        Dim NCol As Integer
        Dim i As Integer

        Dim c As Integer
        Dim l As Integer

        ReDim Col(0 To 2)
        Col(0) = 10
        Col(1) = 10
        Col(2) = 10
        LCum = 30
        NCol = 3

        AttribZone = New Dictionary(Of String, Boolean)
        lstNomZones = New List(Of String)

        'Nom de toutes les zones (lettre majuscules de 'A' à 'J')
        AttribZone.Clear()
        lstNomZones.Clear()
        ' Zone labels are limited to A–J. Reading AttribZone with any other label throws
        ' KeyNotFoundException.
        For c = AscW("A") To AscW("J")
            AttribZone.Add(Chr(c), False)
            lstNomZones.Add(Chr(c))
        Next c

        'Au départ aucune zone n'est attribuée
        For l = 0 To lstNomZones.Count - 1
            AttribZone(lstNomZones(l)) = False
        Next l
        'On récupére les zones utilisées par sommation sur tous les versants
        For i = 0 To ZonesToit.Count - 1
            ' Attribution zone utilisée par au moins une surface décrite
            If AttribZone(ZonesToit(i).Label) = False Then
                AttribZone(ZonesToit(i).Label) = True
            End If
        Next i

        AddTitreNdC(3, Bloc("CPEFACTOR"))

        AddLigneNDC(TABW3 & Bloc("FLATROOF"))

        ' Counts one row per zone; second rows of two-value zones are not counted in this check.
        If MyNote.nbLignes + HLIGNEENTETETABLE + ZonesToit.Count * HLIGNETABLE > 56 Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If

        EnteteZoneVentToiturePlate(Col, NCol, LCum)

        For i = 0 To ZonesToit.Count - 1
            ' Exactly two Cpe10 values produce a second row. Cpe10(0) must exist for every zone.
            lDoubleLigneZoneCoeffCP = ZonesToit(i).Cpe10.Count = 2
            AddLigneTableauCpeToiturePlate(Col, NCol, LCum, lDoubleLigneZoneCoeffCP, True, ZonesToit(i).Label, ZonesToit(i).Cpe10(0), ZonesToit(i).Largeur, ZonesToit(i).Longueur)
            If lDoubleLigneZoneCoeffCP Then
                AddLigneTableauCpeToiturePlate(Col, NCol, LCum, lDoubleLigneZoneCoeffCP, False, ZonesToit(i).Label, ZonesToit(i).Cpe10(1), ZonesToit(i).Largeur, ZonesToit(i).Longueur)
            End If
            AttribZone(ZonesToit(i).Label) = True

        Next i

        FinTableauNdC()

    End Sub

    ''' <summary>
    ''' Imprime dans la note, le tableau d'attribution des zones CPE
    ''' </summary>
    ''' <param name="ZonesToit">
    ''' Liste des zones toiture</param>
    ''' <remarks></remarks>
    Private Sub EditeZonesVentToitureVersant(ZonesToit As List(Of struc_ZoneToitureVent), nbVersant As Integer)
        Dim AttribZone As Dictionary(Of String, Boolean)
        Dim nCpePorVersant() As Integer
        Dim Col() As Double
        Dim lstNomZones As List(Of String)
        Dim lDoubleLigneZoneCoeffCP As Boolean
        Dim LCum As Double
        Dim lFirstLineZone As Boolean
        Dim lLastZoneVersant As Boolean
        Dim nlignesTotal() As Integer
        Dim NCol As Integer
        Dim i As Integer

        Dim j As Integer
        Dim Versant As Integer
        Dim c As Integer
        Dim l As Integer

        ReDim Col(0 To 4)
        Col(0) = 10
        Col(1) = 10
        Col(2) = 10
        Col(3) = 10
        Col(4) = 10
        LCum = 50
        NCol = 5

        AttribZone = New Dictionary(Of String, Boolean)
        lstNomZones = New List(Of String)

        ' Slopes are numbered from 1 in IndVersant while these arrays are 0-based, hence the "- 1"
        ' indexing throughout.
        ReDim nlignesTotal(0 To nbVersant - 1)
        ReDim nCpePorVersant(0 To nbVersant - 1)

        For Versant = 0 To nbVersant - 1
            nlignesTotal(Versant) = 0
            ' Starting at -1 lets the first increment give 0, which marks the slope's first zone.
            nCpePorVersant(Versant) = -1
        Next

        'Nom de toutes les zones (lettre majuscules de 'A' à 'J')
        AttribZone.Clear()
        lstNomZones.Clear()
        For c = AscW("A") To AscW("J")
            AttribZone.Add(Chr(c), False)
            lstNomZones.Add(Chr(c))
        Next c

        'Calcul du nombre de version CPE par versant
        For j = 0 To nbVersant
            'Au départ aucune zone n'est attribuée
            For l = 0 To lstNomZones.Count - 1
                AttribZone(lstNomZones(l)) = False
            Next l
            'On récupére les zones utilisées par sommation sur tous les versants
            For i = 0 To ZonesToit.Count - 1
                ' Attribution zone utilisée par au moins une surface décrite
                If ZonesToit(i).IndVersant = j Then
                    If AttribZone(ZonesToit(i).Label) = False Then
                        nlignesTotal(ZonesToit(i).IndVersant - 1) += 1
                        AttribZone(ZonesToit(i).Label) = True
                    End If
                End If
            Next
        Next j

        AddTitreNdC(3, Bloc("CPEFACTOR"))

        ' Reserves the header plus three rows before the table starts.
        If MyNote.nbLignes + HLIGNEENTETETABLE + 3 * HLIGNETABLE > 56 Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If

        EnteteZoneVentToitureVersants(Col, NCol, LCum)

        For Versant = 1 To nbVersant

            ' If a whole slope's distinct zones do not fit, the table is closed and its header
            ' repeated on a new page, so a slope is kept together. Second rows are not counted
            ' here.
            If MyNote.nbLignes + nlignesTotal(Versant - 1) * HLIGNETABLE > 56 Then
                FinTableauNdC()
                SautePageNdC()
                EnteteZoneVentToitureVersants(Col, NCol, LCum)
            End If

            ' Reset per slope so that only the first surface with a given label on this slope is
            ' printed.
            For l = 0 To lstNomZones.Count - 1
                AttribZone(lstNomZones(l)) = False
            Next l

            For i = 0 To ZonesToit.Count - 1
                If ZonesToit(i).IndVersant = Versant Then
                    ' Attribution zone utilisée par au moins une surface décrite
                    ' Rq.: comme chaque surface appartient à un versant 
                    ' on n'est pas obligé de consulter la zone de toiture
                    If AttribZone(ZonesToit(i).Label) = False Then
                        nCpePorVersant(Versant - 1) += 1
                        ' With 3 distinct zones, the counter takes 0, 1 and 2: 0 marks the first
                        ' zone and 2 the last.
                        lFirstLineZone = nCpePorVersant(Versant - 1) = 0
                        lLastZoneVersant = nCpePorVersant(Versant - 1) = nlignesTotal(Versant - 1) - 1
                        lDoubleLigneZoneCoeffCP = ZonesToit(i).Cpe10.Count = 2
                        ' The fifth argument True marks the zone's first row. lFirstLineZone goes
                        ' into the slope-first parameter, and lLastZoneVersant into the slope-last
                        ' parameter.
                        AddLigneTableauCpeToiture(Col, NCol, LCum, lDoubleLigneZoneCoeffCP, True,
                                                  lFirstLineZone, lLastZoneVersant, ZonesToit(i).IndVersant, ZonesToit(i).AlphaVersant,
                                           ZonesToit(i).Label, ZonesToit(i).Largeur, ZonesToit(i).Longueur, ZonesToit(i).Cpe10(0))
                        If lDoubleLigneZoneCoeffCP Then
                            ' Only Cpe10(1) matters on this row. Its label and area cells are
                            ' blanked because the zone-first flag is False.
                            AddLigneTableauCpeToiture(Col, NCol, LCum, lDoubleLigneZoneCoeffCP, False, lFirstLineZone, lLastZoneVersant, 0, 0, "", 0, 0, ZonesToit(i).Cpe10(1))
                        End If
                        AttribZone(ZonesToit(i).Label) = True
                    End If
                End If
            Next i
        Next Versant

        FinTableauNdC()

    End Sub

#End Region

    Public Sub DrawZoneToiture(MyGr As Graphics, Angle As Double, xLeft As Single, yTop As Single, Width As Single, Height As Single)
        Dim Largeur As Double
        Dim Longueur As Double
        Dim lToituresPropres As Boolean
        Dim zonesInToiture As List(Of struc_ZoneToitureVent) = New List(Of struc_ZoneToitureVent)
        Dim i As Integer
        Dim PX As Double
        Dim PY As Double
        Dim vx As Double
        Dim vy As Double
        Dim InitFente As Double
        Dim MyAff As struc_Affichage
        Dim MyPenBlack As Pen
        Dim MyPenBlackFin As Pen
        Dim MyPenFaintBlack As Pen
        Dim MyPenDash As Pen
        Dim MyPenArrow As Pen
        Dim newXMin As Double
        Dim newXMax As Double
        Dim liColorLabel As Color
        Dim liPenLabel As Pen
        Dim liFont As Font
        Dim longrec As Double
        Dim newX As Double
        Dim newY As Double
        Dim DimBat As Double
        Dim hEave As Double
        Dim dimMin As Double

        Largeur = MyBatiment.Largeur
        Longueur = MyBatiment.Longueur

        ' A margin derived from the plan diagonal: 30 × 40 gives 50 / 15 ≈ 3.33. The view then
        ' spans from -5 to 35 and from -5 to 45, with 1.5 × 3.33 ≈ 5 added around the plan.
        InitFente = Sqrt(Largeur ^ 2 + Longueur ^ 2) / 15

        vx = (0) - (1.5 * InitFente)
        vy = (0) - (1.5 * InitFente)
        PX = (Largeur) + (1.5 * InitFente)
        PY = (Longueur) + (1.5 * InitFente)

        'Calcul de toutes les zones du toit'
        DimBat = DimensionBatPerpendiculaireVent(MyBatiment, Angle)
        hEave = VentHauteurMax(MyBatiment)
        ' The zone reference size is the smaller of the crosswind dimension and twice the maximum
        ' height, e.g. Min(30, 2 × 8) = 16.
        dimMin = Min(DimBat, 2 * hEave)

        ' zonesInToiture is read after this call to draw each zone; lToituresPropres is not used
        ' afterwards in this method.
        InitialiseZonesVentToiture(MyBatiment, Angle, dimMin, lToituresPropres, zonesInToiture)

        ' MyAff links the model window (origin vx, vy, size PX - vx by PY - vy) to the target box;
        ' every drawing call below takes it.
        ParametresAffichage(MyAff, vx, vy, PX - vx, PY - vy, Width, Height, xLeft, yTop)

        MyPenBlack = New Pen(Color.Black, 1)
        MyPenBlackFin = New Pen(Color.DarkBlue, 1)
        MyPenFaintBlack = New Pen(Color.Black, 0.8)
        MyPenDash = New Pen(Color.Black, 0.8)
        MyPenArrow = New Pen(Color.Crimson, 1)

        MyPenDash.DashStyle = Drawing2D.DashStyle.Dash
        MyPenBlackFin.DashStyle = Drawing2D.DashStyle.Dash
        ' Trace du toit
        DrawToiture(MyGr, MyAff, MyPenBlack, MyPenBlackFin, MyPenFaintBlack, MyPenDash, True, MyPenArrow)

        'Libération de mémoire
        MyPenBlackFin.Dispose()
        MyPenBlack.Dispose()
        MyPenFaintBlack.Dispose()
        MyPenDash.Dispose()
        MyPenArrow.Dispose()

        ' Affichage des zones de pression
        liColorLabel = Color.OrangeRed
        liPenLabel = New Pen(liColorLabel, 1)
        liFont = New Font("Arial", 8)
        Dim liBrushLabel As SolidBrush = New SolidBrush(liColorLabel)

        longrec = MyBatiment.Longueur

        For i = 0 To zonesInToiture.Count - 1

            ' Zone axes are swapped for drawing. Zone yo becomes the drawing x, and the drawing y
            ' is the building length minus xo, flipping that axis. With length 40, xo = 0 and zone
            ' length 4, the rectangle spans y 40 to 36 and the label sits at y 38.
            newX = zonesInToiture(i).yo
            newXMin = longrec - (zonesInToiture(i).xo)
            newY = zonesInToiture(i).yo + zonesInToiture(i).Largeur
            newXMax = longrec - (zonesInToiture(i).xo + zonesInToiture(i).Longueur)

            AddRectangle(MyGr, liPenLabel, newX, newXMin, newY, newXMax, MyAff)

            AddTexte(MyGr, liBrushLabel, zonesInToiture(i).Label, liFont, (newX) + zonesInToiture(i).Largeur / 2, newXMin - zonesInToiture(i).Longueur / 2, 0, MyAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
        Next i

        ' Label pen, font and brush are released after the last zone is drawn.
        liPenLabel.Dispose()
        liFont.Dispose()
        liBrushLabel.Dispose()

    End Sub

#End Region
End Module
