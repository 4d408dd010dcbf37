''' <summary>
''' Holds snow-load settings and derives characteristic and exceptional ground values from them.
''' When IsFrenchNA is on and lSpecificFNA off, the values come from tables keyed on RegionNeige,
''' plus an altitude increase from DeltaVariationAltitude. With lSpecificFNA on under the French
''' rules, the values stored through the setters are returned as they are. With the French rules
''' off, the stored characteristic value is used and the exceptional one is CoefESL times it.
''' TransfertFrom and IsTheSameNeige copy and compare the same set of settings.
''' </summary>
Public Class Cls_Neige

#Region "Attributes"
    ''' <summary>
    ''' Matched against the codes A1, A2, B1, B2, C1, C2, D and E in the getters below; any other
    ''' code finds no table entry.
    ''' </summary>
    Private RegionFrance As String
    Private AltInterne As Double
    ''' <summary>
    ''' User-set values, returned only when the French tables are bypassed.
    ''' </summary>
    Private ValeurSk As Double
    Private ValeurSAd As Double
    Private lFrenchNA As Boolean
    Private lExceptionalSL As Boolean
    Public lExceptionalAcc As Boolean
    Public lSpecificFNA As Boolean

    Public CoefCe As Double
    Public CoefCt As Double
    Public CoefESL As Double

    Public PenteParapet As Enu_PenteEcoulementEau
    Public PenteNoue As Enu_PenteEcoulementEau
    Public MajPente03 As Double
    Public MajPente35 As Double
    Public LongueurMaj As Double

    Public lAccumAccro As Boolean
    ''' <summary>
    ''' Set to 2000.0 by the constructor and exposed read-only; neither TransfertFrom nor
    ''' IsTheSameNeige includes it.
    ''' </summary>
    Private PrivePoidsVolumique As Double
#End Region

#Region "Constructor"

    ''' <summary>
    ''' lFrench picks the rule set. The default region A1 at altitude 100 gives a French
    ''' characteristic value of 450 and no exceptional fall.
    ''' </summary>
    Sub New(ByVal lFrench As Boolean)

        lExceptionalAcc = False

        ' Initialisation ASCE ou NV65
        lFrenchNA = lFrench

        ' Par défaut
        CoefCe = 1.0
        CoefCt = 1.0
        CoefESL = 2.0
        RegionFrance = "A1"
        AltInterne = 100.0
        PenteParapet = Enu_PenteEcoulementEau.MoinsQue3
        PenteNoue = Enu_PenteEcoulementEau.MoinsQue3
        MajPente03 = 200.0
        MajPente35 = 100.0
        LongueurMaj = 2.0
        lAccumAccro = True
        PrivePoidsVolumique = 2000.0

        ' Valeur spécifique France 4.1.3 (3)
        lExceptionalAcc = False

    End Sub

#End Region

#Region "Accessors"

    ReadOnly Property PoidsVolumique()
        Get
            Return PrivePoidsVolumique
        End Get
    End Property

    ''' <summary>
    ''' French table: A2 and B1 give 1000, B2 and C2 1350, D 1800; A1, C1, E and unknown codes match
    ''' no case, so the getter returns Double's default 0. Outside the French rules it is CoefESL
    ''' times ValeurCaracteristique, for example 2.0 × 800 = 1600. The setter only stores ValeurSAd.
    ''' </summary>
    Property ValeurExceptionnelle() As Double
        Get
            If lFrenchNA Then
                If lSpecificFNA Then
                    Return ValeurSAd
                Else
                    Select Case RegionFrance
                        Case "A2", "B1"
                            Return 1000.0
                        Case "B2", "C2"
                            Return 1350.0
                        Case "D"
                            Return 1800.0
                    End Select
                End If
            Else
                Return CoefESL * ValeurCaracteristique
            End If
        End Get
        Set(ByVal Value As Double)
            ValeurSAd = Value
        End Set
    End Property

    ''' <summary>
    ''' With the French table it is False for A1, C1 and E, the regions without an exceptional value
    ''' above, and True for every other code, unknown ones included.
    ''' </summary>
    Property PriseEnCompteChutteExceptionnelle() As Boolean
        Get
            If lFrenchNA Then
                If lSpecificFNA Then
                    Return lExceptionalSL
                Else
                    If RegionFrance = "A1" OrElse RegionFrance = "C1" OrElse RegionFrance = "E" Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Else
                Return lExceptionalSL
            End If
        End Get
        Set(ByVal Value As Boolean)
            lExceptionalSL = Value
        End Set
    End Property

    ''' <summary>
    ''' Always False under the French rules, whatever lExceptionalAcc holds.
    ''' </summary>
    ReadOnly Property PriseEnCompteAccumulationExceptionnelle() As Boolean
        Get
            If lFrenchNA Then
                Return False
            Else
                Return lExceptionalAcc
            End If
        End Get
    End Property

    ''' <summary>
    ''' Increase added to the base value, linear by pieces in altitude expressed in thousands, then
    ''' scaled back by 1000. The pieces meet: outside E both give 300 at 500 and 1050 at 1000; in E
    ''' they give 450 and 2200. Below 200 it is 0; at 2000 or above no branch returns, so the getter
    ''' yields Double's default 0.
    ''' </summary>
    ReadOnly Property DeltaVariationAltitude() As Double
        Get
            Select Case RegionFrance
                Case "E"
                    If Altitude < 200.0 Then
                        Return 0.0
                    ElseIf Altitude < 500.0 Then
                        Return (1.5 * Altitude / 1000.0 - 0.3) * 1000.0
                    ElseIf Altitude < 1000.0 Then
                        Return (3.5 * Altitude / 1000.0 - 1.3) * 1000.0
                    ElseIf Altitude < 2000.0 Then
                        Return (7.0 * Altitude / 1000.0 - 4.8) * 1000.0
                    End If
                Case Else
                    If Altitude < 200.0 Then
                        Return 0.0
                    ElseIf Altitude < 500.0 Then
                        Return (1.0 * Altitude / 1000.0 - 0.2) * 1000.0
                    ElseIf Altitude < 1000.0 Then
                        Return (1.5 * Altitude / 1000.0 - 0.45) * 1000.0
                    ElseIf Altitude < 2000.0 Then
                        Return (3.5 * Altitude / 1000.0 - 2.45) * 1000.0
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Base value by region plus DeltaVariationAltitude: B1 at 600 gives 550 + (1.5 × 0.6 - 0.45) ×
    ''' 1000 = 1000. An unknown region leaves SL0 at 0, so only the altitude term is returned. The
    ''' setter stores ValeurSk, which is returned when lSpecificFNA is set or the French rules are
    ''' off.
    ''' </summary>
    Property ValeurCaracteristique() As Double
        Get
            Dim SL0 As Double

            If lFrenchNA Then
                If lSpecificFNA Then
                    SL0 = ValeurSk
                    Return SL0
                Else
                    Select Case RegionFrance
                        Case "A1", "A2"
                            SL0 = 450.0
                        Case "B1", "B2"
                            SL0 = 550.0
                        Case "C1", "C2"
                            SL0 = 650.0
                        Case "D"
                            SL0 = 900.0
                        Case "E"
                            SL0 = 1400.0
                    End Select
                    Return SL0 + DeltaVariationAltitude
                End If
            Else
                Return ValeurSk
            End If
        End Get
        Set(ByVal Value As Double)
            ValeurSk = Value
        End Set
    End Property

    ''' <summary>
    ''' Toggling this changes the branch every derived getter takes, while the stored settings are
    ''' kept.
    ''' </summary>
    Property IsFrenchNA() As Boolean
        Get
            Return lFrenchNA
        End Get
        Set(ByVal Value As Boolean)
            lFrenchNA = Value
        End Set
    End Property

    Property RegionNeige() As String
        Get
            Return RegionFrance
        End Get
        Set(ByVal Value As String)
            RegionFrance = Value
        End Set
    End Property

    Property Altitude() As Double
        Get
            Return AltInterne
        End Get
        Set(ByVal Value As Double)
            AltInterne = Value
        End Set
    End Property

#End Region

#Region "Méthodes"

    ''' <summary>
    ''' PoidsVolumique, MajPente03, MajPente35 and LongueurMaj are not copied, so they keep this
    ''' instance's values.
    ''' </summary>
    Sub TransfertFrom(ByVal MyNeige As Cls_Neige)
        RegionFrance = MyNeige.RegionFrance
        Altitude = MyNeige.Altitude
        ValeurSk = MyNeige.ValeurSk
        ValeurSAd = MyNeige.ValeurSAd
        lFrenchNA = MyNeige.lFrenchNA
        lExceptionalSL = MyNeige.lExceptionalSL
        lExceptionalAcc = MyNeige.lExceptionalAcc
        CoefCe = MyNeige.CoefCe
        CoefCt = MyNeige.CoefCt
        CoefESL = MyNeige.CoefESL
        PenteParapet = MyNeige.PenteParapet
        PenteNoue = MyNeige.PenteNoue
        lSpecificFNA = MyNeige.lSpecificFNA
        lAccumAccro = MyNeige.lAccumAccro
    End Sub

    ''' <summary>
    ''' Exact equality over the settings TransfertFrom copies, so two instances match right after a
    ''' transfer even when their PoidsVolumique or MajPente values differ.
    ''' </summary>
    Function IsTheSameNeige(ByVal MyNeige As Cls_Neige) As Boolean
        If RegionFrance = MyNeige.RegionFrance AndAlso Altitude = MyNeige.Altitude AndAlso ValeurSk = MyNeige.ValeurSk AndAlso _
            ValeurSAd = MyNeige.ValeurSAd AndAlso lFrenchNA = MyNeige.lFrenchNA AndAlso lExceptionalSL = MyNeige.lExceptionalSL AndAlso _
            lExceptionalAcc = MyNeige.lExceptionalAcc AndAlso CoefCe = MyNeige.CoefCe AndAlso CoefCt = MyNeige.CoefCt AndAlso _
            CoefESL = MyNeige.CoefESL AndAlso PenteParapet = MyNeige.PenteParapet AndAlso PenteNoue = MyNeige.PenteNoue AndAlso _
            lSpecificFNA = MyNeige.lSpecificFNA AndAlso lAccumAccro = MyNeige.lAccumAccro Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
