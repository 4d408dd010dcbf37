''' <summary>
''' Describes a restraint by its Position, Type and lDefaut flag, defaulting to 0, DeuxSemelles and
''' False; constructors build one from values or copy another.
''' </summary>
Public Class Cls_Maintien
    Public Position As Double = 0
    Public Type As enu_TypeMaintien = enu_TypeMaintien.DeuxSemelles
    Public lDefaut As Boolean = False
    Public Sub New()
    End Sub
    Public Sub New(ByVal MyPosition As Double, ByVal MyType As enu_TypeMaintien, Optional ByVal MylDefaut As Boolean = False)
        Position = MyPosition
        Type = MyType
        lDefaut = MylDefaut
    End Sub
    Public Sub New(ByVal MyMaintien As Cls_Maintien)
        Position = MyMaintien.Position
        Type = MyMaintien.Type
        lDefaut = MyMaintien.lDefaut
    End Sub
End Class
