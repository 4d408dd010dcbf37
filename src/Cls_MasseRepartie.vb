''' <summary>
''' Holds a span x1 to x2, defaulting to 0 and 1, with values m1 and m2; constructors build one from
''' four values or copy another field by field.
''' </summary>
Public Class Cls_MasseRepartie
    Public x1 As Double = 0
    Public x2 As Double = 1
    Public m1 As Double
    Public m2 As Double

    Public Sub New()

    End Sub
    Public Sub New(ByVal Myx1 As Double, ByVal Myx2 As Double, ByVal Mym1 As Double, ByVal Mym2 As Double)
        x1 = Myx1
        x2 = Myx2
        m1 = Mym1
        m2 = Mym2
    End Sub
    Public Sub New(ByVal MyMasseRepartie As Cls_MasseRepartie)
        x1 = MyMasseRepartie.x1
        x2 = MyMasseRepartie.x2
        m1 = MyMasseRepartie.m1
        m2 = MyMasseRepartie.m2
    End Sub
End Class
