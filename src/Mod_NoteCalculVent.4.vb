Option Strict On
Option Explicit On

Imports System.Math
Partial Module Mod_NoteCalculVent


#Region "Bilan des Pressions et Dépressions"

    'Bilan de la pression maximale AZ Acrotères et sur Longpan (ne concerne pas les simultanéités)
    Private Sub EditeBilanPressionZonesAccrotereLongpan(ByVal CsCd As Double, ByVal hRef As List(Of Double), ByVal qP As List(Of Double), ByVal ZonesAcc As List(Of struc_ZoneAcrotere))

        ' Holds the zone area in m², computed as zone width times parapet height, not a width.
        Dim L As Double              'Largeur de zone
        Dim Cp As Double             'Cpe,10 
        Dim h As Double              'Hauteur de l'acrotère (supérieur au seuil)
        Dim p As Double              'Pression
        Dim Label As String = ""
        Dim F As Double, Fw As Double = 0
        Dim i As Integer

        ' Every parapet zone uses this same height, so each zone's area is Largeur × HAcrotere.
        h = MyBatiment.HAcrotere
        SauteLigneNdC()
        AddTitreNdC(3, Bloc("PRESSBPARAPET"))
        AddLigneNDC(TABW3 & Bloc("GLOBALPRESS") & "\T50P\T57=\T60c\-s\=c\-d\= c\-p,net\= q\-p\=(z\-ei\=)")
        ' Reserves space for one row per zone plus the total row, plus a 3.6 margin, against a
        ' 56-line page; with 4 zones that is 5 table rows.
        If MyNote.nbLignes + (ZonesAcc.Count + 1) * HLIGNETABLE + 3.6F > 56 Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If
        ' The widths 15+10+10+10+10 add up to LCum = 55, so the total row's first cell (LCum −
        ' LCol(4) = 45) spans exactly the first four columns.
        Dim LCol(4) As Single, LCum As Single
        LCol(0) = CSng(CInt(15))
        LCol(1) = CSng(CInt(10))
        LCol(2) = CSng(CInt(10))
        LCol(3) = CSng(CInt(10))
        LCol(4) = CSng(CInt(10))
        LCum = 55
        ' False puts the C p,net heading in the coefficient column, matching the CpeNet values
        ' printed for parapet zones.
        EditeEnteteTableauBilanPression(LCol, LCum, False)

        For i = 0 To ZonesAcc.Count - 1
            L = ZonesAcc(i).Largeur * h
            Cp = CsCd * ZonesAcc(i).CpeNet
            ' Every parapet zone uses the last entry of qP, whatever the number of height bands;
            ' e.g. CsCd = 1, CpeNet = −1.2 and a last qP of 500 Pa give p = −600 Pa.
            p = Cp * qP(qP.Count - 1)
            Label = ZonesAcc(i).Label
            ' A zone with an empty label is printed under the LEEWF text block instead.
            If Label = "" Then Label = Bloc("LEEWF")
            ' Area in m² times pressure in Pa gives a force in N; e.g. 2 m² at −600 Pa gives −1200
            ' N, shown as −1.2 kN after the division by 1000.
            F = L * p
            Fw += F
            ' The coefficient column shows CpeNet without CsCd, while the pressure and force
            ' columns include it.
            EditeLigneTableauBilanPression(LCol, LCum, Label, L, ZonesAcc(i).CpeNet, p, F)
        Next
        ' The closing row has two cells: a right-aligned label over the first four columns and the
        ' summed force in kN.
        InitLigneTableauNdC(2, HLIGNETABLE, LCum, True, True, True)
        Dim Libelle As String = Bloc("GRESPARAPET")
        AddCellTableauNdC(LCum - LCol(4), 5, PositionTexteInCell.Droite, Libelle)
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(Fw / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
        FinTableauNdC()
    End Sub


    ''' <summary>
    ''' Eléments de titre pour bilan de pression en paroi
    ''' </summary>
    Private Sub EditeEnteteTableauBilanPression(ByVal LCol() As Single, ByVal LCum As Single, ByVal lCpe As Boolean)
        ' Writes the table-start marker into the report before the two header rows.
        MyNote.AddLigneInRapport("\TABLEAU 20")
        ' The first header row holds the column names and the second holds their units, in the
        ' same five column widths.
        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("ZONECPE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("AREA"))
        ' lCpe is True for wall tables (C pe) and False for the parapet table (C p,net).
        If lCpe Then
            AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "C\-pe\=")
        Else
            AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "C\-p,net\=")
        End If
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "P\-e\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "F\-we\=")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "(m\+2\=)")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(Pa)")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(kN)")
    End Sub

    ''' <summary>
    ''' Ligne dans Tableau du Bilan de pression en paroi
    ''' </summary>
    Private Sub EditeLigneTableauBilanPression(ByVal LCol() As Single, ByVal LCum As Single, ByVal Label As String, ByVal Area As Double, ByVal CpVal As Double, ByVal Pressure As Double, ByVal FResult As Double)
        ' Callers must pass an LCol array with at least five widths. Only the force is rescaled (N
        ' to kN); area, coefficient and pressure are printed as given.
        InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Label)
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(Area, enu_TypeVariable.SansDimension, 4, 3, False))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(CpVal, enu_TypeVariable.SansDimension, 4, 3, False))
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Pressure, enu_TypeVariable.SansDimension, 4, 3, False))
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(FResult / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
    End Sub

    'Bilan de pression en paroi de longpan
    Private Sub EditeBilanPressionZonesLongPan(ByVal lAccrotere As Boolean, ByVal CsCd As Double, ByVal hRef As List(Of Double), ByVal qP As List(Of Double), ByVal ZonesMur As List(Of struc_ZoneMurVent))
        Dim L As Double              'Largeur de zone
        Dim Cp As Double             'Cpe,10 
        Dim h As Double              'Hauteur des poteaux
        Dim p As Double              'Pression
        Dim H1 As Double, h2 As Double, hj As Double
        Dim F As Double, Fw As Double = 0
        Dim i As Integer, jk As Integer
        Dim Ok As Boolean

        ' The column height caps the last height band, so wall area never extends above it.
        h = MyBatiment.HPoteaux
        SauteLigneNdC()
        If lAccrotere Then
            AddTitreNdC(3, Bloc("PRESSBLONGSIDE"))
        Else
            AddTitreNdC(3, Bloc("PRESSBILAN"))
        End If
        AddLigneNDC(TABW3 & Bloc("RESULTPRESS") & "\T50P\-e\=\T57=\T60c\-s\=c\-d\= c\-pe\= q\-p\=(z\-ei\=)")
        ' Same fit check as the parapet table: one row per zone plus the total row, plus a 3.6
        ' margin, against 56 lines.
        If MyNote.nbLignes + (ZonesMur.Count + 1) * HLIGNETABLE + 3.6F > 56 Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If
        Dim LCol(4) As Single, LCum As Single
        LCol(0) = CSng(CInt(10))
        LCol(1) = CSng(CInt(10))
        LCol(2) = CSng(CInt(10))
        LCol(3) = CSng(CInt(10))
        LCol(4) = CSng(CInt(10))
        ' Five columns of 10 add up to LCum = 50.
        LCum = 50
        EditeEnteteTableauBilanPression(LCol, LCum, True)

        Ok = True
        Fw = 0
        ' hRef holds the upper bound of each height band in order, and qP(i) must be the peak
        ' pressure for band i, so qP needs at least hRef.Count entries.
        For i = 0 To hRef.Count - 1
            If hRef.Count > 1 Then
                ' With several bands, each band gets a one-cell row showing its range, from the
                ' previous bound (0 for the first band) to hRef(i).
                InitLigneTableauNdC(1, HLIGNEENTETETABLE, LCum, True, False, True)
                If i = 0 Then
                    H1 = 0
                Else
                    H1 = hRef(i - 1)
                End If
                h2 = hRef(i)
                AddCellTableauNdC(LCum, 5, PositionTexteInCell.Gauche, GetStringInUnit(H1, enu_TypeVariable.Longueur, 3, 2, False) & " <= z <= " & GetStringInUnit(h2, enu_TypeVariable.Longueur, 3, 2, True))
                ' The band height is cut at the column height; e.g. with hRef = {5, 12} and h = 8,
                ' band 0 gets hj = 5 and band 1 gets hj = 8 − 5 = 3.
                hj = Min(h2, h) - H1
                ' A band starting above the column height gets its range row but no zone rows; a
                ' band starting exactly at h gets rows with zero area.
                Ok = H1 <= h
            Else
                ' With a single band the whole column height is used, and Ok keeps the True set
                ' before the loop.
                hj = h
            End If
            If Ok Then
                For jk = 0 To ZonesMur.Count - 1
                    L = ZonesMur(jk).Largeur * hj
                    Cp = CsCd * ZonesMur(jk).Cpe10
                    ' Each band uses its own peak pressure, so the same zone shows a different
                    ' pressure and force in each band.
                    p = Cp * qP(i)
                    F = L * p
                    Fw += F
                    EditeLigneTableauBilanPression(LCol, LCum, ZonesMur(jk).Label, L, ZonesMur(jk).Cpe10, p, F)
                Next
            End If
        Next
        InitLigneTableauNdC(2, HLIGNETABLE, LCum, True, True, True)
        Dim Libelle As String = Bloc("GRESLONGPAN")
        AddCellTableauNdC(LCum - LCol(4), 5, PositionTexteInCell.Droite, Libelle)
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(Fw / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
        FinTableauNdC()
    End Sub

    'Bilan de pression en paroi de pignon
    Private Sub EditeBilanPressionZonesPignon(ByVal lPignonA As Double, ByVal Angle As Double, ByVal CsCd As Double, ByVal hRef As List(Of Double), ByVal qP As List(Of Double), ByVal ZonesMur As List(Of struc_ZoneMurVent))
        Dim L As Double              'Aire de zone
        Dim Cp As Double             'Cpe,10 
        Dim h As Double              'Hauteur maximale
        Dim p As Double              'Pression
        Dim H1 As Double, h2 As Double, hj As Double
        Dim F As Double, Fw As Double = 0
        Dim i As Integer, jk As Integer
        Dim xA1 As Double, xA2 As Double
        Dim x As Double = 0, x0 As Double, xsens As Double
        Dim Ok As Boolean

        ' This maximum height only decides which bands get zone rows; the gable zone areas below
        ' come from the gable slice, not from a band height.
        h = Mod_CalculVent.VentHauteurMax(MyBatiment)

        ' The space check runs before the title and reserves 5 lines plus one row per zone and the
        ' header; rows that still overflow are handled inside the zone loop.
        If MyNote.nbLignes + 5 + ZonesMur.Count * HLIGNETABLE + HLIGNEENTETETABLE > 56 Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If
        AddTitreNdC(3, Bloc("PRESSBILAN"))
        AddLigneNDC(TABW3 & Bloc("RESULTPRESS") & "\T50P\-e\=\T57=\T60c\-s\=c\-d\= c\-pe\= q\-p\=(z\-ei\=)")
        SauteLigneNdC()
        Dim LCol(4) As Single, LCum As Single
        LCol(0) = CSng(CInt(10))
        LCol(1) = CSng(CInt(10))
        LCol(2) = CSng(CInt(10))
        LCol(3) = CSng(CInt(10))
        LCol(4) = CSng(CInt(10))
        LCum = 50
        EnteteTableauPressionPignon(LCol, LCum)

        Ok = True
        Fw = 0
        ' Same band layout as the long-side table: bound 0 or hRef(i − 1) up to hRef(i), with
        ' qP(i) as the band pressure.
        For i = 0 To hRef.Count - 1
            If hRef.Count > 1 Then
                InitLigneTableauNdC(1, HLIGNEENTETETABLE, LCum, True, False, True)
                If i = 0 Then
                    H1 = 0
                Else
                    H1 = hRef(i - 1)
                End If
                h2 = hRef(i)
                AddCellTableauNdC(LCum, 5, PositionTexteInCell.Gauche, GetStringInUnit(H1, enu_TypeVariable.Longueur, 3, 2, False) & " <= z <= " & GetStringInUnit(h2, enu_TypeVariable.Longueur, 3, 2, True))
                hj = h2 - H1
                Ok = H1 <= h
            Else
                hj = h
                ' Ok is set again here so a single band always prints its zones.
                Ok = True
            End If
            If Ok Then
                ' x restarts at zero for each band, so each band walks the gable from the same
                ' edge.
                x = 0
                ' At 90° the zones are laid out from the far edge toward 0; e.g. with Largeur = 20
                ' and widths 4 and 16, zone 0 covers 16..20 and zone 1 covers 0..16.
                If Angle = 90 Then
                    x0 = MyBatiment.Largeur
                    xsens = -1
                Else
                    x0 = 0
                    xsens = 1
                End If
                For jk = 0 To ZonesMur.Count - 1
                    If MyNote.nbLignes + HLIGNETABLE > 56 Then
                        FinTableauNdC()
                        SautePageNdC()
                        EnteteTableauPressionPignon(LCol, LCum)
                    End If
                    InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
                    ' xA1 and xA2 are the zone's two edges measured across the gable; for xsens =
                    ' −1 xA2 is the smaller one, so Min/Max below put them in order.
                    xA1 = x0 + xsens * x
                    xA2 = x0 + xsens * (x + ZonesMur(jk).Largeur)
                    x += ZonesMur(jk).Largeur
                    ' Zones sit side by side from the edge x0 in list order, so the order of ZonesMur
                    ' decides which part of the gable each zone covers. The area comes from the
                    ' gable slice, not from width × band height.
                    L = MyBatiment.AireTranchePignon(Min(xA1, xA2), Max(xA1, xA2))
                    Cp = CsCd * ZonesMur(jk).Cpe10
                    p = Cp * qP(i)
                    F = L * p
                    Fw += F
                    AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, ZonesMur(jk).Label)
                    AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(L, enu_TypeVariable.SansDimension, 4, 3, False))
                    AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(ZonesMur(jk).Cpe10, enu_TypeVariable.SansDimension, 4, 3, False))
                    AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(p, enu_TypeVariable.SansDimension, 4, 3, False))
                    AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(F / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
                Next
            End If
        Next
        InitLigneTableauNdC(2, HLIGNETABLE, LCum, True, True, True)
        ' This total label is written as a literal string rather than taken from Bloc like the
        ' other labels.
        AddCellTableauNdC(LCum - LCol(4), 5, PositionTexteInCell.Droite, "Global résultante")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(Fw / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
        FinTableauNdC()
    End Sub

    ''' <summary>
    ''' Prints the same two header rows that EditeEnteteTableauBilanPression prints with lCpe =
    ''' True, including the table-start marker.
    ''' </summary>
    Private Sub EnteteTableauPressionPignon(ByVal LCol() As Single, ByVal LCum As Single)

        MyNote.AddLigneInRapport("\TABLEAU 20")
        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, True, False)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("ZONECPE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("AREA"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "C\-pe\=")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "P\-e\=")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "F\-we\=")

        InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, False, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "(m\+2\=)")
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "(Pa)")
        AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "(kN)")
    End Sub

