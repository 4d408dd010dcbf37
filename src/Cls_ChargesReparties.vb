' Describes one distributed load on a member: its two end positions, the horizontal and vertical
' intensity at each end, its vertical position, reference frame and load case. Two flags record
' whether the load takes part in calculations and whether it is dead weight. Three constructors
' build a default load, a fully specified one and a field-by-field copy.
Imports System.Math

''' <summary>
''' Classe repr?sentant une charge r?partie
''' </summary>
''' <remarks></remarks>
Public Class Cls_ChargesReparties

    Public x1 As Double
    Public x2 As Double
    Public qh1 As Double
    Public qh2 As Double
    Public qv1 As Double
    Public qv2 As Double
    Public qv1_loc As Double
    Public qv2_loc As Double
    Public PositionVerticale As Enu_PositionsVerticales
    Public Repere As Enu_Reperes
    Public iCasDeCharges As Integer

    Public lActive As Boolean 'pour savoir si cette charge est prise en compte ou pas dans les calculs (adoucissement des charges arbitraires en A.M)

    Public lDeadWeight As Boolean 'IsDeadWeight

    ''' <summary>
    ''' The default load spans x1 = 0 to x2 = 1 with zero intensities and is active.
    ''' </summary>
    Public Sub New()
        lActive = True
        x1 = 0.0
        x2 = 1.0
    End Sub

    ''' <summary>
    ''' qv1_loc and qv2_loc are not parameters here and stay at 0 until set elsewhere.
    ''' </summary>
    Public Sub New(ByVal Myx1 As Double,
                   ByVal Myx2 As Double,
                   ByVal Myqh1 As Double,
                   ByVal Myqh2 As Double,
                   ByVal Myqv1 As Double,
                   ByVal Myqv2 As Double,
                   ByVal MyPositionVerticale As Enu_PositionsVerticales,
                   ByVal MyRepere As Enu_Reperes,
                   ByVal MyiCasDeCharges As Integer)

        x1 = Myx1
        x2 = Myx2
        qh1 = Myqh1
        qh2 = Myqh2
        qv1 = Myqv1
        qv2 = Myqv2
        PositionVerticale = MyPositionVerticale
        Repere = MyRepere
        iCasDeCharges = MyiCasDeCharges
        lActive = True
        lDeadWeight = False

    End Sub

#Region "Dev depreciated"

    ''' <summary>
    ''' Copies every field, including qv1_loc, qv2_loc and both flags; all are value types or enums,
    ''' so the copy shares nothing with the source.
    ''' </summary>
    Public Sub New(ByVal MyChargesReparties As Cls_ChargesReparties)

        With MyChargesReparties
            x1 = .x1
            x2 = .x2
            qh1 = .qh1
            qh2 = .qh2
            qv1 = .qv1
            qv2 = .qv2
            qv1_loc = .qv1_loc
            qv2_loc = .qv2_loc
            PositionVerticale = .PositionVerticale
            Repere = .Repere
            iCasDeCharges = .iCasDeCharges
            lActive = .lActive
            lDeadWeight = .lDeadWeight
        End With

    End Sub


#End Region

End Class
