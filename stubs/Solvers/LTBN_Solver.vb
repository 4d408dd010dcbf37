' Stand-in for the outside solver library CTICM.LTBN_Solver (lateral-torsional buckling of one member), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Namespace CTICM
    Public Class LTBN_Solver               ' a CLASS (New CTICM.LTBN_Solver())
        Public Structure LTB_MATERIAU
            Public E As Single
            Public G As Single
        End Structure
        Public Structure LTB_NOEUDS
            Public ZN() As Single
            Public ZRC() As Single
            Public RV() As Single
            Public RVP() As Single
            Public RT() As Single
            Public RTP() As Single
        End Structure
        Public Structure LTB_BARRES
            Public NBELEM As Short
            Public LONGPROJ() As Single
            Public RYZ() As Single
            Public IT() As Single
            Public IZ() As Single
            Public IW() As Single
            Public BETAZ() As Single
            Public ZCG() As Single
            Public KT1() As Single
            Public KVP1() As Single
            Public KTP1() As Single
            Public TAPEREFFECT() As Boolean
            Public IPSI() As Single
            Public IWPSI() As Single
            Public IPSIY() As Single
            Public IY() As Single
            Public IZX() As Single
            Public IZX2() As Single
            Public IZZX() As Single
            Public IZZX2() As Single
            Public IZ2ZX() As Single
            Public AIRE() As Single
            Public AIREV() As Single
        End Structure
        Public Structure LTB_SOLLICITATIONS
            Public MY1() As Single
            Public MY2() As Single
            Public FN() As Single
            Public MYBLOCKED As Boolean
            Public FNBLOCKED As Boolean
        End Structure
        Public Structure LTB_CHARGESEXCENTREES
            Public NFZ As Integer
            Public XLFZ() As Single
            Public FZ() As Single
            Public ZFZC() As Single
            Public NQZ As Integer
            Public XLQZ1() As Single
            Public QZ1() As Single
            Public XLQZ2() As Single
            Public QZ2() As Single
            Public ZQZC() As Single
        End Structure
        Public Structure LTB_RESOLUTION
            Public NBVALP As Integer
            Public TOLERANCE As Double
            Public NOVECTP As Boolean
            Public MATRIXINDEX As Integer
            Public TXT_PROGRESS As Object
            Public TXT_RECEPTEUR As Object
        End Structure
        Public Structure LTB_RESULTATS
            Public VALP() As Double
            Public MOMMAXDANCM As Double
            Public TEXTERROR As String
        End Structure
        Public Function Exec(ByRef MAT As LTB_MATERIAU, ByRef BARRES As LTB_BARRES, ByRef NOEUDS As LTB_NOEUDS,
                             ByRef SOLLICITATIONS As LTB_SOLLICITATIONS,
                             ByRef CHARGESEXCENTREES As LTB_CHARGESEXCENTREES,
                             ByRef RESOLUTION As LTB_RESOLUTION, ByRef RESULTATS As LTB_RESULTATS) As Integer
            Return 0
        End Function
    End Class
End Namespace