#End Region

#Region "Editions des Zones coef globaux"

    Private Sub EditeZonesMur(ByVal ZonesMur As List(Of struc_ZoneMurVent))

        Dim LCol() As Single
        Dim LCum As Single
        Dim i As Integer
        ' Three columns of 10 add up to LCum = 30.
        ReDim LCol(2)
        LCol(0) = CSng(CInt(10))
        LCol(1) = CSng(CInt(10))
        LCol(2) = CSng(CInt(10))
        LCum = 30
        Dim Lmin As Single = CSng(ZonesMur.Count * HLIGNETABLE + HLIGNEENTETETABLE + 2.5)
        If MyNote.nbLignes > 56 - Lmin Then
            SautePageNdC()
        Else
            SauteLigneNdC()
        End If

        AddTitreNdC(3, Bloc("CPEFACTOR"))
        MyNote.AddLigneInRapport("\TABLEAU 20")

        InitLigneTableauNdC(3, HLIGNEENTETETABLE, LCum, True, True, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("ZONE"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, Bloc("DIMENSION"))
        AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "c\-pe\=")

        For i = 0 To ZonesMur.Count - 1
            ' Each row shows the zone label, its width as a length, and its Cpe10 with two
            ' decimals.
            InitLigneTableauNdC(3, HLIGNETABLE, LCum, False, False, True)
            AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, ZonesMur(i).Label)
            With ZonesMur(i)
                AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(.Largeur, enu_TypeVariable.Longueur, 3, 2, True))
                AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(.Cpe10, enu_TypeVariable.SansDimension, 3, 2, False))
            End With
        Next
        ' The table is ended by writing the \ETA marker straight into the report.
        MyNote.AddLigneInRapport("\ETA")
    End Sub

