' Converts surface masses into uniform vertical distributed loads on the portal frame, in load
' case 0 and the global frame, each spanning the whole member length. The first and last columns
' and the parapets use the wall surface mass, and every beam uses the roof surface mass. Each load
' writes item 1 of that member's distributed-load collection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class Cls_Portique

    Public Sub MAJMassesSurf(ByVal MyMSurfLongpan As Double, ByVal MyMSurfToiture As Double, ByVal MylAcrotere As Boolean, ByVal MyLargeurEffective As Double)

        With Me.Poteaux(0).ChargesReparties.Item(1)
            .iCasDeCharges = 0
            .PositionVerticale = Enu_PositionsVerticales.CentreG
            .Repere = Enu_Reperes.Globale
            .qh1 = 0
            .qh2 = 0
            ' Mass times 9.81 times the effective width gives force per unit length, negative so
            ' it points down; for example 25 and 6 give -1471.5.
            .qv1 = -9.81 * MyMSurfLongpan * MyLargeurEffective
            .qv2 = -9.81 * MyMSurfLongpan * MyLargeurEffective
            .x1 = 0
            .x2 = Me.Poteaux(0).Longueur
            ' The unqualified lDeadWeight is the frame's own flag, so the load is active only when
            ' that flag is set.
            .lActive = lDeadWeight
            .lDeadWeight = True
        End With

        ' Only the outer columns are loaded, and interior columns keep their loads; with a single
        ' column, this block rewrites the load set just above.
        With Me.Poteaux(Me.Poteaux.Count - 1).ChargesReparties.Item(1)
            .iCasDeCharges = 0
            .PositionVerticale = Enu_PositionsVerticales.CentreG
            .Repere = Enu_Reperes.Globale
            .qh1 = 0
            .qh2 = 0
            .qv1 = -9.81 * MyMSurfLongpan * MyLargeurEffective
            .qv2 = -9.81 * MyMSurfLongpan * MyLargeurEffective
            .x1 = 0
            .x2 = Me.Poteaux(Me.Poteaux.Count - 1).Longueur
            .lActive = lDeadWeight
            .lDeadWeight = True
        End With

        Dim i As Integer
        For i = 0 To Me.Poutres.Count - 1
            ' Beam loads sit on the top flange rather than the centroid used for the columns.
            With Me.Poutres(i).ChargesReparties.Item(1)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.SemelleSup
                .Repere = Enu_Reperes.Globale
                .qh1 = 0
                .qh2 = 0
                .qv1 = -9.81 * MyMSurfToiture * MyLargeurEffective
                .qv2 = -9.81 * MyMSurfToiture * MyLargeurEffective
                .x1 = 0
                .x2 = Me.Poutres(i).Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With
        Next

        ' When this is False, the parapets' existing item-1 loads are left as they were.
        If MylAcrotere Then
            With AcrotereGauche.ChargesReparties(1)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0
                .qh2 = 0
                .qv1 = -9.81 * MyMSurfLongpan * MyLargeurEffective
                .qv2 = -9.81 * MyMSurfLongpan * MyLargeurEffective
                .x1 = 0
                .x2 = Me.AcrotereGauche.Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With

            With AcrotereDroite.ChargesReparties(1)
                .iCasDeCharges = 0
                .PositionVerticale = Enu_PositionsVerticales.CentreG
                .Repere = Enu_Reperes.Globale
                .qh1 = 0
                .qh2 = 0
                .qv1 = -9.81 * MyMSurfLongpan * MyLargeurEffective
                .qv2 = -9.81 * MyMSurfLongpan * MyLargeurEffective
                .x1 = 0
                .x2 = Me.AcrotereDroite.Longueur
                .lActive = lDeadWeight
                .lDeadWeight = True
            End With
        End If

    End Sub

End Class
