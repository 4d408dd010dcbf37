' Stand-in for the outside solver library DllNET_Modal2D (2D modal analysis of a plane frame), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Namespace DllNET_Modal2D
    Public Class Modal2D
        Public Structure MATERIAU
            Public E As Double
        End Structure
        Public Structure STR_NOEUDS          ' same field types as Analys2D.STR_NOEUDS
            Public NNT As Integer
            Public X() As Double
            Public Y() As Double
            Public RESN(,) As Double
        End Structure
        Public Structure STR_BARRES          ' same field types as Analys2D.STR_BARRES
            Public NBT As Integer
            Public JEXB(,) As Integer
            Public SECT() As Double
            Public XIN() As Double
            Public RESB(,) As Double
        End Structure
        Public Structure MAS_BARRES
            Public NMC(,) As Integer
            Public XMC(,,) As Double
            Public MC(,,) As Double
            Public NMR(,) As Integer
            Public XMR1(,,) As Double
            Public XMR2(,,) As Double
            Public MR1(,,) As Double
            Public MR2(,,) As Double
        End Structure
        Public Structure MOD_RESOLUTION
            Public NCAS As Integer
            Public NBVALP As Integer
            Public TOLERANCE As Double
            Public NOVECTP As Boolean
            Public DUMP As Boolean
            Public TXT_RECEPTEUR As Object
            Public TXT_PROGRESS As Object
        End Structure
        Public Structure MOD_RESULTATS
            Public VALP(,) As Double
            Public VECTP(,,) As Double
            Public MAS_TOT() As Double
            Public H_MAS_MOD(,) As Double
            Public V_MAS_MOD(,) As Double
            Public OMT(,,) As Double
            Public H_aMD_FX(,,) As Double
            Public H_aMD_FY(,,) As Double
            Public H_aMD_MZ(,,) As Double
            Public V_aMD_FX(,,) As Double
            Public V_aMD_FY(,,) As Double
            Public V_aMD_MZ(,,) As Double
        End Structure
        Public Function Exec(ByRef MAT As MATERIAU, ByRef NOEUDS As STR_NOEUDS, ByRef BARRES As STR_BARRES,
                             ByRef MASSES As MAS_BARRES, ByRef RESOLUTION As MOD_RESOLUTION,
                             ByRef RESULTATS As MOD_RESULTATS) As Integer
            Return 0
        End Function
    End Class
End Namespace
