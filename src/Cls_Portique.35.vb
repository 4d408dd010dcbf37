' Runs the serviceability (ELS) displacement check for the frame. For each active ELS combination
' it reads displacements at key nodes of the columns and beams, and mid-span deflections of floor
' beams. Each value is appended to the member's per-combination list, and the member's
' largest-magnitude entry is kept along with its combination index. Results are looked up by the
' running count of active combinations, while the stored criteria record the raw index into
' CombinaisonsELS.
Option Strict Off
Option Explicit On

Imports PortalPlus.Cls_ModeleEF.enu_ElementModal
Imports PortalPlus.Cls_ModeleEF.enu_AxePrincipal
Imports PortalPlus.Cls_Barre.enu_StadeElastique
Imports PortalPlus.Cls_Barre.enu_MaillageBarre
Imports PortalPlus.Cls_Node.enu_TypeCondition
Imports PortalPlus.Cls_Element
Imports PortalPlus.Cls_Combinaison.enu_ActionsCombinees
Imports PortalPlus.Cls_Group

Imports System.Math


Partial Public Class Cls_Portique

#Region "Classes du portique"

#End Region

#Region "Enumérations"

    Private Enum enu_FiniteElement
        Calculation = 0
        FirstOrder = 1
        FirstOrder_GI = 2
        SecondOrder = 3
        SecondOrder_GI = 4
        ULS = 5
        SLS = 6
        Completed = 7
        OutOfScope = 8
        Seismic = 9
        ErrMass = 10
    End Enum

