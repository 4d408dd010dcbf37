' Spreads the ELU loads of the portal frame's members onto the finite element mesh in ModeleEF,
' and hands them to a charge container under a running combination number. One private routine
' walks the active combinations. For each one it goes through each member family in turn (Poteaux,
' the pair of Poutres per bay, the PoutresPlancher or PoteauxFaitage of each bay, and optionally
' both acrotere members), then each FE element of the member, then each load tagged with that
' combination. Concentrated loads go to a node or to an element at a 0-to-1 fraction. Distributed
' loads are clipped per overlapping element. Components are rotated into the frame each call
' receives, and some handed-over values are written back onto the source loads.
Imports Cticm_Modal2D_NET.Enu

Partial Public Class Cls_Portique

#Region "PRIVATE METHODS"


    ''' <summary>
    ''' Walks CombinaisonsELU by index i and keeps the active entries that belong to a first-order
    ''' analysis or carry the TypeImperfection flag. For each kept entry it pushes every matching
    ''' member load into MyChargesEF through AppliquerChargesAuNoeud,
    ''' AppliquerChargesConcentreesSurBarre and AppliquerChargesRepartiesSurBarre. Loads are matched
    ''' on iCasDeCharges = i, but the container is addressed with NbComb, the 1-based rank of the
    ''' kept combination. MylActorere adds the AcrotereGauche and AcrotereDroite passes. Positions
    ''' are located per element through ModeleEF.Distance2NoeudsEF, from a member key node to
    ''' ConnecElem(n, 1) and ConnecElem(n, 2).
    ''' </summary>
    Private Sub AppliquerChargesModeleEF_ELU(ByRef MyChargesEF As Cls_ChargesEF, TypeAnalyse As Enu_TypeAnalyses, TypeImperfection As Enu_TypeImperfections, MylActorere As Boolean)
        ''*********************************************************************
        ''OBJET : Affecter les charges ELU (concentrées et réparties) dans le modèle MEF
        ''*********************************************************************
        Dim i, j, k, m, n, NbComb As Integer
        ' Working copy of the current concentrated load. It is rebuilt from the source entry for
        ' every element and load, so the rotation and fraction rewrite made for one element never
        ' feed the tests of the next element.
        Dim MaCCl As Cls_ChargesConcentrees = Nothing
        ' Working copy of the current distributed load. Its x1, x2 and end intensities are
        ' overwritten for each element, so it is recreated from the source whenever an element
        ' overlaps the load.
        Dim MaCrep As Cls_ChargesReparties = Nothing
        ' Interpolation weight for clipped distributed loads, shared by the start clip and the end
        ' clip. Each branch computes it immediately before the lines that read it, so no value
        ' carries over between elements or loads.
        Dim Lambda As Double

        ' Highest index in Poteaux. The bay loops run to Nmeca - 1: with 3 Poteaux, Nmeca = 2,
        ' giving bays 0 and 1, Poutres items 0 to 3, and AcrotereDroite measured from Poteaux(2).
        ' The code therefore needs Poutres to hold at least 2 * Nmeca items, and ElementEnTravee
        ' and PoteauxFaitage to cover every bay index.
        Dim Nmeca As Integer = Poteaux.Count - 1
        'Cértaines combinaisons peuvent ne pas contenir les imperfections
        NbComb = 0

        ' Every load call below targets MyChargesEF through this With block. ModeleEF is only
        ' queried, for node distances, connectivity and element angles, which drive the placement
        ' of each load.
        With MyChargesEF
            'Affectation des charges dans le maillage EF
            For i = 0 To CombinaisonsELU.Count - 1

                ' Inactive combinations are dropped before NbComb is touched, so they leave no gap
                ' in the numbering sent to MyChargesEF.
                If CombinaisonsELU(i).lActive Then

                    ' A first-order analysis keeps every active combination; otherwise only those
                    ' whose TypeImperfection flag is set are kept. Example: combinations 0, 1 and
                    ' 2 are active and only 0 and 2 are flagged, in a second-order run. Then i = 0
                    ' goes out as NbComb 1, i = 2 as NbComb 2, and combination 1 sends nothing.
                    ' NbComb is raised before any load is applied, which makes it 1-based.
                    If TypeAnalyse = Enu_TypeAnalyses.FirstOrder OrElse CombinaisonsELU(i)(TypeImperfection) Then 'Analyse 1er ordre ou 2nd ordre avec imperfection

                        'Nombre de combinaison contenant les imperfections
                        NbComb = NbComb + 1

                        'Charges concentrées
                        'Poteaux
                        For j = 0 To Nmeca

                            ' Every load of the column is tested against every FE element of the
                            ' column in turn. For a concentrated load, the interval tests decide
                            ' whether this element, its first node or its second node receives it;
                            ' a distributed load is sent once for each element it overlaps.
                            For k = 0 To Poteaux(j).ElementsEFAll.Count - 1

                                ' n is the global element number. The distances d1 and d2 from
                                ' NoeudsClef(0) to ConnecElem(n, 1) and ConnecElem(n, 2) bound the
                                ' element along the column and drive every test below.
                                n = Poteaux(j).ElementsEFAll.Item(k)

                                'Charges concentrées
                                For m = 0 To Poteaux(j).ChargesConcentreesELU.Count - 1

                                    ' Only enabled loads are considered. The combination match
                                    ' compares iCasDeCharges with the CombinaisonsELU index i,
                                    ' never with NbComb, so load data keeps the original numbering
                                    ' even when combinations are skipped.
                                    If Poteaux(j).ChargesConcentreesELU.Item(m).lActive Then
                                        If Poteaux(j).ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                            ' A fresh MaCCl per element and load. Its x and
                                            ' components may be rewritten below, and the tests for
                                            ' the next element start again from the source values.
                                            MaCCl = New Cls_ChargesConcentrees(Poteaux(j).ChargesConcentreesELU.Item(m))

                                            'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                            'Cas d'un neolu
                                            If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                                'Conditions de flèche sur appuis
                                                If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                    ' First-node case: x lies in [d1, d1 + ZERO). Loads
                                                    ' not declared in Globale get a quarter turn for the
                                                    ' nodal call: Fh takes -Fv and Fv takes Fh, both
                                                    ' read from the source. For example, Fh = 3, Fv = 10
                                                    ' arrives as Fh = -10, Fv = 3. The element branch
                                                    ' below applies the inverse turn.
                                                    MaCCl.Fh = -Poteaux(j).ChargesConcentreesELU.Item(m).Fv
                                                    MaCCl.Fv = Poteaux(j).ChargesConcentreesELU.Item(m).Fh
                                                End If
                                                'Conditions de flèche sur appuis
                                                .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                            ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) OrElse k = Poteaux(j).ElementsEFAll.Count - 1 Then
                                                'Appliquer la charge dans le noeud extrémité de l'élément 
                                                If MaCCl.x > ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                    ' Second-node case: entered when x < d2 or this is
                                                    ' the last element, and applied when x > d2 - ZERO.
                                                    ' On the last element this also catches any x beyond
                                                    ' d2, which is lumped onto that final node. A load
                                                    ' exactly at d2 of an inner element fails x < d2 and
                                                    ' is left for the first-node test of a following
                                                    ' element.
                                                    If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                        MaCCl.Fh = -Poteaux(j).ChargesConcentreesELU.Item(m).Fv
                                                        MaCCl.Fv = Poteaux(j).ChargesConcentreesELU.Item(m).Fh
                                                    End If
                                                    'Conditions de flèche sur appuis
                                                    .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                    ' The interior test below requires x <= d2 - ZERO
                                                    ' and would reject this load anyway. The jump
                                                    ' resumes directly with the next concentrated load.
                                                    GoTo SautAuChargeRepartie
                                                End If
                                            End If
                                            'Cas d'un element de barre
                                            If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                ' Interior case: x lies in [d1 + ZERO, d2 - ZERO].
                                                ' Loads not declared in Local get the opposite
                                                ' quarter turn for the element call: Fh takes Fv and
                                                ' Fv takes -Fh. So Fh = 3, Fv = 10 becomes Fh = 10,
                                                ' Fv = -3, and the nodal turn applied to that gives
                                                ' back 3 and 10.
                                                If MaCCl.Repere <> Enu_Reperes.Local Then
                                                    MaCCl.Fh = Poteaux(j).ChargesConcentreesELU.Item(m).Fv
                                                    MaCCl.Fv = -Poteaux(j).ChargesConcentreesELU.Item(m).Fh
                                                End If

                                                ' x is rewritten as a fraction of the element, (x -
                                                ' d1) / (d2 - d1). With d1 = 2, d2 = 4 and x = 3,
                                                ' the element receives x = 0.5. The distances d1 and
                                                ' d2 are recomputed from the model rather than
                                                ' cached.
                                                MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                ' The element routine receives the fraction form of
                                                ' x in MaCCl, not the distance from the key node.
                                                .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                                ' Fv_loc on the source load records the Fv handed to
                                                ' the element, after any quarter turn. Loads placed
                                                ' on a node leave it unchanged.
                                                Poteaux(j).ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                            End If

                                        End If
                                    End If

