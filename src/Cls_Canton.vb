''' <summary>
''' Stores one canton's integer identifier, its display label and six zone or region codes. The
''' codes are held as plain strings and copied unchanged from the constructor arguments. Each code
''' has a read/write property, while the identifier stays private once set. No code is checked or
''' normalised, so comparisons elsewhere are exact string matches. Cls_Departement reads
''' RegionNeige, RegionVent and RegionSeismePS92 to decide whether all its cantons share one value
''' and can be painted as a single zone.
''' </summary>
Public Class Cls_Canton

    Public Label As String 'Intitulle
    Private RN As String 'RegionNeige
    Private RV As String 'RegionVent
    Private ZS As String 'ZoneSaison
    Private ZD As String 'ZoneDirection
    Private ZPS92 As String 'ZonePS92
    Private ZTH As String 'Zone Thermique 2005
    Private Id As Integer ' Code INSEE

    Sub New(ByVal Ident As Integer, ByVal Nom As String, ByVal RNeige As String, _
            ByVal RVent As String, ByVal ZoneDir As String, ByVal ZoneSeason As String, _
            ByVal ZonePS92 As String, ByVal ZoneTH As String)
        Id = Ident
        RN = RNeige
        RV = RVent
        Label = Nom
        ZD = ZoneDir
        ZS = ZoneSeason
        ZPS92 = ZonePS92
        ZTH = ZoneTH
    End Sub

    Public Property ZoneRT2005 As String
        Get
            Return ZTH
        End Get
        Set(ByVal value As String)
            ZTH = value
        End Set
    End Property

    Public Property RegionSeismePS92 As String
        Get
            Return ZPS92
        End Get
        Set(ByVal value As String)
            ZPS92 = value
        End Set
    End Property

    Public Property RegionNeige As String
        Get
            Return RN
        End Get
        Set(ByVal value As String)
            RN = value
        End Set
    End Property

    Public Property RegionVent As String
        Get
            Return RV
        End Get
        Set(ByVal value As String)
            RV = value
        End Set
    End Property

    Public Property ZoneDirection As String
        Get
            Return ZD
        End Get
        Set(ByVal value As String)
            ZD = value
        End Set
    End Property

    Public Property ZoneSaison As String
        Get
            Return ZS
        End Get
        Set(ByVal value As String)
            ZS = value
        End Set
    End Property

End Class
