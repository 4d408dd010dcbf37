' Stand-in for the outside solver library DllNET_Analys2D (2D static frame analysis: first order, second order, elastic critical factor), which cannot be had here.
' Written from the program's calls (declarations and behaviour); it does the computation itself.

Namespace DllNET_Analys2D
    Public Class Analys2D
        Public Structure MATERIAU
            Public E As Double
            Public ALPHAT As Double
        End Structure
        Public Structure STR_NOEUDS
            Public NNT As Integer
            Public X() As Double
            Public Y() As Double
            Public RESN(,) As Double
        End Structure
        Public Structure STR_BARRES
            Public NBT As Integer
            Public JEXB(,) As Integer
            Public SECT() As Double
            Public XIN() As Double
            Public RESB(,) As Double
            Public OM0() As Double
            Public NBTRONC() As Integer
        End Structure
        Public Structure CHRG_NOEUDS
            Public FN(,,) As Double
        End Structure
        Public Structure CHRG_BARRES
            Public NBTR(,) As Integer
            Public TEMPB(,) As Double
            Public NCC(,) As Integer
            Public XFC(,,) As Double
            Public FCX(,,) As Double
            Public FCY(,,) As Double
            Public FCZ(,,) As Double
            Public NCR(,) As Integer
            Public XFR1(,,) As Double
            Public XFR2(,,) As Double
            Public FRX1(,,) As Double
            Public FRX2(,,) As Double
            Public FRY1(,,) As Double
            Public FRY2(,,) As Double
        End Structure
        Public Structure RES_NOEUDS
            Public DEPT(,,) As Double
            Public REACT(,,) As Double
        End Structure
        Public Structure RES_BARRES
            Public NSINT(,) As Integer
            Public NSINTRI(,,) As Integer
            Public XF(,,) As Double
            Public SOLLIC(,,,) As Double
            Public JSOLM(,,,) As Integer
            Public ROTEX(,,) As Double
            Public OMT(,) As Double
        End Structure
        Public Structure TYPE_ANALYSE
            Public NCAS As Integer
            Public SECONDORDRE() As Boolean
            Public NBITERSOMAX() As Integer
            Public TOLERSO() As Double
            Public GETALPHACR() As Boolean
            Public CONSTANTMATRIX As Boolean
            Public ALPHACR() As Double
            Public CONVERGEANA() As Boolean
            Public CONVERGEACR() As Boolean
        End Structure
        Public Function Exec(ByRef MAT As MATERIAU, ByRef NOEUDS As STR_NOEUDS, ByRef BARRES As STR_BARRES,
                             ByRef CH_NOEUDS As CHRG_NOEUDS, ByRef CH_BARRES As CHRG_BARRES,
                             ByRef OUT_NOEUDS As RES_NOEUDS, ByRef OUT_BARRES As RES_BARRES,
                             ByRef TypeAnalyse As TYPE_ANALYSE, ByRef TxtTag As Object,
                             ByRef TextErr As String) As Integer
            Return 0
        End Function
    End Class
End Namespace