#End Region

#Region "Tableau de la Synthèse de la Pression et de la Dépression intérieures"

    'Tableau pour assistance à la sélection
    Private Sub EditeCoefPressionInterieure(ByVal Angle As Double, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean, ByVal h As Double, ByVal d As Double, ByRef MyCpi As List(Of Double))
        ' h and d are used only as the ratio h/d in the case without a dominant face, so d must
        ' not be zero there. MyCpi is filled in place for the caller.
        Dim i As Integer, ImaxA As Integer
        Dim Aouverture() As Double
        Dim AT As Double, SAi As Double
        Dim dir As Boolean, dpd As Boolean, Ad As Double
        Dim RepdomFacade As String
        Dim CpeMax As Double, CpeMin As Double
        Dim lInterpole As Boolean
        Dim Surf As enu_SurfaceVent
        Dim txt() As String
        Dim rM As Double, rinf As Double, rsup As Double
        Dim RH As Double, Rd As Double

        '----------------------------------- Correction Cpi -------------------------------------
        Dim iFaceAuVent As Integer = GetIndiceFaceAuVent(Angle)   'indice avec 0 pour Pfa, 1 pour Pfo, 2 pour LPA, 3 pour LPB
        ' Index i of Aouverture is the facade index used by the face-index comment above, and SAi
        ' is the total open area over the four facades.
        ReDim Aouverture(3)
        SAi = 0
        For i = 0 To 3
            Aouverture(i) = CDbl(MyBatiment.AireOuverturesFacade(i))
            SAi += Aouverture(i)
        Next
        ' The caller's list is emptied, so it receives only this call's results: two values when
        ' there are no openings, otherwise one.
        MyCpi.Clear()

        AddTitreNdC(2, Bloc("CPI"))
        '----------------------------------- Analyse des ouvertures -------------------------------------
        '1.CPI
        If SAi = 0 Then
            AddLigneNDC(TABW2 & Bloc("NOOPENINGS"))
            AddLigneNDC(TABW2 & RemplaceDollar(Bloc("CPIUNKNOWN"), "c\-pi\="))
            ' With no openings the list gets +0.2 and then −0.3, and the method returns early;
            ' this also keeps SAi = 0 away from the division further down.
            MyCpi.Add(0.2)
            MyCpi.Add(-0.3)
            Exit Sub
        End If

        ' AnalyseFaceDominante returns whether a dominant face exists (dir), its index (ImaxA) and
        ' the value AT that is passed on to CPiFacadeDominante.
        AnalyseFaceDominante(Aouverture, dir, ImaxA, AT)

        If dir Then
            '1.1.Cpi : 3 cases possibles car une seule face dominante
            RepdomFacade = RepereFacade(ImaxA)
            ' Indices 2 and 3 are the two long sides and 0 and 1 the two gables; the wind angle
            ' then decides whether that face is windward, parallel or leeward, which picks the
            ' message printed.
            Select Case ImaxA
                Case 2 :
                    Surf = SurfaceVentLongPan(Angle, True)
                Case 3 : Surf = SurfaceVentLongPan(Angle, False)
                Case 0 : Surf = SurfaceVentPignon(Angle, True)
                Case 1 : Surf = SurfaceVentPignon(Angle, False)
            End Select
            Select Case Surf
                Case enu_SurfaceVent.SurfaceAuVent : AddLigneNDC(TABW2 & RemplaceDollar(Bloc("DOMINANTWINDW"), RepdomFacade))
                Case enu_SurfaceVent.SurfaceContournement :
                    AddLigneNDC(TABW2 & RemplaceDollar(Bloc("DOMINANTPARALLW"), RepdomFacade))
                Case enu_SurfaceVent.SurfaceSousVent : AddLigneNDC(TABW2 & RemplaceDollar(Bloc("DOMINANTLEEW"), RepdomFacade))
            End Select

            'Calcul de l'aire des autres faces (cf. CCL). 6.3. 
            Ad = 0
            ' Ad adds up the openings of the three faces other than the dominant one.
            For i = 0 To 3
                If i <> ImaxA Then
                    Ad += Aouverture(i)
                End If
            Next

            'La règle indique : Aopen domi / Aopen others, and not other / domi
            txt = {TABW2, Bloc("AOPENDOMINANT"), "\T50A\-Dom\=\T57=\T60", GetStringInUnit(Aouverture(ImaxA), enu_TypeVariable.SansDimension, 4, 3, False), " m\+2\="}
            AddLigneNDC(String.Concat(txt))
            txt = {TABW2, Bloc("AOPENOTHER"), "\T50A\-Other\=\T57=\T60", GetStringInUnit(Ad, enu_TypeVariable.SansDimension, 4, 3, False), " m\+2\="}
            AddLigneNDC(String.Concat(txt))
            ' When all openings are on the dominant face, the ratio is treated as at least 3
            ' without dividing by zero; e.g. 6 m² against 1.5 m² gives rM = 4 (≥ 3), and 6 against
            ' 3 gives rM = 2, which is printed.
            If Ad = 0 Then
                dpd = True
            Else
                rM = Aouverture(ImaxA) / Ad
                If rM >= 3 Then
                    dpd = True
                Else
                    dpd = False
                End If
            End If

            ' dpd only chooses which ratio line is printed; the coefficient below comes from
            ' CPiFacadeDominante in both cases.
            If dpd Then
                AddLigneNDC(TABW2 & Bloc("DOMINANTRATIO") & "\T50R\-Dom\=\T57= A\-Dom\= / A\-Other\=\T60 > = 3")
            Else
                AddLigneNDC(TABW2 & Bloc("DOMINANTRATIO") & "\T50R\-Dom\=\T57= A\-Dom\= / A\-Other\= = \T60" & GetStringInUnit(rM, enu_TypeVariable.SansDimension, 4, 3, False))
            End If
            ' The returned value is the cpi stored in MyCpi and printed last; CpeMin and
            ' lInterpole are filled by reference and are only printed.
            CpeMax = CPiFacadeDominante(MyBatiment, Angle, ImaxA, AT, CpeMin, lInterpole)
            MyCpi.Add(CpeMax)

            SauteLigneNdC()
            AddLigneNDC(TABW2 & Bloc("CPEDOM") & "\T60c\-pe\= \T57= " & GetStringInUnit(CpeMin, enu_TypeVariable.SansDimension, 3, 2, False))
            ' When CPiFacadeDominante reports an interpolated value, a note in italics follows the
            ' dominant-face cpe line.
            If lInterpole Then AddLigneNDC("\T60\I" & Bloc("CPEINTERPOLE") & "\i")

            AddLigneNDC(TABW2 & Bloc("CPI") & "\T50c\-pi\=\T57=\T60" & GetStringInUnit(CpeMax, enu_TypeVariable.SansDimension, 3, 2, False))
        Else
            AddLigneNDC(TABW2 & Bloc("NODOMINANTFACE"))
            txt = {TABW2, Bloc("AREAWINDWARD"), "\T50A\-w\=\T57=\T60", GetStringInUnit(Aouverture(iFaceAuVent), enu_TypeVariable.SansDimension, 3, 2, False), " m\+2\="}
            AddLigneNDC(String.Concat(txt))
            txt = {TABW2, Bloc("AREAOTOTAL"), "\T50A\-T\=\T57=\T60", GetStringInUnit(SAi, enu_TypeVariable.SansDimension, 3, 2, False), " m\+2\="}
            AddLigneNDC(String.Concat(txt))
            ' RH is the share of the openings that are not on the windward face; e.g. SAi = 10 m²
            ' with 4 m² windward gives RH = 0.6. SAi is non-zero because of the early exit above.
            RH = (SAi - Aouverture(iFaceAuVent)) / SAi
            Rd = h / d

            SauteLigneNdC()
            AddLigneNDC(TABW2 & Bloc("RATIOMU") & "\T50\Sm\s\T57=\T60" & GetStringInUnit(RH, enu_TypeVariable.SansDimension, 3, 2, False))
            AddLigneNDC(TABW2 & Bloc("RATIOHD") & "\T50h/d\T57=\T60" & GetStringInUnit(Rd, enu_TypeVariable.SansDimension, 3, 2, False))

            ' Below h/d = 0.25 the 0.25 curve is used and above 1 the 1.0 curve; in between, rinf
            ' (at 0.25) and rsup (at 1) are interpolated on Rd, so Rd = 0.625 falls halfway
            ' between them.
            If Rd <= 0.25 Then
                CpeMin = CpiFig713_HsurD025(RH)                      'cf fig. 7.13
            ElseIf Rd >= 1 Then
                CpeMin = CpiFig713_HsurD100(RH)
            Else
                rinf = CpiFig713_HsurD025(RH)
                rsup = CpiFig713_HsurD100(RH)
                CpeMin = InterpoleLineaire(rinf, rsup, 0.25, 1, Rd)
            End If
            MyCpi.Add(CpeMin)
            AddLigneNDC(TABW2 & Bloc("CPIACTUAL") & "\T50c\-pi\=\T57=\T60" & GetStringInUnit(CpeMin, enu_TypeVariable.SansDimension, 3, 2, False))
        End If

    End Sub
    'Edition des ouvertures en paroi et de la face dominante
    Private Sub EditionOuverturesParoi()
        ' Reads the same four facade opening areas as the internal-pressure section, prints them,
        ' then states whether one face dominates.
        Dim i As Integer, ImaxA As Integer
        Dim Aouverture(3) As Double
        Dim dir As Boolean, Total As Double

        For i = 0 To 3
            Aouverture(i) = CDbl(MyBatiment.AireOuverturesFacade(i))
        Next
        ' Reserves 9.8 lines plus the header height for the openings section before its title.
        If MyNote.nbLignes + 9.8F + HLIGNEENTETETABLE > 56 Then SautePageNdC()

        AddTitreNdC(2, Bloc("OPENINGS"))
        ' The array overload prints the opening areas per facade.
        EditionOuverturesParoi(Aouverture)

        'Recherche de la face prépondérante
        AnalyseFaceDominante(Aouverture, dir, ImaxA, Total)
        If dir Then
            AddLigneNDC(TABW2 & RemplaceDollar(Bloc("DOMINANTFACE"), RepereFacade(ImaxA)))
        Else
            AddLigneNDC(TABW2 & Bloc("NODOMINANTFACE"))
        End If
    End Sub
    ''' <summary>
    ''' Index 2 is long side 1 and index 3 the last long side; index 0 is gable A and index 1 the
    ''' last gable. The last two take their numbers from MyBatiment, and any other index gives an
    ''' empty string.
    ''' </summary>
    Private Function RepereFacade(ByVal Indice As Integer) As String
        Dim Repdom As String = ""

        Select Case Indice
            Case 2 : Repdom = Bloc("LONGPAN") & " 1"
            Case 3 : Repdom = Bloc("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan.ToString
            Case 0 : Repdom = Bloc("PIGNON") & " A"
            Case 1 : Repdom = Bloc("PIGNON") & " " & MyBatiment.IndiceDernierPignon.ToString
        End Select
        Return Repdom
    End Function
#End Region

End Module
