''' <summary>
''' Represents one LTB node: a position x, a Jarret record flagged by lJarret, and a Maintien object
''' flagged by lMaintien. Each constructor gives Maintien a newly built Cls_Maintien rather than
''' storing the caller's reference.
''' </summary>
Public Class Cls_NoeudLTB

    '=====================================================================
    ' Classe contenant les propriétés d'un noeud pour une LTB
    '=====================================================================
    Public x As Double
    Public Jarret As struc_Jarret

    Public lMaintien As Boolean
    Public Maintien As Cls_Maintien


    '=====================================================================
    ' Constructeur par défaut
    '=====================================================================
    Sub New()
        ' x keeps its Double default of 0, so a default node sits at position 0 with both flags
        ' cleared.
        Jarret.lJarret = False
        lMaintien = False
        Maintien = New Cls_Maintien
    End Sub


    '=====================================================================
    ' Constructeur 2
    '=====================================================================
    Sub New(ByVal Myx As Double, _
            ByVal MylJarret As Boolean, _
            ByVal MylMaintien As Boolean, _
            ByVal MyMaintien As Cls_Maintien)

        x = Myx
        Jarret.lJarret = MylJarret
        lMaintien = MylMaintien
        ' MyMaintien is read only when the flag is True, so callers may pass Nothing when there is
        ' no Maintien.
        If MylMaintien = True Then
            Maintien = New Cls_Maintien(MyMaintien)
        Else
            Maintien = New Cls_Maintien
        End If
    End Sub


    '=====================================================================
    ' Constructeur par duplication
    '=====================================================================
    Sub New(ByVal MyNoeudLTB As Cls_NoeudLTB)

        Me.x = MyNoeudLTB.x
        Jarret.Dh = MyNoeudLTB.Jarret.Dh
        Jarret.lJarret = MyNoeudLTB.Jarret.lJarret
        Jarret.TypeJarret = MyNoeudLTB.Jarret.TypeJarret
        lMaintien = MyNoeudLTB.lMaintien
        ' Runs even when lMaintien is False, so the source's Maintien must not be Nothing.
        Maintien = New Cls_Maintien(MyNoeudLTB.Maintien)

    End Sub

End Class