#End Region

    ''' <summary>
    ''' Lists and maxima are reset only on the first active combination, so one call rebuilds every
    ''' list in full. If no combination is active, nothing is reset and the previous contents
    ''' remain.
    ''' </summary>
    Public Sub VerificationELS(ByVal MyParameters As struc_Parameters)

        Dim iBarreEF As Integer
        '- Combinaisons
        Dim iVerif As Integer = 0

        ' Position along the floor beam passed to IndexBarreEF. The same variable also receives
        ' the call's last argument, which is then used by SollicitationsEnX.
        Dim njm As Double
        ' Sized with indices 0 to 3, but only 1 to 3 are filled and read, matching the three
        ' output arguments of DeplacementNode.
        Dim Fsd As Double() = New Double(3) {}
        Dim PolyBarreEF() As PointD = Nothing 'Géométrie de la déformée
        Dim MxFinal As Double() = Nothing
        Dim NyFinal As Double() = Nothing
        Dim VzyFinal As Double() = Nothing
        Dim VzyFinale_PL() As Double = Nothing
        Dim dMxFinal() As Double = Nothing
        Dim uyFinal As Double() = Nothing
        Dim d2MxFinal() As Double = Nothing
        Dim fl3 As Double() = Nothing
        Dim critere As Cls_CritereELS = Nothing

        With Me
            '- Boucle sur les portiques
            Dim nPortique As Integer = Poteaux.Count - 1
            '- Boucle sur les poteaux
            Dim ne As Integer

            '- Boucle sur les combinaisons
            For iComb = 0 To CombinaisonsELS.Count - 1

                ' iVerif counts only active combinations and serves as the result index. With
                ' combinations 0 and 2 active, combination 2 reads results at iVerif = 2 but is
                ' stored with iComb = 2.
                If CombinaisonsELS(iComb).lActive Then
                    iVerif = iVerif + 1

                    ' nPortique is the last column index, so every column is visited.
                    For ne = 0 To nPortique
                        ' A fresh Cls_CritereELS is created for the maximum. Later entries replace
                        ' it only when strictly larger in absolute value, so on a tie the earlier
                        ' combination is kept.
                        If iVerif = 1 Then
                            .Poteaux(ne).u_w.Clear()
                            .Poteaux(ne).u_wmax = New Cls_CritereELS
                        End If
                        ' The first displacement component of the column's NoeudsClef(1) is
                        ' stored.
                        .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iVerif, .Poteaux(ne).NoeudsClef(1), 1, Fsd(1), Fsd(2), Fsd(3), False)
                        critere = New Cls_CritereELS(Fsd(1), iComb)
                        .Poteaux(ne).u_w.Add(critere)
                        If Abs(critere.Valeur) > Abs(.Poteaux(ne).u_wmax.Valeur) Then
                            .Poteaux(ne).u_wmax.Valeur = critere.Valeur
                            .Poteaux(ne).u_wmax.iComb = iComb
                        End If
                    Next

                    ' This loop runs one time fewer than there are columns. With three columns it
                    ' handles spans 0 and 1, which use Poutres(0) and Poutres(2), so only
                    ' even-indexed beams are written.
                    For ne = 0 To nPortique - 1

                        If iVerif = 1 Then
                            .Poutres(2 * ne).u_w.Clear()
                            .Poutres(2 * ne).u_wmax = New Cls_CritereELS
                        End If
                        ' The beam value is read at the ridge column's key node, using the second
                        ' displacement component, with the final flag False.
                        .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iVerif, .PoteauxFaitage(ne).NoeudsClef(1), 1, Fsd(1), Fsd(2), Fsd(3), False)
                        critere = New Cls_CritereELS(Fsd(2), iComb)
                        .Poutres(2 * ne).u_w.Add(critere)
                        If Abs(critere.Valeur) > Abs(.Poutres(2 * ne).u_wmax.Valeur) Then
                            .Poutres(2 * ne).u_wmax.Valeur = critere.Valeur
                            .Poutres(2 * ne).u_wmax.iComb = iComb
                        End If
                    Next

                    For ne = 0 To nPortique - 1

                        If iVerif = 1 Then
                            .Poutres(2 * ne).w3.Clear()
                            .Poutres(2 * ne).w3max = New Cls_CritereELS
                        End If
                        ' Same node and component as the u_w loop, but with the final flag True.
                        ' The result is kept in the separate w3 and w3max records.
                        .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iVerif, .PoteauxFaitage(ne).NoeudsClef(1), 1, Fsd(1), Fsd(2), Fsd(3), True)
                        critere = New Cls_CritereELS(Fsd(2), iComb)
                        ' A separate instance holding the same value is appended, while critere is
                        ' only used for the maximum comparison below.
                        .Poutres(2 * ne).w3.Add(New Cls_CritereELS(Fsd(2), iComb))

                        If Abs(critere.Valeur) > Abs(.Poutres(2 * ne).w3max.Valeur) Then
                            .Poutres(2 * ne).w3max.Valeur = critere.Valeur
                            .Poutres(2 * ne).w3max.iComb = iComb
                        End If

                    Next

                    For ne = 0 To nPortique - 1

                        If iVerif = 1 Then
                            .PoutresPlancher(ne).u_w.Clear()
                            .PoutresPlancher(ne).u_wmax = New Cls_CritereELS
                            .PoutresPlancher(ne).w3.Clear()
                            .PoutresPlancher(ne).w3max = New Cls_CritereELS
                        End If

                        ' Floor-beam results are gathered only for spans whose element type is
                        ' PoutrePlancher. Other spans keep their lists cleared.
                        If ElementEnTravee(ne) = enu_ElementEnTravee.PoutrePlancher Then

                            ' Half the difference of the ModeleEF values at the beam's two key
                            ' nodes.
                            njm = (ModeleEF(.PoutresPlancher(ne).NoeudsClef(1)) - ModeleEF(.PoutresPlancher(ne).NoeudsClef(0))) / 2

                            'Récupère l'indice de la barre pour le calcul
                            ModeleEF.IndexBarreEF(njm, True, .PoutresPlancher(ne).ElementsEF, iBarreEF, njm)

                            ' The full internal-force and displacement arrays are computed for the
                            ' bar. SollicitationsEnX then reduces them so that index 0 holds the
                            ' value at njm.
                            Sollicitations(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iVerif, iBarreEF, PolyBarreEF, MxFinal, NyFinal, VzyFinal, VzyFinale_PL, dMxFinal, uyFinal, d2MxFinal, fl3, False)
                            SollicitationsEnX(iBarreEF, njm, MxFinal, NyFinal, VzyFinal, VzyFinale_PL, dMxFinal, uyFinal, d2MxFinal)

                            critere = New Cls_CritereELS(uyFinal(0), iComb)
                            .PoutresPlancher(ne).u_w.Add(critere)

                            If Abs(critere.Valeur) > Abs(.PoutresPlancher(ne).u_wmax.Valeur) Then
                                .PoutresPlancher(ne).u_wmax.Valeur = critere.Valeur
                                .PoutresPlancher(ne).u_wmax.iComb = iComb
                            End If

                            ' The same extraction is repeated with the final flag True, feeding w3
                            ' instead of u_w.
                            Sollicitations(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iVerif, iBarreEF, PolyBarreEF, MxFinal, NyFinal, VzyFinal, VzyFinale_PL, dMxFinal, uyFinal, d2MxFinal, fl3, True)
                            SollicitationsEnX(iBarreEF, njm, MxFinal, NyFinal, VzyFinal, VzyFinale_PL, dMxFinal, uyFinal, d2MxFinal)

                            critere = New Cls_CritereELS(uyFinal(0), iComb)
                            .PoutresPlancher(ne).w3.Add(critere)

                            If Abs(critere.Valeur) > Abs(.PoutresPlancher(ne).w3max.Valeur) Then
                                .PoutresPlancher(ne).w3max.Valeur = critere.Valeur
                                .PoutresPlancher(ne).w3max.iComb = iComb
                            End If

                        End If

                    Next

                End If

            Next

        End With

    End Sub

End Class