' The label sits on the Next of the concentrated-load loop, so each jump above continues with the
' following load on the same element.
SautAuChargeRepartie:   Next
                                'Charges réparties
                                For m = 0 To Poteaux(j).ChargesRepartiesELU.Count - 1

                                    ' Distributed loads of this element are processed after all of
                                    ' its concentrated loads, with the same enabled and
                                    ' iCasDeCharges = i filters.
                                    If Poteaux(j).ChargesRepartiesELU.Item(m).lActive Then
                                        If Poteaux(j).ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                            'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                            If Poteaux(j).ChargesRepartiesELU.Item(m).x1 < ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) AndAlso Poteaux(j).ChargesRepartiesELU.Item(m).x2 > ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then

                                                ' Reached only when x1 < d2 and x2 > d1, strict at
                                                ' both ends. A load that ends exactly at d1 or
                                                ' starts exactly at d2 is therefore left to the
                                                ' neighbouring element.
                                                MaCrep = New Cls_ChargesReparties(Poteaux(j).ChargesRepartiesELU.Item(m))

                                                'Charges réparties sur l'ame (on change les coordonnées sur élément ama)

                                                If MaCrep.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then
                                                    MaCrep.x1 = 0.0#
                                                    ' Start clip (x1 <= d1): the element starts inside
                                                    ' the load, so its start fraction is 0 and its start
                                                    ' intensity is the load's value at d1. That value is
                                                    ' q2 + Lambda * (q1 - q2), with Lambda = (x2 - d1) /
                                                    ' (x2 - x1). Example: x1 = 0, x2 = 6, q1 = 10, q2 =
                                                    ' 4, d1 = 2 gives Lambda = 4/6 and 4 + 4 = 8. Here
                                                    ' x1 <= d1 < x2, so the divisor is positive.
                                                    Lambda = (Poteaux(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (Poteaux(j).ChargesRepartiesELU.Item(m).x2 - Poteaux(j).ChargesRepartiesELU.Item(m).x1)
                                                    ' Local loads keep their own components. Any other
                                                    ' Repere value gets the same quarter turn as an
                                                    ' element point load: the new qh1 comes from the
                                                    ' interpolated qv, and the new qv1 from minus the
                                                    ' interpolated qh.
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qh1 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qh1 - Poteaux(j).ChargesRepartiesELU.Item(m).qh2) + Poteaux(j).ChargesRepartiesELU.Item(m).qh2
                                                        Case Else
                                                            MaCrep.qh1 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qv1 - Poteaux(j).ChargesRepartiesELU.Item(m).qv2) + Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                    End Select
                                                    ' Reads only the source entry, never the qh1 just
                                                    ' written, so the two Select blocks do not depend on
                                                    ' their order.
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qv1 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qv1 - Poteaux(j).ChargesRepartiesELU.Item(m).qv2) + Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            MaCrep.qv1 = -(Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qh1 - Poteaux(j).ChargesRepartiesELU.Item(m).qh2) + Poteaux(j).ChargesRepartiesELU.Item(m).qh2)
                                                    End Select
                                                Else
                                                    ' The load starts inside the element. x1 becomes (x1
                                                    ' - d1) / (d2 - d1), and the start intensities are
                                                    ' the source values, given a quarter turn only for
                                                    ' non-Local loads.
                                                    MaCrep.x1 = (Poteaux(j).ChargesRepartiesELU.Item(m).x1 - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qh1 = Poteaux(j).ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                        Case Else
                                                            MaCrep.qh1 = Poteaux(j).ChargesRepartiesELU.Item(m).qv1
                                                    End Select
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qv1 = Poteaux(j).ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                        Case Else
                                                            MaCrep.qv1 = -Poteaux(j).ChargesRepartiesELU.Item(m).qh1
                                                    End Select

                                                End If

                                                ' End clip. MaCrep.x2 still holds the source x2
                                                ' here, because only x1 has been rewritten above.
                                                ' When the load runs past d2, the element ends
                                                ' inside it, so x2 becomes 1 and the end intensity
                                                ' is taken at d2.
                                                If MaCrep.x2 > ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) Then
                                                    MaCrep.x2 = 1.0#
                                                    ' Lambda = (x2 - d2) / (x2 - x1) weights the source
                                                    ' end values at d2. Example: x1 = 3, x2 = 6, q1 = 9,
                                                    ' q2 = 3, d2 = 4 gives Lambda = 2/3 and 3 + 2/3 * 6
                                                    ' = 7, the linear value at 4. Here x1 < d2 < x2, so
                                                    ' the divisor is positive.
                                                    Lambda = (Poteaux(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2))) / (Poteaux(j).ChargesRepartiesELU.Item(m).x2 - Poteaux(j).ChargesRepartiesELU.Item(m).x1)
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qh2 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qh1 - Poteaux(j).ChargesRepartiesELU.Item(m).qh2) + Poteaux(j).ChargesRepartiesELU.Item(m).qh2
                                                        Case Else
                                                            MaCrep.qh2 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qv1 - Poteaux(j).ChargesRepartiesELU.Item(m).qv2) + Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                    End Select
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qv2 = Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qv1 - Poteaux(j).ChargesRepartiesELU.Item(m).qv2) + Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            MaCrep.qv2 = -(Lambda * (Poteaux(j).ChargesRepartiesELU.Item(m).qh1 - Poteaux(j).ChargesRepartiesELU.Item(m).qh2) + Poteaux(j).ChargesRepartiesELU.Item(m).qh2)
                                                    End Select
                                                Else
                                                    ' The load ends inside the element. x2 becomes (x2 -
                                                    ' d1) / (d2 - d1); with d1 = 2, d2 = 4 and x2 = 3.5
                                                    ' that gives 0.75.
                                                    MaCrep.x2 = (Poteaux(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qh2 = Poteaux(j).ChargesRepartiesELU.Item(m).qh2
                                                        Case Else
                                                            MaCrep.qh2 = Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                    End Select
                                                    Select Case MaCrep.Repere
                                                        Case Enu_Reperes.Local
                                                            MaCrep.qv2 = Poteaux(j).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            MaCrep.qv2 = -Poteaux(j).ChargesRepartiesELU.Item(m).qh2
                                                    End Select

                                                End If

                                                ' The element receives the clipped piece in
                                                ' fractions of its own length. A load spanning three
                                                ' elements is sent three times, each piece with its
                                                ' own interpolated ends.
                                                .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                                ' qv1_loc and qv2_loc are overwritten for every
                                                ' overlapping element. After the loops they hold the
                                                ' values of the last overlapping element in
                                                ' ElementsEFAll order.
                                                Poteaux(j).ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                                Poteaux(j).ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                            End If
                                        End If
                                    End If

                                Next
                            Next
                        Next

                        'Traverses
                        'PoutresEtPannes
                        For j = 0 To Nmeca - 1

                            ' Poutres holds two items per bay. Item 2 * j is handled here, with
                            ' distances from its own NoeudsClef(0); item 2 * j + 1 is handled in
                            ' the next loop. Unlike the Poteaux, rotations here use the member's
                            ' Angle rather than a fixed quarter turn.
                            For k = 0 To Poutres.Item(2 * j).ElementsEFAll.Count - 1

                                ' Same element walk as for the Poteaux. n selects the global
                                ' element whose node distances bound the placement tests.
                                n = Poutres.Item(2 * j).ElementsEFAll.Item(k)

                                'Charges concentrées
                                For m = 0 To Poutres.Item(2 * j).ChargesConcentreesELU.Count - 1

                                    ' The enabled flag and iCasDeCharges = i are tested in one
                                    ' condition. This selects the same loads as the nested tests
                                    ' used for the Poteaux.
                                    If Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).lActive AndAlso Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                        ' Fresh working copy, so the rotation and fraction rewrite
                                        ' for this element start from the source entry.
                                        MaCCl = New Cls_ChargesConcentrees(Poutres.Item(2 * j).ChargesConcentreesELU.Item(m))

                                        'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                        'Cas d'un neolu
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                            'Conditions de flèche sur appuis
                                            If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                ' Nodal call: non-Globale loads are rotated by
                                                ' +Angle, with Fh = Fh cos a - Fv sin a and Fv = Fv
                                                ' cos a + Fh sin a. Both are read from the source,
                                                ' so the second line never sees the rotated Fh. With
                                                ' cos a = 0.8 and sin a = 0.6, a source Fh = 10, Fv
                                                ' = 0 arrives as Fh = 8, Fv = 6.
                                                MaCCl.Fh = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                MaCCl.Fv = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Sin(Poutres.Item(2 * j).Angle)
                                            End If
                                            'Conditions de flèche sur appuis
                                            .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                        ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) OrElse k = Poutres.Item(2 * j).ElementsEFAll.Count - 1 Then
                                            'Appliquer la charge dans le noeud extrémité de l'élément 
                                            If MaCCl.x > ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                ' Same +Angle rotation on the second-node path. On
                                                ' the last element of this beam, that path also
                                                ' collects loads lying past d2.
                                                If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                    MaCCl.Fh = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                    MaCCl.Fv = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Sin(Poutres.Item(2 * j).Angle)
                                                End If
                                                'Conditions de flèche sur appuis
                                                .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                ' The interior test would reject this x as well, so
                                                ' the jump goes on to the next concentrated load.
                                                GoTo SautAuChargeReparti
                                            End If
                                        End If
                                        'Cas d'un element de barre
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' Element call: non-Local loads are rotated by -Angle,
                                            ' the inverse of the nodal rotation: Fh = Fh cos a +
                                            ' Fv sin a and Fv = Fv cos a - Fh sin a. With cos a =
                                            ' 0.8 and sin a = 0.6, Fh = 0, Fv = -10 becomes Fh =
                                            ' -6, Fv = -8.
                                            If MaCCl.Repere <> Enu_Reperes.Local Then
                                                MaCCl.Fh = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Sin(Poutres.Item(2 * j).Angle)
                                                MaCCl.Fv = Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fh * Math.Sin(-Poutres.Item(2 * j).Angle)
                                            End If

                                            ' The fraction uses node distances from the beam's
                                            ' NoeudsClef(0), exactly as for the Poteaux. Angle
                                            ' plays no part in the position of a concentrated
                                            ' load.
                                            MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                            .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                            ' Stores the Fv handed to the element, after the
                                            ' -Angle rotation, on the source load.
                                            Poutres.Item(2 * j).ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                        End If

                                    End If
