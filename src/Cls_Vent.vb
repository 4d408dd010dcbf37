''' <summary>
''' Holds wind parameters for four directions, indexed 0 to 3, and derives the reference velocity
''' and dynamic pressure from them. In lFrenchNA mode, the basic velocity comes from RegionF and the
''' directional coefficient from ZoneCDir and the building orientation. The turbulence coefficient
''' in that mode comes from terrain category and orography; otherwise the values stored through the
''' same properties are returned. PressionDynamiqueReference chains these: it takes the velocity
''' from VitesseReference, then computes 0.5 times RauAir times its square. TransfertFrom and
''' IsTheSameVent copy and compare the stored state.
''' </summary>
Public Class Cls_Vent
    Private lFrenchNA As Boolean
    Private RegionF As enu_RegionVentFrenchNA
    Private vBasic As Double
    Public CoefSeason As Double  'Coef de saisonnalité
    ''' <summary>
    ''' Directional coefficients per index, read only outside lFrenchNA mode; the bound 3 gives four
    ''' elements.
    ''' </summary>
    Private CDir(3) As Double
    Private AngleBat As Double
    Private ZoneCDir As enu_ZoneCoefDirFrenchNA
    Public lCdir1Imposed As Boolean
    ''' <summary>
    ''' Terrain category per index; in lFrenchNA mode GetRugositeZ0 turns it into the roughness
    ''' length used by CoefficientTurbulence.
    ''' </summary>
    Public CategorieTerrain(3) As Integer
    Public C0_Orography(3) As Double
    Private CoefTurbulence(3) As Double
    Public lRedLackCorrelation As Boolean
    Public lFrequenceUser As Boolean = False
    Public FrequenceLongitudinal As Double
    Public FrequenceTransversal As Double

    Public Sub New(ByVal lFrench As Boolean)

        lFrenchNA = lFrench
        ' Every direction starts neutral, with coefficients of 1.0 and terrain category 0; vBasic
        ' starts at 22, the same value Region_1 gives.
        For i As Integer = 0 To 3
            CDir(i) = 1.0
            CategorieTerrain(i) = 0
            C0_Orography(i) = 1.0
            CoefTurbulence(i) = 1.0
        Next
        AngleBat = 0.0

        CoefSeason = 1.0
        vBasic = 22.0
        lCdir1Imposed = False
    End Sub

    ''' <summary>
    ''' Declared without a type, so it returns an Object holding a Double: 1.225 in lFrenchNA mode,
    ''' 1.25 otherwise.
    ''' </summary>
    ReadOnly Property RauAir()
        Get
            If lFrenchNA Then
                RauAir = 1.225
            Else
                RauAir = 1.25
            End If
        End Get
    End Property

    Default Public Property CoefficientTurbulence(ByVal Indice As Integer) As Double
        Get
            If lFrenchNA Then
                Dim c0 As Double = C0_Orography(Indice)
                Dim Z0 As Double = GetRugositeZ0(CategorieTerrain(Indice), lFrenchNA)
                ' Example: with z0 = 0.05, log10 gives -1.301, plus 3 is 1.699, to the sixth about
                ' 24.05, times 0.0002 about 0.0048, so the result is about 0.995 times c0. z0 must
                ' be positive for Log10 to return a finite number.
                CoefficientTurbulence = c0 * (1.0 - 0.0002 * (Math.Log10(Z0) + 3.0) ^ 6.0)
            Else
                CoefficientTurbulence = CoefTurbulence(Indice)
            End If
        End Get
        Set(ByVal Value As Double)
            ' The setter always stores into CoefTurbulence, but in lFrenchNA mode the getter
            ' ignores that value.
            CoefTurbulence(Indice) = Value
        End Set
    End Property
    Public Property IsFrenchNA As Boolean
        Get
            IsFrenchNA = lFrenchNA
        End Get
        Set(ByVal Value As Boolean)
            lFrenchNA = Value
        End Set
    End Property
    ''' <summary>
    ''' Indexes 0, 1, 2 and 3 map to 0, 180, 270 and 90 degrees, and any other index gives 0;
    ''' lOrientBat adds the building orientation AngleBat.
    ''' </summary>
    Private Function GetAngleFromIndice(ByVal Indice As Integer, ByVal lOrientBat As Boolean) As Double
        Select Case Indice
            Case 0 : GetAngleFromIndice = 0.0
            Case 1 : GetAngleFromIndice = 180.0
            Case 2 : GetAngleFromIndice = 270.0
            Case 3 : GetAngleFromIndice = 90.0
        End Select
        If lOrientBat Then GetAngleFromIndice += AngleBat
    End Function
    Public Property CoefficientDirection(ByVal Indice As Integer) As Double
        Get
            Dim AlphaMin As Double, AlphaMax As Double, Angle As Double
            Dim CoefDirReducNA As Double, CoefDirReducAs As Double
            If lFrenchNA Then
                ' lCdir1Imposed forces a coefficient of 1 in every direction, before the zone is
                ' consulted.
                If lCdir1Imposed = True Then
                    CoefficientDirection = 1.0
                    Exit Property
                End If
                ParametresCoefDirFNA(AlphaMin, AlphaMax, CoefDirReducNA)
                CoefDirReducAs = 1.0
                Angle = AngleZero360(GetAngleFromIndice(Indice, True))
                ' The reduced value applies only when the 90-degree sector centred on the
                ' direction, Angle - 45 to Angle + 45, lies inside the zone's range, within
                ' 0.0001. For Zone1 (10 to 150, 0.7) with AngleBat 0, index 3 at 90 degrees spans
                ' 45 to 135 and gets 0.7, while index 0 spans -45 to 45 and gets 1.0.
                If Angle + 45.0 < AlphaMax + 0.0001 AndAlso Angle - 45.0 > AlphaMin - 0.0001 Then
                    CoefficientDirection = CoefDirReducNA
                Else
                    CoefficientDirection = CoefDirReducAs
                End If
            Else
                CoefficientDirection = CDir(Indice)
            End If
        End Get
        Set(ByVal Value As Double)
            ' Stores into CDir even in lFrenchNA mode, where the getter does not read it.
            CDir(Indice) = Value
        End Set
    End Property

    Public Property OrientationBatiment As Double
        Get
            OrientationBatiment = AngleBat
        End Get
        Set(ByVal Value As Double)
            AngleBat = Value
        End Set
    End Property
    Public Property ZoneCoefDirectionFNA As enu_ZoneCoefDirFrenchNA
        Get
            ZoneCoefDirectionFNA = ZoneCDir
        End Get
        Set(ByVal Value As enu_ZoneCoefDirFrenchNA)
            ZoneCDir = Value
        End Set
    End Property
    Public Property RegionFrenchNA As enu_RegionVentFrenchNA
        Get
            RegionFrenchNA = RegionF
        End Get
        Set(ByVal Value As enu_RegionVentFrenchNA)
            RegionF = Value
        End Set
    End Property
    Public Property VitesseBase As Double
        Get
            If lFrenchNA Then
                Dim vRetour As Double
                Select Case RegionF
                    ' In lFrenchNA mode the region value replaces vBasic; a region not listed
                    ' leaves vRetour at 0.
                    Case enu_RegionVentFrenchNA.Region_1 : vRetour = 22.0
                    Case enu_RegionVentFrenchNA.Region_2 : vRetour = 24.0
                    Case enu_RegionVentFrenchNA.Region_3 : vRetour = 26.0
                    Case enu_RegionVentFrenchNA.Region_4 : vRetour = 28.0
                    Case enu_RegionVentFrenchNA.Guadeloupe : vRetour = 36.0
                    Case enu_RegionVentFrenchNA.Guyane : vRetour = 17.0
                    Case enu_RegionVentFrenchNA.Martinique : vRetour = 32.0
                    Case enu_RegionVentFrenchNA.Réunion : vRetour = 34.0
                End Select
                VitesseBase = vRetour
            Else
                VitesseBase = vBasic
            End If
        End Get
        Set(ByVal Value As Double)
            ' The setter only changes vBasic, which the getter returns outside lFrenchNA mode.
            vBasic = Value
        End Set
    End Property
    Public Function PressionDynamiqueReference(ByVal Angle As Double) As Double
        ' GetIndiceFaceAuVent turns the angle into a direction index. Example: basic velocity 24,
        ' CoefSeason 1 and coefficient 0.7 give 16.8, and 0.5 x 1.225 x 16.8^2 gives about 172.9.
        Dim vRef As Double = VitesseReference(GetIndiceFaceAuVent(Angle))
        PressionDynamiqueReference = 0.5 * RauAir * vRef ^ 2.0
    End Function
    Public Function VitesseReference(ByVal Indice As Integer) As Double
        Return VitesseBase * CoefSeason * CoefficientDirection(Indice)
    End Function
    Public Sub ParametresCoefDirFNA(ByRef AlphaMin As Double, ByRef AlphaMax As Double, ByRef CDirRed As Double)
        Select Case ZoneCDir
            ' A zone outside these three leaves the ByRef arguments as the caller passed them.
            Case enu_ZoneCoefDirFrenchNA.Zone1 : AlphaMin = 10.0 : AlphaMax = 150.0 : CDirRed = 0.7
            Case enu_ZoneCoefDirFrenchNA.Zone2 : AlphaMin = 70.0 : AlphaMax = 150.0 : CDirRed = 0.7
            Case enu_ZoneCoefDirFrenchNA.Zone3 : AlphaMin = 50.0 : AlphaMax = 250.0 : CDirRed = 0.85
        End Select
    End Sub
    Public Sub DefineRegionFromLabel(ByVal LabelR As String)
        ' Labels not listed leave RegionF unchanged; matching is exact, accents included.
        Select Case LabelR
            Case "1" : RegionF = enu_RegionVentFrenchNA.Region_1
            Case "2" : RegionF = enu_RegionVentFrenchNA.Region_2
            Case "3" : RegionF = enu_RegionVentFrenchNA.Region_3
            Case "4" : RegionF = enu_RegionVentFrenchNA.Region_4
            Case "Guadeloupe" : RegionF = enu_RegionVentFrenchNA.Guadeloupe
            Case "Guyane" : RegionF = enu_RegionVentFrenchNA.Guyane
            Case "Martinique" : RegionF = enu_RegionVentFrenchNA.Martinique
            Case "Réunion" : RegionF = enu_RegionVentFrenchNA.Réunion
        End Select
    End Sub
    Public Sub DefineZoneCDirFromLabel(ByVal LabelZ As String)
        Select Case LabelZ
            Case "1" : ZoneCDir = enu_ZoneCoefDirFrenchNA.Zone1
            Case "2" : ZoneCDir = enu_ZoneCoefDirFrenchNA.Zone2
            Case "3" : ZoneCDir = enu_ZoneCoefDirFrenchNA.Zone3
        End Select
    End Sub
    Public Sub TransfertFrom(ByVal MyVent As Cls_Vent)
        ' Array elements are copied one by one into this instance's own arrays, so the two objects
        ' do not share arrays.
        lFrenchNA = MyVent.lFrenchNA
        CoefSeason = MyVent.CoefSeason  'Coef de saisonnalité
        vBasic = MyVent.vBasic
        RegionF = MyVent.RegionF
        ZoneCDir = MyVent.ZoneCDir
        AngleBat = MyVent.AngleBat
        For i As Integer = 0 To 3
            CDir(i) = MyVent.CDir(i)
            C0_Orography(i) = MyVent.C0_Orography(i)
            CategorieTerrain(i) = MyVent.CategorieTerrain(i)
            CoefTurbulence(i) = MyVent.CoefTurbulence(i)
        Next
        lRedLackCorrelation = MyVent.lRedLackCorrelation
        lCdir1Imposed = MyVent.lCdir1Imposed

        lFrequenceUser = MyVent.lFrequenceUser
        FrequenceLongitudinal = MyVent.FrequenceLongitudinal
        FrequenceTransversal = MyVent.FrequenceTransversal
    End Sub

    Public Function IsTheSameVent(ByVal MyVent As Cls_Vent) As Boolean
        ' Most values use exact equality, and only the two frequencies go through IsEqual; stored
        ' inputs are compared, not derived values such as the lFrenchNA coefficients.
        IsTheSameVent = (lFrenchNA = MyVent.lFrenchNA AndAlso CoefSeason = MyVent.CoefSeason AndAlso _
                         vBasic = MyVent.vBasic AndAlso RegionF = MyVent.RegionF AndAlso ZoneCDir = MyVent.ZoneCDir AndAlso _
                         AngleBat = MyVent.AngleBat AndAlso lRedLackCorrelation = MyVent.lRedLackCorrelation AndAlso lCdir1Imposed = MyVent.lCdir1Imposed _
                         AndAlso lFrequenceUser = MyVent.lFrequenceUser _
                         AndAlso IsEqual(FrequenceLongitudinal, MyVent.FrequenceLongitudinal) AndAlso IsEqual(FrequenceTransversal, MyVent.FrequenceTransversal))

        For i As Integer = 0 To 3
            IsTheSameVent = (IsTheSameVent AndAlso CDir(i) = MyVent.CDir(i) AndAlso C0_Orography(i) = MyVent.C0_Orography(i) _
                         AndAlso CategorieTerrain(i) = MyVent.CategorieTerrain(i) AndAlso CoefTurbulence(i) = MyVent.CoefTurbulence(i))
            ' Stops at the first direction that differs.
            If Not IsTheSameVent Then Exit For
        Next

    End Function
End Class
