' Handles seismic loading, ultimate-limit-state member checks and storey drift envelopes for a
' portal frame. MAJ_ChargesSismiques turns the modal results of each active seismic combination
' into point loads on the modal nodes of every member. Supprimer_ChargesSismiques walks the same
' members in the same order and strips each load whose load case is seismic or past the end of
' CasCharges. AppliquerChargesModal sizes the mass arrays and then hands them to
' AppliquerChargesModeleModal. VerificationELU runs the member criteria combination by combination
' and, unless it is cancelled or stopped through Seisme_ANF_Classe4, ends with
' CalculerDeplacementEntreEtages, which keeps the largest drift per column segment.
' IsAVGPriseEnCompte gives a yes/no from the seismic vertical-component rule, span widths, rafter
' angles and floor beams.
Imports Cticm_Analys2D, System.Math
Imports PortalPlus.Mod_Declarations.Constants

Partial Public Class Cls_Portique

    ''' <summary>
    ''' For each column, builds up to three height segments from the floor levels meeting it. Each
    ''' segment records the largest drift found over the active seismic ULS combinations, together
    ''' with that combination's index. q is only passed through to DeplacementNode.
    ''' </summary>
    Public Sub CalculerDeplacementEntreEtages(ByVal q As Double)

        'Look with the the combinations, for the node the deformed position
        '---------------------------
        'CALC HEIGHT BETWEEN THE LEVELS
        '---------------------------


        With ModeleEF
            'Poteaux
            For i As Integer = 0 To Me.Poteaux.Count - 1
                ' Y of the column's second key node; the top segment runs from the highest floor
                ' level up to this height.
                Dim HPoteau As Double = .NOEUDS.Y(Me.Poteaux(i).NoeudsClef(1))

                ' Cleared first so that a repeated call rebuilds the segments instead of appending
                ' to the old ones.
                Me.Poteaux(i).DeplacementEtages.Clear()

                'Verif Point bas 
                Dim YPointHaut As Double = 0
                ' The floor beam of the span right of column i starts at this column, and the last
                ' column has no span to its right. The level stays 0 when there is no floor on
                ' that side.
                If i < (Me.Poteaux.Count - 1) AndAlso Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    'Il y a un sous etage
                    YPointHaut = .NOEUDS.Y(Me.PoutresPlancher(i).NoeudsClef(0))
                End If
                Dim YPointBas As Double = 0
                ' The floor beam of the span left of column i ends at this column; column 0 has no
                ' span to its left.
                If i > 0 AndAlso Me.ElementEnTravee(i - 1) = enu_ElementEnTravee.PoutrePlancher Then
                    'Il y a un sous etage
                    YPointBas = .NOEUDS.Y(Me.PoutresPlancher(i - 1).NoeudsClef(1))
                End If

                Dim dr_PointBas As Double
                Dim Idr_PointBas As Integer = -1
                ' A bottom segment from the base to the lower floor exists only when both sides
                ' have a floor, since a missing side leaves the minimum at 0. Example: floors at 3
                ' and 5 on a column 8 high give segments of 3, 2 and 3.
                If IsGreater(Math.Min(YPointHaut, YPointBas), 0) Then
                    Me.Poteaux(i).DeplacementEtages.Add(New Cls_DeplacementEtages(Math.Min(YPointHaut, YPointBas)))
                    Idr_PointBas = Me.Poteaux(i).DeplacementEtages.Count - 1
                    dr_PointBas = 0
                End If

                Dim dr_ME As Double
                Dim Idr_ME As Integer = -1
                ' Segment between the two floor levels. With a single floor at 5, the minimum is
                ' 0, so this segment runs from the base to that floor with height 5. With two
                ' floors at the same level it is skipped.
                If IsGreater(Math.Max(YPointHaut, YPointBas), Math.Min(YPointHaut, YPointBas)) Then

                    Me.Poteaux(i).DeplacementEtages.Add(New Cls_DeplacementEtages(Math.Abs(YPointHaut - YPointBas)))
                    Idr_ME = Me.Poteaux(i).DeplacementEtages.Count - 1
                    dr_ME = 0
                End If

                ' The top segment is always added; with no floor at all it spans the whole height
                ' HPoteau.
                Me.Poteaux(i).DeplacementEtages.Add(New Cls_DeplacementEtages(HPoteau - Math.Max(YPointHaut, YPointBas)))
                Dim Idr_Haut As Integer = Me.Poteaux(i).DeplacementEtages.Count - 1
                Dim dr_Haut As Double = 0

                ' j counts every active combination, seismic or not, and is the 1-based result
                ' index passed to DeplacementNode. iLoadCase, the position in CombinaisonsELU, is
                ' what gets stored with a drift.
                Dim j As Integer = 0
                For iLoadCase = 0 To Me.CombinaisonsELU.Count - 1
                    If Me.CombinaisonsELU(iLoadCase).lActive Then
                        j += 1

                        ' Only seismic combinations feed the drift envelope; other active ones
                        ' just advance j.
                        If Me.CombinaisonsELU(iLoadCase).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                            'rien 

                        Else

                            Dim dVertical As Double
                            Dim dRotation As Double

                            ' dpoint1 takes the first displacement output at the right floor
                            ' beam's start node, and dpoint2 below the one at the left floor
                            ' beam's end node. A side without a floor keeps 0, so the differences
                            ' below reduce to plain displacements of the floor that exists.
                            Dim dpoint1 As Double = 0
                            If i < (Me.Poteaux.Count - 1) Then
                                If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                                    Me.DeplacementNode(Enu_TypeResultats.ELU, Me.CombinaisonsELU(iLoadCase).TypeAnalyse, Enu_TypeImperfections.Sans, j, Me.PoutresPlancher(i).NoeudsClef(0), q, dpoint1, dVertical, dRotation, False)
                                End If
                            End If
                            Dim dpoint2 As Double = 0
                            If i > 0 Then
                                If Me.ElementEnTravee(i - 1) = enu_ElementEnTravee.PoutrePlancher Then
                                    Me.DeplacementNode(Enu_TypeResultats.ELU, Me.CombinaisonsELU(iLoadCase).TypeAnalyse, Enu_TypeImperfections.Sans, j, Me.PoutresPlancher(i - 1).NoeudsClef(1), q, dpoint2, dVertical, dRotation, False)
                                End If
                            End If

                            Dim dHaut As Double
                            ' Same displacement output at the column's top key node for this
                            ' combination.
                            Me.DeplacementNode(Enu_TypeResultats.ELU, Me.CombinaisonsELU(iLoadCase).TypeAnalyse, Enu_TypeImperfections.Sans, j, Me.Poteaux(i).NoeudsClef(1), q, dHaut, dVertical, dRotation, False)

                            ' The bottom drift is the lower floor's displacement measured from a
                            ' base taken as fixed. It uses dpoint1 when the right floor is lower
                            ' or level, otherwise dpoint2.
                            If Idr_PointBas > -1 Then
                                If IsSmallerOrEqual(YPointHaut, YPointBas) Then
                                    '' Point haut 
                                    If Math.Abs(dpoint1) > dr_PointBas Then
                                        ' Running maximum: dr is replaced only by a strictly
                                        ' larger value, so a segment that never sees a nonzero
                                        ' drift keeps the dr it was constructed with.
                                        Me.Poteaux(i).DeplacementEtages(Idr_PointBas).dr = New Cls_CritereELS(Math.Abs(dpoint1), iLoadCase)
                                        dr_PointBas = Math.Abs(dpoint1)
                                    End If
                                Else
                                    If Math.Abs(dpoint2) > dr_PointBas Then
                                        Me.Poteaux(i).DeplacementEtages(Idr_PointBas).dr = New Cls_CritereELS(Math.Abs(dpoint2), iLoadCase)
                                        dr_PointBas = Math.Abs(dpoint2)
                                    End If
                                End If

                            End If


                            ' Drift between the two floor levels, or, when one side has no floor,
                            ' the absolute displacement of the only floor.
                            If Idr_ME > -1 Then
                                If Math.Abs(dpoint2 - dpoint1) > dr_ME Then
                                    Me.Poteaux(i).DeplacementEtages(Idr_ME).dr = New Cls_CritereELS(Math.Abs(dpoint2 - dpoint1), iLoadCase)
                                    dr_ME = Math.Abs(dpoint2 - dpoint1)
                                End If
                            End If

                            ' The top drift is measured from the higher floor: the left one
                            ' (dpoint2) when it is at least as high, otherwise the right one. With
                            ' no floor both levels are 0, this branch is taken and the drift is
                            ' just |dHaut|.
                            If IsSmallerOrEqual(YPointHaut, YPointBas) Then
                                If Math.Abs(dHaut - dpoint2) > dr_Haut Then
                                    Me.Poteaux(i).DeplacementEtages(Idr_Haut).dr = New Cls_CritereELS(Math.Abs(dHaut - dpoint2), iLoadCase)
                                    dr_Haut = Math.Abs(dHaut - dpoint2)
                                End If
                            Else
                                If Math.Abs(dHaut - dpoint1) > dr_Haut Then
                                    Me.Poteaux(i).DeplacementEtages(Idr_Haut).dr = New Cls_CritereELS(Math.Abs(dHaut - dpoint1), iLoadCase)
                                    dr_Haut = Math.Abs(dHaut - dpoint1)
                                End If

                            End If
                        End If
                    End If
                Next

            Next

        End With

    End Sub

    'Criteres son determine par (charge par unité de surface de toiture)
    Public Function IsAVGPriseEnCompte(ByVal MySeisme As Cls_Seisme, ByVal lANF As Boolean) As Boolean
        ' TOITUREPLATE is treated as degrees and converted to radians so it can be compared with
        ' the rafter Angle values.
        Dim Alpha As Double = TOITUREPLATE / 180 * PI   'Rad
        Dim lAVG As Boolean = False
        ' When the vertical component is neglected, the result is False and no span is examined.
        If MySeisme.IsVerticalComponentNeglected(lANF) Then
            'Pas d'AVG
        Else
            Dim W As Double
            'FLVG = F*2/(L ton/m*m) = F2/L =  F2/S * S/L = Feff * S/L = Feff * HOMBRE
            'teta est le diedre fait entre horizontale et la toiture (teta=0) ou 
            'Pour chaque portique, on regarde si alpha > 5.7°
            For i As Integer = 1 To Me.Poteaux.Count - 1
                ' Span width is the difference of the two column positions, and only spans at
                ' least 20 wide can set the result.
                W = Me.Poteaux(i).Position - Me.Poteaux(i - 1).Position
                If IsGreaterOrEqual(W, 20) Then
                    ' Span i owns rafters 2i-2 and 2i-1. It qualifies when both are no steeper
                    ' than Alpha in absolute value, or otherwise when span i-1 in ElementEnTravee
                    ' holds a floor beam.
                    If IsSmallerOrEqual(Math.Abs(Me.Poutres(2 * i - 2).Angle), Alpha) AndAlso IsSmallerOrEqual(Math.Abs(Me.Poutres(2 * i - 1).Angle), Alpha) Then
                        'il y a des AVG
                        lAVG = True
                        Exit For
                    ElseIf Me.ElementEnTravee(i - 1) = enu_ElementEnTravee.PoutrePlancher Then
                        'il y a des AVG
                        lAVG = True
                        Exit For
                    End If
                End If
            Next
        End If

        ' The first qualifying span ends the search; if no span qualifies, the result stays False.
        Return lAVG
    End Function

    Public Sub AppliquerChargesModal(ByRef MyChargesModal As Cls_ChargesModal, ByVal MylAcrotere As Boolean)
        ' Element count of the modal model, used as the last bound of every mass array.
        Dim NbElement As Integer = Me.ModeleModal.nbElem

        With MyChargesModal

            Dim iCasModal As Integer = nbCasSEISME() : Dim iMaxCM As Integer = nbMaxMassesConcentrees()
            ' ReDim without Preserve discards masses from any earlier call. Each VB bound is an
            ' upper index, so each dimension holds bound+1 entries, indices 0 to iCasModal for the
            ' seismic cases.
            ReDim .MASSES.NMC(iCasModal, NbElement) : ReDim .MASSES.XMC(iCasModal, iMaxCM, NbElement) : ReDim .MASSES.MC(iCasModal, iMaxCM, NbElement)

            ' Distributed masses get four value and position arrays plus a count, shaped like the
            ' concentrated ones but with nbMaxMasseReparties slots.
            Dim iMaxMR As Integer = nbMaxMasseReparties()
            ReDim .MASSES.NMR(iCasModal, NbElement) : ReDim .MASSES.XMR1(iCasModal, iMaxMR, NbElement) : ReDim .MASSES.MR1(iCasModal, iMaxMR, NbElement)
            ReDim .MASSES.XMR2(iCasModal, iMaxMR, NbElement) : ReDim .MASSES.MR2(iCasModal, iMaxMR, NbElement)

        End With

        ' Fills the arrays sized above, so it has to come after the ReDim statements.
        Me.AppliquerChargesModeleModal(MyChargesModal, MylAcrotere)

    End Sub

    ''' <summary>
    ''' Adds the modal seismic forces of one combination as point loads at the nodes of an element's
    ''' modal sub-elements. The first sub-element contributes its start node and every one its
    ''' end node. lst_NodesAppliques is shared across elements, so a node met twice is loaded once,
    ''' on the first element visited.
    ''' </summary>
    Private Sub MAJ_ChargesSismiquesHorizontales_Element(ByRef MyElement As Cls_Element, ByVal iCasModal As Integer, ByVal iCasSeisme As Integer,
                                                         ByVal xi As Double, ByVal MyTypeCombSEISME As enu_TypeCombSEISME, ByVal lst_NodesAppliques As List(Of Integer))

        ' Runs Count+1 times. For i=0 it takes connectivity column 1 of the first sub-element;
        ' each later i takes column 2 of sub-element i-1.
        For i As Integer = 0 To MyElement.ElementsModalAll.Count
            Dim NoeudAvecAppuis As Integer
            If i = 0 Then
                NoeudAvecAppuis = Me.ModeleModal.ConnecElem(MyElement.ElementsModalAll(i), 1)
            Else
                NoeudAvecAppuis = Me.ModeleModal.ConnecElem(MyElement.ElementsModalAll(i - 1), 2)
            End If
            ' A node already loaded in this combination by an earlier element gets nothing here.
            If lst_NodesAppliques.Contains(NoeudAvecAppuis) Then
                'deja applique
            Else
                ' The node is recorded before the Select, so a combination type with no matching
                ' Case still marks it without adding a load.
                lst_NodesAppliques.Add(NoeudAvecAppuis)
                Select Case MyTypeCombSEISME

                    Case enu_TypeCombSEISME.plusEx
                        ' The load position is the modal distance from the element's first modal
                        ' key node. The three components are the horizontal modal results at this
                        ' node for the case and damping ratio xi, in the global frame, tagged with
                        ' the seismic load case and modal case.
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    Me.ResultatsModal.H_aMDFX(iCasModal, NoeudAvecAppuis, xi), Me.ResultatsModal.H_aMDFY(iCasModal, NoeudAvecAppuis, xi), Me.ResultatsModal.H_aMDMZ(iCasModal, NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))

                    Case enu_TypeCombSEISME.moinsEx
                        ' Same values with all three signs flipped. The shown caller only passes
                        ' iCasModal values from 1 upward, so Abs leaves it unchanged.
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    -Me.ResultatsModal.H_aMDFX(Math.Abs(iCasModal), NoeudAvecAppuis, xi), -Me.ResultatsModal.H_aMDFY(Math.Abs(iCasModal), NoeudAvecAppuis, xi), -Me.ResultatsModal.H_aMDMZ(Math.Abs(iCasModal), NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))

                    Case enu_TypeCombSEISME.plusEx_plus03Ez
                        ' Combined cases add or subtract 0.3 times the vertical modal result to
                        ' the horizontal one, component by component. Example: H_aMDFX 10 and
                        ' V_aMDFX 4 give 11.2 here, 8.8 for plusEx_moins03Ez, -8.8 for
                        ' moinsEx_plus03Ez and -11.2 for moinsEx_moins03Ez.
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    Me.ResultatsModal.H_aMDFX(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDFX(iCasModal, NoeudAvecAppuis, xi),
                                    Me.ResultatsModal.H_aMDFY(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDFY(iCasModal, NoeudAvecAppuis, xi),
                                    Me.ResultatsModal.H_aMDMZ(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDMZ(iCasModal, NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))

                    Case enu_TypeCombSEISME.plusEx_moins03Ez
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    Me.ResultatsModal.H_aMDFX(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDFX(iCasModal, NoeudAvecAppuis, xi),
                                    Me.ResultatsModal.H_aMDFY(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDFY(iCasModal, NoeudAvecAppuis, xi),
                                    Me.ResultatsModal.H_aMDMZ(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDMZ(iCasModal, NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))

                    Case enu_TypeCombSEISME.moinsEx_plus03Ez
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    -Me.ResultatsModal.H_aMDFX(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDFX(iCasModal, NoeudAvecAppuis, xi),
                                    -Me.ResultatsModal.H_aMDFY(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDFY(iCasModal, NoeudAvecAppuis, xi),
                                    -Me.ResultatsModal.H_aMDMZ(iCasModal, NoeudAvecAppuis, xi) + 0.3 * Me.ResultatsModal.V_aMDMZ(iCasModal, NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))

                    Case enu_TypeCombSEISME.moinsEx_moins03Ez
                        MyElement.ChargesConcentrees.Add(New Cls_ChargesConcentrees(Distance2NoeudsModal(NoeudAvecAppuis, MyElement.NoeudsClefModal(0)),
                                    -Me.ResultatsModal.H_aMDFX(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDFX(iCasModal, NoeudAvecAppuis, xi),
                                    -Me.ResultatsModal.H_aMDFY(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDFY(iCasModal, NoeudAvecAppuis, xi),
                                    -Me.ResultatsModal.H_aMDMZ(iCasModal, NoeudAvecAppuis, xi) - 0.3 * Me.ResultatsModal.V_aMDMZ(iCasModal, NoeudAvecAppuis, xi),
                                    Enu_PositionsVerticales.CentreG, Enu_Reperes.Globale, iCasSeisme, iCasModal))


                End Select
            End If
        Next

    End Sub
    Private Sub MAJ_ChargesSismiques(ByVal MylActorere As Boolean, ByVal MySeisme As Cls_Seisme, ByVal lANF As Boolean)

        Dim i_SEISME_ELU As Integer
        Dim i As Integer = Me.Poteaux.Count - 1

        i_SEISME_ELU = 0
        ' Scans backwards for the last load case of type Seisme, and every seismic load added
        ' below is tagged with it. The index stays 0 when no such case exists.
        For iCasSeisme As Integer = CasCharges.Count - 1 To 0 Step -1
            If CasCharges(iCasSeisme).Type = Enu_TypeCasCharges.Seisme Then
                i_SEISME_ELU = iCasSeisme : Exit For
            End If
        Next
        ' iCasModal numbers the active seismic combinations from 1 in list order and indexes every
        ' modal result array below.
        Dim iCasModal As Integer = 0
        Dim lst_NodesAppliques As New List(Of Integer)
        ' Resized to the same upper bound as the retained-mode lists so that both can be indexed
        ' by iCasModal.
        ReDim ResultatsModal.lst_SaH(ResultatsModal.lst_ModesPrisEnCompte_H.GetUpperBound(0))
        ReDim ResultatsModal.lst_SaV(ResultatsModal.lst_ModesPrisEnCompte_V.GetUpperBound(0))

        For iLoadCase As Integer = 0 To Me.CombinaisonsELU.Count - 1
            If Me.CombinaisonsELU(iLoadCase).lActive AndAlso Me.CombinaisonsELU(iLoadCase).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                iCasModal += 1
                ' Node deduplication is per combination, so each combination loads every shared
                ' node once.
                lst_NodesAppliques.Clear()


                'RAPPEL : Pour actionnement en +
                'Acc=>Translation à droite = +
                'Pour avoir les signes des tables, il faut une accélération dans la direction opposée.

                ResultatsModal.lst_SaH(iCasModal) = New List(Of Double)
                ' One horizontal spectral value per retained horizontal mode, computed from that
                ' mode's period and stored in the order of the mode list.
                For iMode As Integer = 0 To ResultatsModal.lst_ModesPrisEnCompte_H(iCasModal).Count - 1
                    Dim iModalSEISME_H As Integer = ResultatsModal.lst_ModesPrisEnCompte_H(iCasModal)(iMode)
                    ResultatsModal.lst_SaH(iCasModal).Add(MySeisme.HSpectreCalcul(ResultatsModal.Period(iCasModal, iModalSEISME_H), lANF))
                Next

                ' Same for the vertical spectrum over the retained vertical modes. Both lists are
                ' filled before any load is built for this combination.
                ResultatsModal.lst_SaV(iCasModal) = New List(Of Double)
                For iMode As Integer = 0 To ResultatsModal.lst_ModesPrisEnCompte_V(iCasModal).Count - 1
                    Dim iModalSEISME_V As Integer = ResultatsModal.lst_ModesPrisEnCompte_V(iCasModal)(iMode)
                    ResultatsModal.lst_SaV(iCasModal).Add(MySeisme.VSpectreCalcul(ResultatsModal.Period(iCasModal, iModalSEISME_V), lANF))
                Next

                ' Member order decides which element receives a shared node's load: columns first,
                ' then both rafters of each span, then floor beams or ridge posts, then
                ' AcrotereGauche and AcrotereDroite. CoefAmortissement is divided by 100, so 5
                ' becomes 0.05.
                For i = 0 To Me.Poteaux.Count - 1
                    Me.MAJ_ChargesSismiquesHorizontales_Element(Me.Poteaux(i), iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                Next
                For i = 0 To Me.Poteaux.Count - 1 - 1
                    Me.MAJ_ChargesSismiquesHorizontales_Element(Me.Poutres(2 * i), iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                    Me.MAJ_ChargesSismiquesHorizontales_Element(Me.Poutres(2 * i + 1), iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)

                Next
                ' Span i carries at most one floor beam or ridge post, chosen by
                ' ElementEnTravee(i).
                For i = 0 To Me.Poteaux.Count - 1 - 1
                    If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                        Me.MAJ_ChargesSismiquesHorizontales_Element(Me.PoutresPlancher(i), iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                    ElseIf Me.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        Me.MAJ_ChargesSismiquesHorizontales_Element(Me.PoteauxFaitage(i), iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                    End If
                Next

                ' The Acrotere members are loaded only when the flag is set.
                ' Supprimer_ChargesSismiques needs the same flag to remove these loads again.
                If MylActorere Then
                    Me.MAJ_ChargesSismiquesHorizontales_Element(Me.AcrotereGauche, iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                    Me.MAJ_ChargesSismiquesHorizontales_Element(Me.AcrotereDroite, iCasModal, i_SEISME_ELU, MySeisme.CoefAmortissement / 100, Me.CombinaisonsELU(iLoadCase).TypeCombSEISME, lst_NodesAppliques)
                End If

            End If
        Next
    End Sub

    Private Sub Supprimer_ChargesSismiques_Element(ByRef MyElement As Cls_Element)

        ' Walks backwards so that RemoveAt does not shift entries still to be visited.
        For i As Integer = MyElement.ChargesConcentrees.Count - 1 To 0 Step -1
            ' A load whose case index is past the end of CasCharges is removed as well. Because
            ' this test comes first in the If/ElseIf, CasCharges is never indexed with such a
            ' value.
            If MyElement.ChargesConcentrees(i).iCasDeCharges > CasCharges.Count - 1 Then
                MyElement.ChargesConcentrees.RemoveAt(i)
            ElseIf CasCharges(MyElement.ChargesConcentrees(i).iCasDeCharges).Type = Enu_TypeCasCharges.Seisme Then
                MyElement.ChargesConcentrees.RemoveAt(i)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Visits the same members in the same order as MAJ_ChargesSismiques, so every load that method
    ''' adds on those members is checked here.
    ''' </summary>
    Private Sub Supprimer_ChargesSismiques(ByVal MylActorere As Boolean)

        Dim i As Integer = Me.Poteaux.Count - 1

        For i = 0 To Me.Poteaux.Count - 1
            Me.Supprimer_ChargesSismiques_Element(Me.Poteaux(i))
        Next
        For i = 0 To Me.Poteaux.Count - 1 - 1
            Me.Supprimer_ChargesSismiques_Element(Me.Poutres(2 * i))
            Me.Supprimer_ChargesSismiques_Element(Me.Poutres(2 * i + 1))
        Next
        For i = 0 To Me.Poteaux.Count - 1 - 1
            If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                Me.Supprimer_ChargesSismiques_Element(Me.PoutresPlancher(i))
            ElseIf Me.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                Me.Supprimer_ChargesSismiques_Element(Me.PoteauxFaitage(i))
            End If
        Next

        If MylActorere Then
            Me.Supprimer_ChargesSismiques_Element(Me.AcrotereGauche)
            Me.Supprimer_ChargesSismiques_Element(Me.AcrotereDroite)
        End If

    End Sub

    ''' <summary>
    ''' Runs the ULS criteria of every member for each active combination, then computes the storey
    ''' drifts with Myq. If the progress panel is hidden, it sets lVerified to False and returns; if
    ''' a check sets Seisme_ANF_Classe4 to NonSatifsaisant, it returns at once. Either early return
    ''' skips the drift step.
    ''' </summary>
    Public Sub VerificationELU(ByVal MyParameters As struc_Parameters, ByVal lShowAvancement As Boolean, ByVal lAcrotere As Boolean, ByVal lBatch As Boolean, ByVal MyHPoteaux As Double, ByVal Myq As Double, ByRef TxtTag As Object, ByRef Seisme_ANF_Classe4 As enu_Seisme_ANF_Classe4)


        Dim MyVerificationELU As Cls_VerificationELU = Nothing
        ' Descriptor with lJarret False, passed as both haunch arguments for members other than
        ' rafters.
        Dim lJarretNul As New struc_Jarret With
            {.lJarret = False}

        ' iCas counts active combinations. iCritere numbers the members within one combination
        ' from 0, in the same order every time.
        Dim iCas As Integer = 0
        Dim iCritere As Integer = -1
        For iLoadCase As Integer = 0 To Me.CombinaisonsELU.Count - 1
            If Me.CombinaisonsELU(iLoadCase).lActive Then

                'Avancement
                If lShowAvancement AndAlso Not lBatch Then
                    ' Progress maps onto 60 to 90 percent: with 4 combinations, iLoadCase 1 gives
                    ' 60 + 2/4*30 = 75.
                    UpdateProgressBar(CInt(60 + (iLoadCase + 1) / Me.CombinaisonsELU.Count * 30))
                    ' A hidden progress panel is treated as a cancel request.
                    If Not Frm_PortalPlus.panel_Avancement.Visible Then
                        Me.lVerified = False
                        Exit Sub
                    End If
                End If

                iCas += 1
                iCritere = -1

                For i As Integer = 0 To Me.Poteaux.Count - 1
                    iCritere += 1
                    ' Criteria objects are created only on the first active combination, and later
                    ' combinations reuse the same object.
                    If iCas = 1 Then Me.Poteaux(i).CriteresELU = New Cls_VerificationELU
                    ' The LTBeamN model is built only when lLTBeamN asks for it, and always before
                    ' CalculerCriteres for the same member.
                    If Me.Poteaux(i).lLTBeamN(False) Then Me.Poteaux(i).CreationModeleLTBeamN(Me, lJarretNul, lJarretNul, True, MyParameters.nbElementsLTB, MyParameters.nbElements)
                    Me.Poteaux(i).CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, lJarretNul, lJarretNul, MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                    ' CalculerCriteres receives Seisme_ANF_Classe4 ByRef. A value of
                    ' NonSatifsaisant aborts the remaining members and combinations.
                    If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub
                Next

                For i As Integer = 0 To Me.Poteaux.Count - 2
                    iCritere += 1
                    If iCas = 1 Then Me.Poutres(2 * i).CriteresELU = New Cls_VerificationELU
                    ' lLTBeamN gets 1 when the rafter's own haunch or the span's ridge haunch
                    ' exists, else 0. The even-indexed rafter passes True to both the model and
                    ' criteria calls; the odd one passes False.
                    If Me.Poutres(2 * i).lLTBeamN(If(Me.Jarrets(2 * i).lJarret OrElse Me.JarretsFaitage(i).lJarret, 1, 0)) Then Me.Poutres(2 * i).CreationModeleLTBeamN(Me, Me.Jarrets(2 * i), Me.JarretsFaitage(i), True, MyParameters.nbElementsLTB, MyParameters.nbElements)
                    Me.Poutres(2 * i).CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, Me.Jarrets(2 * i), Me.JarretsFaitage(i), MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                    If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub

                    iCritere += 1
                    If iCas = 1 Then Me.Poutres(2 * i + 1).CriteresELU = New Cls_VerificationELU
                    If Me.Poutres(2 * i + 1).lLTBeamN(If(Me.Jarrets(2 * i + 1).lJarret OrElse Me.JarretsFaitage(i).lJarret, 1, 0)) Then Me.Poutres(2 * i + 1).CreationModeleLTBeamN(Me, Me.Jarrets(2 * i + 1), Me.JarretsFaitage(i), False, MyParameters.nbElementsLTB, MyParameters.nbElements)
                    Me.Poutres(2 * i + 1).CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, Me.Jarrets(2 * i + 1), Me.JarretsFaitage(i), MyHPoteaux, False, TxtTag, Seisme_ANF_Classe4)
                    If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub
                Next

                For i As Integer = 0 To Me.Poteaux.Count - 2


                    ' Ridge posts are checked only in spans where ElementEnTravee says one exists,
                    ' and iCritere advances only for those spans.
                    If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        If iCas = 1 Then Me.PoteauxFaitage(i).CriteresELU = New Cls_VerificationELU
                        If Me.PoteauxFaitage(i).lLTBeamN(False) Then Me.PoteauxFaitage(i).CreationModeleLTBeamN(Me, lJarretNul, lJarretNul, True, MyParameters.nbElementsLTB, MyParameters.nbElements)

                        iCritere += 1
                        Me.PoteauxFaitage(i).CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, lJarretNul, lJarretNul, MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                        If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub
                    End If
                Next

                For i As Integer = 0 To Me.Poteaux.Count - 2
                    ' Floor beams follow the same rule, numbered after all ridge posts.
                    If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                        If iCas = 1 Then Me.PoutresPlancher(i).CriteresELU = New Cls_VerificationELU
                        If Me.PoutresPlancher(i).lLTBeamN(False) Then Me.PoutresPlancher(i).CreationModeleLTBeamN(Me, lJarretNul, lJarretNul, True, MyParameters.nbElementsLTB, MyParameters.nbElements)

                        iCritere += 1
                        Me.PoutresPlancher(i).CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, lJarretNul, lJarretNul, MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                        If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub
                    End If
                Next

                ' The Acrotere members are checked last and only when lAcrotere is set, each
                ' taking the next iCritere.
                If lAcrotere Then
                    iCritere += 1
                    If iCas = 1 Then Me.AcrotereGauche.CriteresELU = New Cls_VerificationELU
                    If Me.AcrotereGauche.lLTBeamN(False) Then Me.AcrotereGauche.CreationModeleLTBeamN(Me, lJarretNul, lJarretNul, True, MyParameters.nbElementsLTB, MyParameters.nbElements)
                    Me.AcrotereGauche.CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, lJarretNul, lJarretNul, MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                    If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub

                    iCritere += 1
                    If iCas = 1 Then Me.AcrotereDroite.CriteresELU = New Cls_VerificationELU
                    If Me.AcrotereDroite.lLTBeamN(False) Then Me.AcrotereDroite.CreationModeleLTBeamN(Me, lJarretNul, lJarretNul, True, MyParameters.nbElementsLTB, MyParameters.nbElements)
                    Me.AcrotereDroite.CriteresELU.CalculerCriteres(Me, iCritere, MyParameters, iLoadCase, lJarretNul, lJarretNul, MyHPoteaux, True, TxtTag, Seisme_ANF_Classe4)
                    If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then Exit Sub
                End If

            End If

        Next
        '---------------------------
        'CALC HEIGHT BETWEEN THE LEVELS
        '---------------------------
        Call Me.CalculerDeplacementEntreEtages(Myq)

    End Sub
End Class