' The jump target is this Next, so the loop resumes with the next concentrated load of the same
' element.
SautAuChargeReparti:                Next

                                'Charges réparties
                                For m = 0 To Poutres.Item(2 * j).ChargesRepartiesELU.Count - 1

                                    ' The beam's distributed loads differ from the Poteaux from
                                    ' here on. The overlap and clip tests compare x1 and x2 times
                                    ' cos(Angle) against node distances times cos(AngleBarre(n)).
                                    ' When AngleBarre(n) equals Angle and its cosine is positive,
                                    ' the factors cancel and the tests reduce to x1 < d2 and x2 >
                                    ' d1.
                                    If Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).lActive AndAlso Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                        'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                        If Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x1 * Math.Cos(Poutres.Item(2 * j).Angle) < ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) AndAlso Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 * Math.Cos(Poutres.Item(2 * j).Angle) > ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) Then

                                            ' Reached only when the projected load span overlaps
                                            ' the projected element span, strictly at both ends.
                                            MaCrep = New Cls_ChargesReparties(Poutres.Item(2 * j).ChargesRepartiesELU.Item(m))

                                            ' Start clip in projected terms: the element's first
                                            ' node projects at or beyond the projected start of
                                            ' the load.
                                            If MaCrep.x1 * Math.Cos(Poutres.Item(2 * j).Angle) <= ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) Then
                                                MaCrep.x1 = 0.0#
                                                ' d1 is first expressed in the load's own measure,
                                                ' d1' = d1 * cos(AngleBarre(n)) / cos(Angle), and
                                                ' then used in the usual weight (x2 - d1') / (x2 -
                                                ' x1). With equal angles this is exactly the Poteaux
                                                ' formula.
                                                Lambda = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) / Math.Cos(Poutres.Item(2 * j).Angle)) / (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x1)
                                                ' Local intensities are only interpolated. Globale
                                                ' ones are interpolated and then rotated by -Angle,
                                                ' like element point loads. Projete ones get the
                                                ' same rotation plus an extra cos(Angle) factor.
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh1 = (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        ' The extra cos(Angle) rescales an intensity given
                                                        ' per horizontal projected length to one per length
                                                        ' along the sloped member. Example with cos a = 0.8,
                                                        ' sin a = 0.6, qh = 0 and qv = -5: Globale gives qh1
                                                        ' = -3 and qv1 = -4, while Projete gives -2.4 and
                                                        ' -3.2.
                                                        MaCrep.qh1 = ((Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                                ' qv1 reads only source entries, never the qh1 just
                                                ' written, so the two Select blocks can be evaluated
                                                ' in either order.
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv1 = (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv1 = ((Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                            Else
                                                ' The load starts inside the element. x1 *
                                                ' cos(Angle) / cos(AngleBarre(n)) maps the load
                                                ' coordinate onto the element's distance measure
                                                ' before the fraction (x1' - d1) / (d2 - d1) is
                                                ' taken.
                                                MaCrep.x1 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x1 * Math.Cos(Poutres.Item(2 * j).Angle) / Math.Cos(ModeleEF.AngleBarre(n)) - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Enu_Reperes.Globale
                                                        ' Unclipped start: the source start intensities are
                                                        ' rotated by -Angle with no interpolation.
                                                        MaCrep.qh1 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 * Math.Sin(Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        ' Projete: same -Angle rotation, then the cos(Angle)
                                                        ' projection factor.
                                                        MaCrep.qh1 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 * Math.Sin(Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv1 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv1 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 * Math.Sin(-Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                            End If
                                            ' End clip in projected terms. MaCrep.x2 still equals
                                            ' the source x2 at this point.
                                            If MaCrep.x2 * Math.Cos(Poutres.Item(2 * j).Angle) > ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) Then
                                                MaCrep.x2 = 1.0#
                                                ' d2 is converted into the load's measure in the
                                                ' same way as d1 above, so Lambda = (x2 - d2') / (x2
                                                ' - x1) is the weight at the element's second node.
                                                Lambda = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) / Math.Cos(Poutres.Item(2 * j).Angle)) / (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh2 = (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qh2 = ((Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv2 = (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        ' The Math.Abs inside the cosine changes nothing
                                                        ' because cosine is even, so this factor equals the
                                                        ' cos(Angle) used in the other Projete lines.
                                                        MaCrep.qv2 = ((Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j).Angle) + (Lambda * (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j).Angle)) * Math.Cos(Math.Abs(Poutres.Item(2 * j).Angle))
                                                End Select
                                            Else
                                                ' The load ends inside the element. The same
                                                ' coordinate mapping as for x1 gives the end
                                                ' fraction.
                                                MaCrep.x2 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).x2 * Math.Cos(Poutres.Item(2 * j).Angle) / Math.Cos(ModeleEF.AngleBarre(n)) - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poutres.Item(2 * j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh2 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2 * Math.Sin(Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qh2 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2 * Math.Sin(Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv2 = Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2 * Math.Sin(-Poutres.Item(2 * j).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv2 = (Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2 * Math.Cos(Poutres.Item(2 * j).Angle) + Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qh2 * Math.Sin(-Poutres.Item(2 * j).Angle)) * Math.Cos(Poutres.Item(2 * j).Angle)
                                                End Select
                                            End If
                                            ' The beam piece goes to the element in fractions of
                                            ' its length. qv1_loc and qv2_loc then hold the
                                            ' rotated qv values of the last piece sent.
                                            .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                            Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                            Poutres.Item(2 * j).ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                        End If
                                    End If
                                Next
                            Next
                        Next

                        'Traverses sous fâitage
                        For j = 0 To Nmeca - 1

                            ' Second beam of bay j. Positions are measured from
                            ' PoteauxFaitage(j).NoeudsClef(1) instead of the beam's own key node,
                            ' so this loop reads PoteauxFaitage(j) for every bay whatever
                            ' ElementEnTravee(j) says. Rotations use the Angle of Poutres(2 * j +
                            ' 1).
                            For k = 0 To Poutres.Item(2 * j + 1).ElementsEFAll.Count - 1

                                ' Element number whose node distances from
                                ' PoteauxFaitage(j).NoeudsClef(1) bound the placement tests for
                                ' this beam.
                                n = Poutres.Item(2 * j + 1).ElementsEFAll.Item(k)

                                'Charges concentrées
                                For m = 0 To Poutres.Item(2 * j + 1).ChargesConcentreesELU.Count - 1

                                    ' Same enabled and iCasDeCharges = i selection as for the
                                    ' other beam of the bay.
                                    If Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).lActive AndAlso Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                        ' Fresh working copy per element and load.
                                        MaCCl = New Cls_ChargesConcentrees(Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m))

                                        'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                        'Cas d'un neolu
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                            'Conditions de flèche sur appuis
                                            If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                ' First-node case with the +Angle rotation of this
                                                ' beam. The formula has the same form as for item 2
                                                ' * j, but the angle belongs to item 2 * j + 1.
                                                MaCCl.Fh = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                MaCCl.Fv = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                            End If
                                            'Conditions de flèche sur appuis
                                            .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                        ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) OrElse k = Poutres.Item(2 * j + 1).ElementsEFAll.Count - 1 Then
                                            'Appliquer la charge dans le noeud extrémité de l'élément 
                                            If MaCCl.x > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                ' Second-node path. On the last element, loads lying
                                                ' past d2 of this beam also land on its final node.
                                                If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                    MaCCl.Fh = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                    MaCCl.Fv = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                End If
                                                'Conditions de flèche sur appuis
                                                .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                ' The interior test below would reject this x
                                                ' anyway, so the jump moves on to the next
                                                ' concentrated load.
                                                GoTo SautAuChargeReparti1
                                            End If
                                        End If
                                        'Cas d'un element de barre
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' Element call: -Angle rotation of this beam for loads
                                            ' not declared in Local, the inverse of the nodal
                                            ' rotation above.
                                            If MaCCl.Repere <> Enu_Reperes.Local Then
                                                MaCCl.Fh = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                MaCCl.Fv = Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fh * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                            End If

                                            ' Fraction of the element with both node distances
                                            ' taken from PoteauxFaitage(j).NoeudsClef(1). The
                                            ' load's x is therefore compared and scaled against
                                            ' distances from that node.
                                            MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                            .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                            ' Records the rotated Fv passed to the element on the
                                            ' source load.
                                            Poutres.Item(2 * j + 1).ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                        End If

                                    End If
' Jump target on the Next of the concentrated-load loop.
SautAuChargeReparti1:               Next

                                'Charges réparties
                                For m = 0 To Poutres.Item(2 * j + 1).ChargesRepartiesELU.Count - 1

                                    ' Distributed loads of this beam, selected by enabled flag and
                                    ' combination index.
                                    If Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).lActive AndAlso Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                        'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                        If Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) AndAlso Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) Then

                                            ' Reached only after the same projected overlap test
                                            ' as for item 2 * j, with node distances taken from
                                            ' PoteauxFaitage(j).NoeudsClef(1).
                                            MaCrep = New Cls_ChargesReparties(Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m))

                                            ' Start clip when the element's first node projects at
                                            ' or beyond the projected load start.
                                            If MaCrep.x1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) Then
                                                MaCrep.x1 = 0.0#
                                                ' d1 is converted into the load's measure through
                                                ' the two cosines before the weight is taken. With
                                                ' equal angles, x1 = 0, x2 = 6 and d1 = 2, Lambda is
                                                ' 4/6.
                                                Lambda = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) * Math.Cos(ModeleEF.AngleBarre(n)) / Math.Cos(Poutres.Item(2 * j + 1).Angle)) / (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        ' Globale: the interpolated intensities are rotated
                                                        ' by -Angle of this beam.
                                                        MaCrep.qh1 = (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        ' Projete: the Globale result is multiplied by
                                                        ' cos(Angle) to pass from projected length to member
                                                        ' length.
                                                        MaCrep.qh1 = ((Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv1 = (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv1 = ((Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                            Else
                                                ' The load starts inside the element. It is mapped
                                                ' onto the element's measure, then taken as a
                                                ' fraction of d2 - d1.
                                                MaCrep.x1 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) / Math.Cos(ModeleEF.AngleBarre(n)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh1 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qh1 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 * Math.Sin(Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv1 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv1 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 * Math.Sin(-Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                            End If
                                            ' End clip, tested with the source x2, which MaCrep.x2
                                            ' still holds at this point.
                                            If MaCrep.x2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) Then
                                                MaCrep.x2 = 1.0#
                                                ' Weight of the source end values at the element's
                                                ' second node, after converting d2 into the load's
                                                ' measure.
                                                Lambda = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) * Math.Cos(ModeleEF.AngleBarre(n)) / Math.Cos(Poutres.Item(2 * j + 1).Angle)) / (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh2 = (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qh2 = ((Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Sin(Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv2 = (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv2 = ((Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2) * Math.Cos(Poutres.Item(2 * j + 1).Angle) + (Lambda * (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2) * Math.Sin(-Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                            Else
                                                ' The load ends inside the element. The mapped x2 is
                                                ' taken as a fraction of d2 - d1.
                                                MaCrep.x2 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).x2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) / Math.Cos(ModeleEF.AngleBarre(n)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qh2 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2 * Math.Sin(Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qh2 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2 * Math.Sin(Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                                'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                Select Case MaCrep.Repere
                                                    ' Local: the source end intensity passes through
                                                    ' unchanged, while the other Repere values are
                                                    ' rotated as at the start.
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2
                                                    Case Enu_Reperes.Globale
                                                        MaCrep.qv2 = Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2 * Math.Sin(-Poutres.Item(2 * j + 1).Angle)
                                                    Case Enu_Reperes.Projete
                                                        MaCrep.qv2 = (Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2 * Math.Cos(Poutres.Item(2 * j + 1).Angle) + Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qh2 * Math.Sin(-Poutres.Item(2 * j + 1).Angle)) * Math.Cos(Poutres.Item(2 * j + 1).Angle)
                                                End Select
                                            End If
                                            ' Sends this piece to the element and overwrites the
                                            ' _loc fields, which end up holding the values of the
                                            ' last overlapping element.
                                            .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                            Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                            Poutres.Item(2 * j + 1).ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                        End If
                                    End If
                                Next
                            Next
                        Next

                        'PoutrePlancher & PoteauFaitage
                        For j = 0 To Nmeca - 1
                            ' Each bay j carries either a PoutresPlancher item or a PoteauxFaitage
                            ' item, chosen by ElementEnTravee(j). Any other value adds nothing for
                            ' that bay.
                            Select Case ElementEnTravee(j)
                                ' PoutresPlancher loads are passed with no rotation and no Repere
                                ' check, both to nodes and to elements. Their distributed
                                ' intensities are only interpolated.
                                Case enu_ElementEnTravee.PoutrePlancher

                                    ' Walk the elements of the floor beam, measuring from its own
                                    ' NoeudsClef(0).
                                    For k = 0 To PoutresPlancher(j).ElementsEFAll.Count - 1

                                        ' Global element number used for the node-distance tests.
                                        n = PoutresPlancher(j).ElementsEFAll.Item(k)

                                        'Charges concentrées
                                        For m = 0 To PoutresPlancher(j).ChargesConcentreesELU.Count - 1

                                            ' Enabled loads of combination i only.
                                            If PoutresPlancher(j).ChargesConcentreesELU.Item(m).lActive AndAlso PoutresPlancher(j).ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                                ' Fresh copy per element, because x is rewritten
                                                ' into a fraction for interior loads.
                                                MaCCl = New Cls_ChargesConcentrees(PoutresPlancher(j).ChargesConcentreesELU.Item(m))

                                                'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                                'Cas d'un neolu
                                                If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                                    'Conditions de flèche sur appuis
                                                    .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                                ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) OrElse k = PoutresPlancher(j).ElementsEFAll.Count - 1 Then
                                                    'Appliquer la charge dans le noeud extrémité de l'élément 
                                                    If MaCCl.x > ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                        'Conditions de flèche sur appuis
                                                        .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                        ' The interior test would reject this x anyway. The
                                                        ' jump target is the End If closing the load test,
                                                        ' so the loop continues with the next load.
                                                        GoTo SautAuChargeReparti3
                                                    End If
                                                End If
                                                'Cas d'un element de barre
                                                If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                    ' Interior load: plain fraction with no rotation.
                                                    ' With d1 = 0, d2 = 5 and x = 2, the element
                                                    ' receives 0.4.
                                                    MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                                    ' Records MaCCl.Fv, which no step in this branch
                                                    ' alters.
                                                    PoutresPlancher(j).ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                                End If
' The label is on the End If of the load test, so the jump falls through to Next.
SautAuChargeReparti3:                       End If

                                        Next


                                        'Charges réparties
                                        For m = 0 To PoutresPlancher(j).ChargesRepartiesELU.Count - 1

                                            ' Distributed loads of the floor beam, using plain
                                            ' distances without the cosine projections of the
                                            ' Poutres.
                                            If PoutresPlancher(j).ChargesRepartiesELU.Item(m).lActive AndAlso PoutresPlancher(j).ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                                'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                                If PoutresPlancher(j).ChargesRepartiesELU.Item(m).x1 < ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) AndAlso PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 > ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then

                                                    ' Reached only when x1 < d2 and x2 > d1, strict at
                                                    ' both ends.
                                                    MaCrep = New Cls_ChargesReparties(PoutresPlancher(j).ChargesRepartiesELU.Item(m))

                                                    ' Start clip without rotation: qh1 and qv1 both take
                                                    ' their interpolated value at d1.
                                                    If MaCrep.x1 <= ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then
                                                        MaCrep.x1 = 0.0#
                                                        ' Example: x1 = 1, x2 = 5, q1 = 2, q2 = 6 and d1 = 3
                                                        ' give Lambda = 2/4 and 6 + 0.5 * (2 - 6) = 4, the
                                                        ' linear value at 3.
                                                        Lambda = (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).x1)
                                                        MaCrep.qh1 = Lambda * (PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh1 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh2) + PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh2
                                                        MaCrep.qv1 = Lambda * (PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv1 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv2) + PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv2
                                                    Else
                                                        ' Unclipped start: only x1 becomes a fraction, and
                                                        ' the start intensities are left as copied.
                                                        MaCrep.x1 = (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x1 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    End If

                                                    ' End clip, tested on the source x2 still held by
                                                    ' MaCrep.
                                                    If MaCrep.x2 > ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) Then
                                                        MaCrep.x2 = 1.0#
                                                        ' Example: x1 = 1, x2 = 5, q1 = 2, q2 = 6 and d2 = 4
                                                        ' give Lambda = 1/4 and 6 + 0.25 * (2 - 6) = 5, the
                                                        ' linear value at 4.
                                                        Lambda = (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2))) / (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).x1)
                                                        MaCrep.qh2 = Lambda * (PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh1 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh2) + PoutresPlancher(j).ChargesRepartiesELU.Item(m).qh2
                                                        MaCrep.qv2 = Lambda * (PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv1 - PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv2) + PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv2
                                                    Else
                                                        ' Load ends inside the element: the end fraction is
                                                        ' (x2 - d1) / (d2 - d1).
                                                        MaCrep.x2 = (PoutresPlancher(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    End If

                                                    ' The piece is sent in fractions. The _loc fields
                                                    ' are overwritten per element, so they end up with
                                                    ' the last piece sent.
                                                    .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                                    PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                                    PoutresPlancher(j).ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2

                                                End If
                                            End If

                                        Next
                                    Next

                                ' PoteauFaitage bay: handled like the Poteaux, with quarter-turn
                                ' rotations and distances from its own NoeudsClef(0).
                                Case enu_ElementEnTravee.PoteauFaitage

                                    ' Walk the elements of the ridge-bay column.
                                    For k = 0 To PoteauxFaitage(j).ElementsEFAll.Count - 1

                                        ' Element number used for the distance tests.
                                        n = PoteauxFaitage(j).ElementsEFAll.Item(k)

                                        'Charges concentrées
                                        For m = 0 To PoteauxFaitage(j).ChargesConcentreesELU.Count - 1

                                            ' Enabled loads of combination i only.
                                            If PoteauxFaitage(j).ChargesConcentreesELU.Item(m).lActive AndAlso PoteauxFaitage(j).ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                                ' Fresh working copy per element and load.
                                                MaCCl = New Cls_ChargesConcentrees(PoteauxFaitage(j).ChargesConcentreesELU.Item(m))

                                                'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                                'Cas d'un neolu
                                                If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                                    'Conditions de flèche sur appuis
                                                    If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                        ' First-node case: non-Globale loads get the quarter
                                                        ' turn Fh = -Fv, Fv = Fh. Fh = 2, Fv = 5 arrives as
                                                        ' -5 and 2.
                                                        MaCCl.Fh = -PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fv
                                                        MaCCl.Fv = PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fh
                                                    End If
                                                    'Conditions de flèche sur appuis
                                                    .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                                ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) OrElse k = PoteauxFaitage(j).ElementsEFAll.Count - 1 Then
                                                    'Appliquer la charge dans le noeud extrémité de l'élément 
                                                    If MaCCl.x > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                        ' Second-node case with the same quarter turn. On
                                                        ' the last element it also lumps loads beyond d2
                                                        ' onto the final node.
                                                        If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                            MaCCl.Fh = -PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fv
                                                            MaCCl.Fv = PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fh
                                                        End If
                                                        'Conditions de flèche sur appuis
                                                        .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                        ' The interior test would reject this x anyway, so
                                                        ' the jump moves to the next load.
                                                        GoTo SautAuChargeRepartie4
                                                    End If
                                                End If
                                                'Cas d'un element de barre
                                                If MaCCl.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                    ' Element call: non-Local loads get the inverse turn
                                                    ' Fh = Fv, Fv = -Fh, so -5 and 2 would come back as
                                                    ' 2 and 5.
                                                    If MaCCl.Repere <> Enu_Reperes.Local Then
                                                        MaCCl.Fh = PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fv
                                                        MaCCl.Fv = -PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fh
                                                    End If

                                                    ' Fraction of the element measured from the column's
                                                    ' NoeudsClef(0).
                                                    MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                    .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                                    ' Stores the turned Fv handed to the element on the
                                                    ' source load.
                                                    PoteauxFaitage(j).ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                                End If

' The label is on the End If of the load test, so a jump resumes with the next load.
SautAuChargeRepartie4:      End If
                                        Next

                                        'Charges réparties
                                        For m = 0 To PoteauxFaitage(j).ChargesRepartiesELU.Count - 1

                                            ' Distributed loads of this column, with plain
                                            ' distances and no cosine projection.
                                            If PoteauxFaitage(j).ChargesRepartiesELU.Item(m).lActive AndAlso PoteauxFaitage(j).ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                                'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                                If PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x1 < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) AndAlso PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then

                                                    ' Reached only when the load overlaps the element
                                                    ' strictly, x1 < d2 and x2 > d1.
                                                    MaCrep = New Cls_ChargesReparties(PoteauxFaitage(j).ChargesRepartiesELU.Item(m))

                                                    ' Start clip: the element begins inside the load.
                                                    If MaCrep.x1 <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)) Then
                                                        MaCrep.x1 = 0.0#
                                                        ' Weight at d1. The overlap test and x1 <= d1
                                                        ' guarantee x2 > x1, so the divisor is positive.
                                                        Lambda = (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x1)
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qh1 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2
                                                            Case Else
                                                                ' Any Repere other than Local is turned a quarter:
                                                                ' qh1 takes the interpolated qv, and qv1 below takes
                                                                ' minus the interpolated qh.
                                                                MaCrep.qh1 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                        End Select
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qv1 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                            Case Else
                                                                ' Reads source values only, so it does not depend on
                                                                ' the qh1 just written.
                                                                MaCrep.qv1 = -(Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2)
                                                        End Select
                                                    Else
                                                        ' Unclipped start: fraction of x1, with source
                                                        ' intensities turned only for non-Local loads.
                                                        MaCrep.x1 = (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x1 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qh1 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                            Case Else
                                                                MaCrep.qh1 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1
                                                        End Select
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qv1 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                            Case Else
                                                                MaCrep.qv1 = -PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1
                                                        End Select

                                                    End If

                                                    ' End clip, tested with the source x2 still held by
                                                    ' MaCrep.
                                                    If MaCrep.x2 > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) Then
                                                        MaCrep.x2 = 1.0#
                                                        ' Weight at d2. The overlap test and x2 > d2
                                                        ' guarantee x2 > x1.
                                                        Lambda = (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2))) / (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x1)
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qh2 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2
                                                            Case Else
                                                                MaCrep.qh2 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                        End Select
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qv2 = Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                            Case Else
                                                                MaCrep.qv2 = -(Lambda * (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2)
                                                        End Select
                                                    Else
                                                        ' Load ends inside the element: end fraction with
                                                        ' the source end intensities.
                                                        MaCrep.x2 = (PoteauxFaitage(j).ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClef(0), ModeleEF.ConnecElem(n, 1)))
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qh2 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2
                                                            Case Else
                                                                MaCrep.qh2 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                        End Select
                                                        Select Case MaCrep.Repere
                                                            Case Enu_Reperes.Local
                                                                MaCrep.qv2 = PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2
                                                            Case Else
                                                                MaCrep.qv2 = -PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qh2
                                                        End Select

                                                    End If
                                                    ' Sends the piece and overwrites the _loc fields,
                                                    ' which end up with the last overlapping element's
                                                    ' values.
                                                    .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                                    PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                                    PoteauxFaitage(j).ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                                End If
                                            End If
                                        Next
                                    Next
                            End Select
                        Next

                        ' The acrotere passes run only when MylActorere is set. AcrotereGauche is
                        ' measured from Poteaux(0).NoeudsClef(1) and AcrotereDroite from
                        ' Poteaux(Nmeca).NoeudsClef(1), so at least one Poteaux entry is needed
                        ' here.
                        If MylActorere Then

                            'AcrotereGauche
                            For k = 0 To AcrotereGauche.ElementsEFAll.Count - 1

                                ' Elements of AcrotereGauche, whose node distances are taken from
                                ' Poteaux(0).NoeudsClef(1) rather than from a key node of its own.
                                n = AcrotereGauche.ElementsEFAll.Item(k)

                                'Charges concentrées
                                For m = 0 To AcrotereGauche.ChargesConcentreesELU.Count - 1

                                    ' Enabled loads of combination i only.
                                    If AcrotereGauche.ChargesConcentreesELU.Item(m).lActive AndAlso AcrotereGauche.ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                        ' Fresh working copy per element and load.
                                        MaCCl = New Cls_ChargesConcentrees(AcrotereGauche.ChargesConcentreesELU.Item(m))

                                        'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                        'Cas d'un neolu
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                            'Conditions de flèche sur appuis
                                            If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                ' First-node case: non-Globale loads get the same
                                                ' quarter turn as the Poteaux, Fh = -Fv and Fv = Fh.
                                                MaCCl.Fh = -AcrotereGauche.ChargesConcentreesELU.Item(m).Fv
                                                MaCCl.Fv = AcrotereGauche.ChargesConcentreesELU.Item(m).Fh
                                            End If
                                            'Conditions de flèche sur appuis
                                            .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                        ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) OrElse k = AcrotereGauche.ElementsEFAll.Count - 1 Then
                                            'Appliquer la charge dans le noeud extrémité de l'élément 
                                            If MaCCl.x > ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                ' Second-node path with the same quarter turn. On
                                                ' the last element it also catches x beyond d2.
                                                If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                    MaCCl.Fh = -AcrotereGauche.ChargesConcentreesELU.Item(m).Fv
                                                    MaCCl.Fv = AcrotereGauche.ChargesConcentreesELU.Item(m).Fh
                                                End If
                                                'Conditions de flèche sur appuis
                                                .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                ' The interior test below would fail for this x, so
                                                ' the jump continues with the next load.
                                                GoTo SautAuChargeRepartie2
                                            End If
                                        End If
                                        'Cas d'un element de barre
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' Element call: non-Local loads get the inverse
                                            ' quarter turn, Fh = Fv and Fv = -Fh.
                                            If MaCCl.Repere <> Enu_Reperes.Local Then
                                                MaCCl.Fh = AcrotereGauche.ChargesConcentreesELU.Item(m).Fv
                                                MaCCl.Fv = -AcrotereGauche.ChargesConcentreesELU.Item(m).Fh
                                            End If

                                            ' Fraction of the element, with distances measured
                                            ' from Poteaux(0).NoeudsClef(1).
                                            MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                            .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                            ' Stores the turned Fv sent to the element on the
                                            ' source load.
                                            AcrotereGauche.ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                        End If

' The label is on the End If of the load test, so a jump lands just before Next.
SautAuChargeRepartie2:              End If

                                Next

                                'Charges réparties
                                For m = 0 To AcrotereGauche.ChargesRepartiesELU.Count - 1

                                    ' Distributed loads of AcrotereGauche, handled like those of
                                    ' the Poteaux but measured from Poteaux(0).NoeudsClef(1).
                                    If AcrotereGauche.ChargesRepartiesELU.Item(m).lActive AndAlso AcrotereGauche.ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                        'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                        If AcrotereGauche.ChargesRepartiesELU.Item(m).x1 < ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) AndAlso AcrotereGauche.ChargesRepartiesELU.Item(m).x2 > ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) Then

                                            ' Reached only when the load strictly overlaps the
                                            ' element span.
                                            MaCrep = New Cls_ChargesReparties(AcrotereGauche.ChargesRepartiesELU.Item(m))

                                            'Charges réparties sur l'ame (on change les coordonnées sur élément ama)

                                            If MaCrep.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) Then
                                                MaCrep.x1 = 0.0#
                                                ' Weight at d1 for the start clip; x1 <= d1 < x2
                                                ' keeps the divisor positive.
                                                Lambda = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - AcrotereGauche.ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        ' Non-Local: quarter turn of the interpolated
                                                        ' values.
                                                        MaCrep.qh1 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv1 = -(Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' Unclipped start: fraction of x1 and source start
                                                ' intensities.
                                                MaCrep.x1 = (AcrotereGauche.ChargesRepartiesELU.Item(m).x1 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Else
                                                        MaCrep.qh1 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv1
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Else
                                                        MaCrep.qv1 = -AcrotereGauche.ChargesRepartiesELU.Item(m).qh1
                                                End Select

                                            End If

                                            If MaCrep.x2 > ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) Then
                                                MaCrep.x2 = 1.0#
                                                ' Weight at d2 for the end clip; x1 < d2 < x2 keeps
                                                ' the divisor positive.
                                                Lambda = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2))) / (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - AcrotereGauche.ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        MaCrep.qh2 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv2 = -(Lambda * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' Load ends inside the element: fraction of x2.
                                                MaCrep.x2 = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(0).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = AcrotereGauche.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        MaCrep.qh2 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv2 = -AcrotereGauche.ChargesRepartiesELU.Item(m).qh2
                                                End Select

                                            End If

                                            ' Sends the piece and overwrites the _loc fields on
                                            ' each overlapping element.
                                            .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                            AcrotereGauche.ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                            AcrotereGauche.ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                        End If
                                    End If
                                Next
                            Next


                            'AcrotereDroite

                            For k = 0 To AcrotereDroite.ElementsEFAll.Count - 1

                                ' Elements of AcrotereDroite, measured from
                                ' Poteaux(Nmeca).NoeudsClef(1), the last entry of Poteaux.
                                n = AcrotereDroite.ElementsEFAll.Item(k)

                                'Charges concentrées
                                For m = 0 To AcrotereDroite.ChargesConcentreesELU.Count - 1

                                    ' Enabled loads of combination i only.
                                    If AcrotereDroite.ChargesConcentreesELU.Item(m).lActive AndAlso AcrotereDroite.ChargesConcentreesELU.Item(m).iCasDeCharges = i Then

                                        ' Fresh working copy per element and load.
                                        MaCCl = New Cls_ChargesConcentrees(AcrotereDroite.ChargesConcentreesELU.Item(m))

                                        'Repérage de la position des charges concentrées appliquées par rapport aux éléments
                                        'Cas d'un neolu
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) AndAlso MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO Then

                                            'Conditions de flèche sur appuis
                                            If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                ' First-node case: quarter turn Fh = -Fv, Fv = Fh
                                                ' for non-Globale loads.
                                                MaCCl.Fh = -AcrotereDroite.ChargesConcentreesELU.Item(m).Fv
                                                MaCCl.Fv = AcrotereDroite.ChargesConcentreesELU.Item(m).Fh
                                            End If
                                            'Conditions de flèche sur appuis
                                            .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 1), MaCCl)
                                        ElseIf MaCCl.x < ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) OrElse k = AcrotereDroite.ElementsEFAll.Count - 1 Then
                                            'Appliquer la charge dans le noeud extrémité de l'élément 
                                            If MaCCl.x > ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                                ' Second-node path with the same quarter turn,
                                                ' including loads beyond d2 on the last element.
                                                If MaCCl.Repere <> Enu_Reperes.Globale Then
                                                    MaCCl.Fh = -AcrotereDroite.ChargesConcentreesELU.Item(m).Fv
                                                    MaCCl.Fv = AcrotereDroite.ChargesConcentreesELU.Item(m).Fh
                                                End If
                                                'Conditions de flèche sur appuis
                                                .AppliquerChargesAuNoeud(NbComb, ModeleEF.ConnecElem(n, 2), MaCCl)
                                                ' Jump to the next load; the interior test would
                                                ' reject this x.
                                                GoTo SautAuChargeRepartie3
                                            End If
                                        End If
                                        'Cas d'un element de barre
                                        If MaCCl.x >= ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) + Mod_Declarations.Constants.ZERO AndAlso MaCCl.x <= ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' Element call: inverse quarter turn for non-Local
                                            ' loads.
                                            If MaCCl.Repere <> Enu_Reperes.Local Then
                                                MaCCl.Fh = AcrotereDroite.ChargesConcentreesELU.Item(m).Fv
                                                MaCCl.Fv = -AcrotereDroite.ChargesConcentreesELU.Item(m).Fh
                                            End If

                                            ' Fraction of the element, with distances from
                                            ' Poteaux(Nmeca).NoeudsClef(1).
                                            MaCCl.x = (MaCCl.x - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                            .AppliquerChargesConcentreesSurBarre(NbComb, n, MaCCl)
                                            ' Stores the Fv sent to the element on the source
                                            ' load.
                                            AcrotereDroite.ChargesConcentreesELU.Item(m).Fv_loc = MaCCl.Fv
                                        End If

' The label is on the End If, so a jump continues with the next load.
SautAuChargeRepartie3:              End If

                                Next

                                'Charges réparties
                                For m = 0 To AcrotereDroite.ChargesRepartiesELU.Count - 1

                                    ' Distributed loads of AcrotereDroite, with the same clipping
                                    ' rules as the Poteaux.
                                    If AcrotereDroite.ChargesRepartiesELU.Item(m).lActive AndAlso AcrotereDroite.ChargesRepartiesELU.Item(m).iCasDeCharges = i Then

                                        'Extraction des parties activés et mise à l'echelle par rapport à l'elements (0 à 1)
                                        If AcrotereDroite.ChargesRepartiesELU.Item(m).x1 < ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) AndAlso AcrotereDroite.ChargesRepartiesELU.Item(m).x2 > ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) Then

                                            ' Reached only on a strict overlap of load and
                                            ' element.
                                            MaCrep = New Cls_ChargesReparties(AcrotereDroite.ChargesRepartiesELU.Item(m))

                                            'Charges réparties sur l'ame (on change les coordonnées sur élément ama)

                                            If MaCrep.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)) Then
                                                MaCrep.x1 = 0.0#
                                                ' Weight at d1; the divisor x2 - x1 is positive in
                                                ' this branch.
                                                Lambda = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - AcrotereDroite.ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        ' Non-Local: quarter turn of the interpolated
                                                        ' intensities.
                                                        MaCrep.qh1 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv1 = -(Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' Unclipped start: fraction of x1.
                                                MaCrep.x1 = (AcrotereDroite.ChargesRepartiesELU.Item(m).x1 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh1 = AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Else
                                                        MaCrep.qh1 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv1
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv1 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 'x_local = x_globale car angle = 0 (angle de l'ame = angle des semelles)
                                                    Case Else
                                                        MaCrep.qv1 = -AcrotereDroite.ChargesRepartiesELU.Item(m).qh1
                                                End Select

                                            End If

                                            If MaCrep.x2 > ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) Then
                                                MaCrep.x2 = 1.0#
                                                ' Weight at d2; the divisor x2 - x1 is positive in
                                                ' this branch.
                                                Lambda = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2))) / (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - AcrotereDroite.ChargesRepartiesELU.Item(m).x1)
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        MaCrep.qh2 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv2 = -(Lambda * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' Load ends inside the element: fraction of x2.
                                                MaCrep.x2 = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux.Item(Nmeca).NoeudsClef(1), ModeleEF.ConnecElem(n, 1)))
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qh2 = AcrotereDroite.ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        MaCrep.qh2 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                                Select Case MaCrep.Repere
                                                    Case Enu_Reperes.Local
                                                        MaCrep.qv2 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        MaCrep.qv2 = -AcrotereDroite.ChargesRepartiesELU.Item(m).qh2
                                                End Select

                                            End If

                                            ' Last call of the combination. The _loc fields keep
                                            ' the values of the final overlapping element.
                                            .AppliquerChargesRepartiesSurBarre(NbComb, n, MaCrep)
                                            AcrotereDroite.ChargesRepartiesELU.Item(m).qv1_loc = MaCrep.qv1
                                            AcrotereDroite.ChargesRepartiesELU.Item(m).qv2_loc = MaCrep.qv2
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If
            Next

        End With

    End Sub

#End Region

End Class
