''' <summary>
''' Pairs a position x with a value M; constructors create one empty, from values, or as a copy.
''' </summary>
Public Class Cls_MasseConcentree
    Public x As Double
    Public M As Double
    Public Sub New()

    End Sub
    Public Sub New(ByVal Myx As Double, ByVal MyM As Double)
        x = Myx
        M = MyM
    End Sub
    Public Sub New(ByVal MyMasseConcentree As Cls_MasseConcentree)
        x = MyMasseConcentree.x
        M = MyMasseConcentree.M
    End Sub
End Class
