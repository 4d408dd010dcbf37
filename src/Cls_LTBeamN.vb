''' <summary>
''' Groups the material, node, bar, load, eccentric-load, resolution and result structures for one
''' analysis. The constructor sets MAT.E and MAT.G. The read-only properties derive values from
''' RESULTATS and CodErr, and AnalysisCompleted is True only when CodErr is 0.
''' </summary>
Public Class Cls_LTBeamN
    Public MAT As CTICM.LTBN_Solver.LTB_MATERIAU
    Public NOEUDS As CTICM.LTBN_Solver.LTB_NOEUDS
    Public BARRES As CTICM.LTBN_Solver.LTB_BARRES
    Public SOLLICITATIONS As CTICM.LTBN_Solver.LTB_SOLLICITATIONS
    Public CHARGESEXCENTREES As CTICM.LTBN_Solver.LTB_CHARGESEXCENTREES
    Public RESOLUTION As CTICM.LTBN_Solver.LTB_RESOLUTION
    Public RESULTATS As CTICM.LTBN_Solver.LTB_RESULTATS
    Public lCalculated As Boolean
    Public CodErr As Integer
    Public TextErr As String

    Public Sub New()
        MAT.E = 2100000.0F
        MAT.G = 807692.3F

    End Sub
    Public ReadOnly Property ALPHACROP() As Double
        Get
            ALPHACROP = RESULTATS.VALP(1)
        End Get
    End Property
    Public ReadOnly Property MCR() As Double
        Get
            ' MOMMAXDANCM is scaled by VALP(1) and by 10/100; e.g. 500 with VALP(1) 2 gives 100.
            MCR = RESULTATS.MOMMAXDANCM * RESULTATS.VALP(1) * 10.0F / 100.0F
        End Get
    End Property
    Public ReadOnly Property AnalysisCompleted() As Boolean
        Get
            AnalysisCompleted = (CodErr = 0)
        End Get
    End Property
End Class
