' Converts the loads defined on the frame's members into masses on the elements of the modal
' model, once for every active ULS (ELU) combination flagged as seismic. Members are visited in a
' fixed order: columns, then the even-index beams, then the odd-index beams placed from the ridge
' columns, then the floor beam or ridge column of each span, and finally both parapets when the
' caller asks for them. For each discretised element, every active load of the current combination
' is clipped to that element and its position is rescaled to the element's own 0..1 axis. Load
' values are sign-flipped and divided by 9.81 to get masses. The results go to MyChargesModales
' under a running case number, through AppliquerMasseConcentreeSurBarre and
' AppliquerMasseRepartieSurBarre.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP

Partial Public Class Cls_Portique

    '******************************************************************************
    ' Description : applique les masses concentrées et réparties à partir des 
    '               charges 
    '******************************************************************************
    Private Sub AppliquerChargesModeleModal(ByRef MyChargesModales As Cls_ChargesModal, ByVal MylActorere As Boolean)
        ' j walks the ELU combinations, k the members, l the modal elements of one member and m
        ' the loads of that member; indice is the case number sent to the modal loads object and
        ' is distinct from j.
        Dim j, k, l, m, indice As Integer
        ' One concentrated-mass object is built for each load that falls on an element and is
        ' handed to the modal loads object, so this variable only holds the most recent one.
        Dim minc As Cls_MasseConcentree = Nothing
        ' Same role as minc, for distributed masses; a new instance is created for each load and
        ' element overlap and is never reused across elements.
        Dim mrep As Cls_MasseRepartie = Nothing
        ' Interpolation fractions used when a distributed load is clipped at an element end: the
        ' share of the load length between the cut point and the load end x2, used to read the
        ' load intensity at the cut; a plays this role for the parapets and c everywhere else.
        Dim a, c As Double

        'Appliquer les charges aux ELU
        Dim iDernierPoteau As Integer = Poteaux.Count - 1

        ' Starts at 0 and is raised before any load of a retained combination is applied, so the
        ' first seismic combination is sent as case 1.
        indice = 0

        'ELU
        With MyChargesModales
            ' Each combination index j is also the value that a load's iCasDeCharges must equal
            ' for the load to be used in this pass, so loads are grouped by combination rather
            ' than by basic load case.
            For j = 0 To CombinaisonsELU.Count - 1
                ' Combinations that are inactive or whose seismic type is pasSEIME are skipped
                ' completely, and they do not consume a case number either.
                If CombinaisonsELU.Item(j).lActive And CombinaisonsELU.Item(j).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then   'cas de charge actif

                    ' Example: with combinations 0 and 2 active and seismic and combination 1
                    ' inactive, j = 0 is sent as case 1 and j = 2 as case 2.
                    indice = indice + 1 'Indice pour comparer avec dans le modèle modal les Cas de charges combinés 1, 2, 3 (et pas tous les cas de charges 1 = poids, 2 = exploitation, etc....)

                    'Les poteaux
                    For k = 0 To Poteaux.Count - 1
                        'les éléments discrétisés du poteau 
                        For l = 0 To Poteaux.Item(k).ElementsModalAll.Count - 1
                            ' Number of the element in the modal model; ConnecElem(element, 1) and
                            ' ConnecElem(element, 2) give its start and end nodes, and the
                            ' distances from the member's first key node to these two nodes bound
                            ' the part of the member that the element covers.
                            Dim NumOrdreElement As Integer = Poteaux.Item(k).ElementsModalAll.Item(l)

                            ' Every concentrated load of the column is tested against every
                            ' element of the column, so cost grows with elements times loads, and
                            ' a load is kept by at most the one element whose span contains it.
                            For m = 0 To Poteaux.Item(k).ChargesConcentreesELU.Count - 1
                                ' Inactive loads are ignored here even when they belong to the
                                ' current combination.
                                If Poteaux.Item(k).ChargesConcentreesELU.Item(m).lActive Then
                                    'poteau
                                    If Poteaux.Item(k).ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                        ' Only the element starting at the member's origin takes a
                                        ' load at its node 1, so a load sitting exactly on the node
                                        ' shared by two consecutive elements goes to the one that
                                        ' ends there alone.
                                        If (IsGreater(Poteaux.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(Poteaux.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                            'Si la charge est comprise entre pied de poteau et nœud milieu 
                                            minc = New Cls_MasseConcentree(Poteaux.Item(k).ChargesConcentreesELU.Item(m).x, Poteaux.Item(k).ChargesConcentreesELU.Item(m).Fv)
                                            ' Rescales the position to the element: with the
                                            ' element starting 2 m and ending 4 m from the column
                                            ' origin, a load at 3 m gives (3 - 2) / (4 - 2) = 0.5,
                                            ' and a load at 4 m gives 1. The end node must lie
                                            ' farther than the start node so the denominator is
                                            ' positive.
                                            minc.x = (minc.x - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                            ' For a column load given in any axes other than the
                                            ' global ones, the value kept is taken from Fh instead
                                            ' of the Fv passed to the constructor.
                                            If Poteaux.Item(k).ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                ' The minus sign here cancels the one applied just
                                                ' below, so the local case ends with a mass of Fh /
                                                ' 9.81, for example Fh = 19.62 gives 2.
                                                minc.M = -Poteaux.Item(k).ChargesConcentreesELU.Item(m).Fh
                                            End If

                                            ' Turns the force into a mass by dividing by 9.81 and
                                            ' flipping the sign, so a downward Fv of -19.62 gives
                                            ' a mass of 2; the test that follows drops any result
                                            ' that is not strictly positive.
                                            minc.M = -(minc.M) / 9.81

                                            'appliquer la charge concentrée :
                                            If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                        End If
                                    End If
                                End If
                            Next m
                            'appliquer la charge repartie 
                            For m = 0 To Poteaux.Item(k).ChargesRepartiesELU.Count - 1
                                ' Distributed loads are processed after the concentrated ones on
                                ' the same element, so both kinds of mass can be added to one
                                ' element in the same case.
                                If Poteaux.Item(k).ChargesRepartiesELU.Item(m).lActive Then

                                    'poteau
                                    If Poteaux.Item(k).ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                        ' The load span [x1, x2] and the element span [d1, d2]
                                        ' must overlap with a positive length: a load from 1 m to
                                        ' 5 m overlaps an element from 2 m to 4 m, while a load
                                        ' ending exactly at d1 is left to the previous element.
                                        If (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x1 < Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) AndAlso (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 > Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) Then
                                            ' Built with zero intensities; both ends are then
                                            ' reset below to positions normalised to the element
                                            ' and to intensities read at the clipped ends.
                                            mrep = New Cls_MasseRepartie(Poteaux.Item(k).ChargesRepartiesELU.Item(m).x1, Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2, 0, 0)

                                            ' The load starts before or at the element start, so
                                            ' the mass starts at the element's node 1 (position 0)
                                            ' and its intensity there has to be interpolated.
                                            If mrep.x1 <= Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) Then
                                                mrep.x1 = 0
                                                ' Fraction of the load length between the element
                                                ' start and the load end. Example: load from 1 m to
                                                ' 5 m, element starting at 2 m gives c = (5 - 2) /
                                                ' (5 - 1) = 0.75.
                                                c = (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).x1)

                                                ' Only a load in the Local frame reads the qh
                                                ' intensities on a column; every other frame, the
                                                ' global one included, reads qv.
                                                Select Case Poteaux.Item(k).ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Local
                                                        ' Linear interpolation of the intensity at the
                                                        ' element start: qh2 + c (qh1 - qh2), which equals
                                                        ' qh1 at c = 1 and qh2 at c = 0.
                                                        mrep.m1 = c * (Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        ' Same interpolation on qv. Example: qv1 = -10, qv2
                                                        ' = -30, c = 0.75 gives 0.75 x 20 - 30 = -15, the
                                                        ' value found a quarter of the way along the load.
                                                        mrep.m1 = c * (Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End Select
                                            Else
                                                ' The load starts inside the element, so its start
                                                ' is normalised to the element and no interpolation
                                                ' is needed; a start at 3 m on an element from 2 m
                                                ' to 4 m gives 0.5.
                                                mrep.x1 = (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x1 - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                ' With the start inside the element, the start
                                                ' intensity is simply the load's own first value,
                                                ' chosen by the same frame rule as above.
                                                Select Case Poteaux.Item(k).ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Local
                                                        mrep.m1 = Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh1
                                                    Case Else
                                                        mrep.m1 = Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv1
                                                End Select

                                            End If

                                            ' Start intensity converted to mass per length with
                                            ' the same sign flip and 9.81 divisor; the -15 of the
                                            ' example gives about 1.529.
                                            mrep.m1 = -(mrep.m1) / 9.81

                                            ' mrep.x2 still holds the raw load end here, because
                                            ' only x1 has been normalised so far, so it can be
                                            ' compared with the element end distance directly.
                                            If mrep.x2 > Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) Then
                                                mrep.x2 = 1
                                                ' Fraction of the load length between the element
                                                ' end and the load end. Example: load from 1 m to 5
                                                ' m, element ending at 4 m gives c = (5 - 4) / 4 =
                                                ' 0.25.
                                                c = (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) / (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).x1)

                                                Select Case Poteaux.Item(k).ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Local
                                                        ' Intensity at the element end for a Local load, by
                                                        ' the same interpolation as for the start.
                                                        mrep.m2 = c * (Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        ' Example: qv1 = -10, qv2 = -30, c = 0.25 gives 0.25
                                                        ' x 20 - 30 = -25, the value three quarters of the
                                                        ' way along the load.
                                                        mrep.m2 = c * (Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End Select

                                            Else
                                                ' The load ends inside the element, so its end is
                                                ' normalised: 3.5 m on an element from 2 m to 4 m
                                                ' gives 0.75.
                                                mrep.x2 = (Poteaux.Item(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                Select Case Poteaux.Item(k).ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Local
                                                        ' With the end inside the element, the end intensity
                                                        ' is the load's own second value.
                                                        mrep.m2 = Poteaux.Item(k).ChargesRepartiesELU.Item(m).qh2
                                                    Case Else
                                                        mrep.m2 = Poteaux.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End Select

                                            End If

                                            ' End intensity converted to mass per length; -25
                                            ' gives about 2.548. The mass is sent only when both
                                            ' ends come out non-negative, so a load that changes
                                            ' sign along the element is dropped on that element.
                                            mrep.m2 = -(mrep.m2) / 9.81

                                            'appliquer la charge répartie :
                                            If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                        End If
                                    End If
                                End If
                            Next m
                        Next l
                    Next k

                    'Les Poutres
                    For k = 0 To 2 * (iDernierPoteau - 1) Step 2

                        'Si la première poutre
                        For l = 0 To Poutres.Item(k).ElementsModalAll.Count - 1
                            ' Even indices of Poutres are visited here, one per span, with
                            ' positions measured from each beam's own first key node. With three
                            ' columns the loop runs k = 0 and 2, and with a single column it does
                            ' not run.
                            Dim NumOrdreElement As Integer = Poutres.Item(k).ElementsModalAll.Item(l)

                            ' Concentrated loads on these beams are compared by their raw position
                            ' x against distances along the element chain, without the cosine
                            ' projection used for the beams' distributed loads.
                            For m = 0 To Poutres.Item(k).ChargesConcentreesELU.Count - 1
                                If Poutres.Item(k).ChargesConcentreesELU.Item(m).lActive Then
                                    'poutre
                                    If Poutres.Item(k).ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                        ' Same boundary rule as on the columns: a load exactly on
                                        ' a shared internal node goes to the element that ends
                                        ' there, and a load at the beam origin goes to the first
                                        ' element.
                                        If (IsGreater(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                            'Si la charge est comprise entre pied de poteau et nœud milieu de la poutre ou du poteau de faitage
                                            minc = New Cls_MasseConcentree(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Poutres.Item(k).ChargesConcentreesELU.Item(m).Fv)

                                            ' For loads in any axes other than the global ones,
                                            ' both components are combined according to the beam
                                            ' angle before the mass is taken.
                                            If Poutres.Item(k).ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                'Pose des charges locale
                                                minc.M = Poutres.Item(k).ChargesConcentreesELU.Item(m).Fv * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesConcentreesELU.Item(m).Fh * Sin(Poutres.Item(k).Angle)
                                            End If
                                            ' The mass is taken here before the position is
                                            ' rescaled; the two steps do not depend on each other,
                                            ' so their order differs from the column block without
                                            ' changing the result.
                                            minc.M = -(minc.M) / 9.81

                                            ' Position rescaled to the element's 0..1 axis exactly
                                            ' as for the columns.
                                            minc.x = (minc.x - Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                            'appliquer la charge concentrée :
                                            If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                        End If
                                    End If
                                End If
                            Next m
                            'appliquer la charge repartie 
                            For m = 0 To Poutres.Item(k).ChargesRepartiesELU.Count - 1
                                If Poutres.Item(k).ChargesRepartiesELU.Item(m).lActive Then
                                    'poutre
                                    If Poutres.Item(k).ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                        ' Overlap test on projected lengths: the load abscissas
                                        ' are multiplied by the cosine of the beam angle and the
                                        ' element distances by the cosine of the element angle
                                        ' from ConnecElem's node pair, so the beam and element
                                        ' axes are compared in the same direction even if their
                                        ' angles differ.
                                        If (Poutres.Item(k).ChargesRepartiesELU.Item(m).x1 * Cos(Poutres.Item(k).Angle) < Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) AndAlso (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 * Cos(Poutres.Item(k).Angle) > Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) Then
                                            'distance pour la pose des charges
                                            mrep = New Cls_MasseRepartie(Poutres.Item(k).ChargesRepartiesELU.Item(m).x1, Poutres.Item(k).ChargesRepartiesELU.Item(m).x2, 0, 0)

                                            ' Same start test as on the columns, done on projected
                                            ' lengths; if the element angle equals the beam angle
                                            ' the cosines cancel and it becomes x1 <= d1.
                                            If mrep.x1 * Cos(Poutres.Item(k).Angle) <= Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement)) Then
                                                mrep.x1 = 0
                                                ' The element start distance is first projected by
                                                ' the element cosine and then brought back onto the
                                                ' beam axis by dividing by the beam cosine, before
                                                ' taking the remaining fraction of the load length;
                                                ' with equal angles this is (x2 - d1) / (x2 - x1).
                                                c = (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - ((Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) / Cos(Poutres.Item(k).Angle))) / (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(k).ChargesRepartiesELU.Item(m).x1)
                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Both interpolated components are combined at the
                                                    ' cut: qv times cos(Angle) plus qh times sin(Angle).
                                                    ' Example at Angle = 0.1 rad with -10 and -2 gives
                                                    ' about -9.95 - 0.20 = -10.15.
                                                    mrep.m1 = (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) * Cos(Poutres.Item(k).Angle) + (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) * Sin(Poutres.Item(k).Angle)
                                                Else
                                                    ' Global loads keep only the vertical intensity,
                                                    ' interpolated as on the columns.
                                                    mrep.m1 = c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            Else
                                                ' The load start is moved from the beam axis to the
                                                ' element axis through the cosine ratio, then
                                                ' normalised by the element length; with equal
                                                ' angles, x1 = 3 m on an element from 2 m to 4 m
                                                ' gives 0.5.
                                                mrep.x1 = ((Poutres.Item(k).ChargesRepartiesELU.Item(m).x1 * Cos(Poutres.Item(k).Angle) / Cos(ModeleModal.AngleBarre(NumOrdreElement))) - (Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))) / (Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Local start intensity projected with the beam
                                                    ' angle, without interpolation because the load
                                                    ' starts inside the element.
                                                    mrep.m1 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 * Sin(Poutres.Item(k).Angle)
                                                Else
                                                    mrep.m1 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1
                                                End If
                                            End If

                                            ' Start intensity converted to mass per length with
                                            ' the sign flip and 9.81 divisor.
                                            mrep.m1 = -(mrep.m1) / 9.81

                                            ' mrep.x2 is still the raw beam abscissa at this
                                            ' point, so it is projected with the beam cosine
                                            ' before being compared with the projected element
                                            ' end.
                                            If mrep.x2 * Cos(Poutres.Item(k).Angle) > Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement)) Then
                                                mrep.x2 = 1
                                                ' Same back-projection as for the start, now with
                                                ' the element end distance, giving the fraction of
                                                ' the load length beyond the element end.
                                                c = (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - ((Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) / Cos(Poutres.Item(k).Angle))) / (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(k).ChargesRepartiesELU.Item(m).x1)

                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Local end intensity, interpolated and then
                                                    ' projected with cos and sin of the beam angle.
                                                    mrep.m2 = (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) * Cos(Poutres.Item(k).Angle) + (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) * Sin(Poutres.Item(k).Angle)
                                                Else
                                                    ' Global end intensity, vertical component only.
                                                    mrep.m2 = c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            Else
                                                ' Load end moved onto the element axis and
                                                ' normalised as for the start.
                                                mrep.x2 = ((Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 * Cos(Poutres.Item(k).Angle) / Cos(ModeleModal.AngleBarre(NumOrdreElement))) - (Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))) / (Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poutres.Item(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Local end intensity projected with the beam angle.
                                                    mrep.m2 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2 * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2 * Sin(Poutres.Item(k).Angle)
                                                Else
                                                    ' Global end intensity taken as is.
                                                    mrep.m2 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            End If
                                            ' End intensity converted to mass per length; the mass
                                            ' is applied only if both ends are non-negative.
                                            mrep.m2 = -(mrep.m2) / 9.81

                                            'appliquer la charge répartie :
                                            If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                        End If
                                    End If
                                End If
                            Next m
                        Next l
                    Next k

                    'Les éléments de faitage
                    For k = 1 To 2 * (iDernierPoteau - 1) + 1 Step 2

                        For l = 0 To Poutres.Item(k).ElementsModalAll.Count - 1
                            ' Odd indices of Poutres: with three columns the loop runs k = 1 and
                            ' 3. Their positions are measured from key node 1 of ridge column k \
                            ' 2 (integer division), so beams 1 and 3 use ridge columns 0 and 1,
                            ' and that ridge column must exist for every visited span.
                            Dim NumOrdreElement As Integer = Poutres.Item(k).ElementsModalAll.Item(l)

                            For m = 0 To Poutres.Item(k).ChargesConcentreesELU.Count - 1
                                If Poutres.Item(k).ChargesConcentreesELU.Item(m).lActive Then
                                    'Poutre
                                    If Poutres.Item(k).ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                        ' Boundary rule as before, but with distances from the
                                        ' ridge column's second key node instead of the beam's own
                                        ' first key node.
                                        If (IsGreater(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                            'Si la charge est comprise entre pied de poteau et nœud milieu de la poutre ou du poteau de faitage
                                            minc = New Cls_MasseConcentree(Poutres.Item(k).ChargesConcentreesELU.Item(m).x, Poutres.Item(k).ChargesConcentreesELU.Item(m).Fv)

                                            ' Components are combined with sin(-Angle), so the
                                            ' horizontal part enters with the opposite sign to the
                                            ' even-index beams. With Angle = 0.1 rad, Fv = -10 and
                                            ' Fh = -2, this gives about -9.95 + 0.20 = -9.75
                                            ' instead of -10.15.
                                            If Poutres.Item(k).ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                'Pose des charges locale
                                                minc.M = Poutres.Item(k).ChargesConcentreesELU.Item(m).Fv * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesConcentreesELU.Item(m).Fh * Sin(-Poutres.Item(k).Angle)
                                            End If

                                            ' Mass conversion as elsewhere; only strictly positive
                                            ' results are applied.
                                            minc.M = -(minc.M) / 9.81
                                            ' Position rescaled using the same ridge-column
                                            ' reference distances as the test above, so the test
                                            ' and the rescaling agree.
                                            minc.x = (minc.x - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                            'appliquer la charge concentrée :
                                            If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                        End If
                                    End If
                                End If
                            Next m
                            'appliquer la charge repartie 
                            For m = 0 To Poutres.Item(k).ChargesRepartiesELU.Count - 1
                                If Poutres.Item(k).ChargesRepartiesELU.Item(m).lActive Then

                                    'Poutre
                                    If Poutres.Item(k).ChargesRepartiesELU.Item(m).iCasDeCharges = j Then

                                        ' Projected overlap test as for the even-index beams, with
                                        ' the element distances taken from the ridge column's key
                                        ' node 1.
                                        If (Poutres.Item(k).ChargesRepartiesELU.Item(m).x1 * Cos(Poutres.Item(k).Angle) < Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) AndAlso (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 * Cos(Poutres.Item(k).Angle) > Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) Then
                                            mrep = New Cls_MasseRepartie(Poutres.Item(k).ChargesRepartiesELU.Item(m).x1, Poutres.Item(k).ChargesRepartiesELU.Item(m).x2, 0, 0)

                                            ' Start clipping test on projected lengths from the
                                            ' ridge reference.
                                            If mrep.x1 * Cos(Poutres.Item(k).Angle) <= Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement)) Then
                                                mrep.x1 = 0
                                                ' Fraction of the load length beyond the element
                                                ' start, after bringing the projected element start
                                                ' back onto the beam axis.
                                                c = (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - ((Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) / Cos(Poutres.Item(k).Angle))) / (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(k).ChargesRepartiesELU.Item(m).x1)

                                                If Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                    ' Interpolated local components combined with
                                                    ' cos(Angle) and sin(-Angle), the same sign
                                                    ' convention as the concentrated loads of these
                                                    ' beams.
                                                    mrep.m1 = (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) * Cos(Poutres.Item(k).Angle) + (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) * Sin(-Poutres.Item(k).Angle)
                                                Else
                                                    mrep.m1 = c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            Else
                                                ' Load start moved to the element axis through the
                                                ' cosine ratio and normalised by the element length
                                                ' measured from the ridge reference.
                                                mrep.x1 = ((((Poutres.Item(k).ChargesRepartiesELU.Item(m).x1 * Cos(Poutres.Item(k).Angle)) / Cos(ModeleModal.AngleBarre(NumOrdreElement))) - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))))

                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Local start intensity projected with the mirrored
                                                    ' sine.
                                                    mrep.m1 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 * Sin(-Poutres.Item(k).Angle)
                                                Else
                                                    mrep.m1 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1
                                                End If
                                            End If

                                            ' Start intensity converted to mass per length.
                                            mrep.m1 = -(mrep.m1) / 9.81

                                            ' Raw load end projected and compared with the
                                            ' projected element end, as on the even-index beams.
                                            If mrep.x2 * Cos(Poutres.Item(k).Angle) > Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement)) Then
                                                mrep.x2 = 1
                                                ' Fraction of the load length beyond the element
                                                ' end, on the beam axis.
                                                c = (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - ((Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) * Cos(ModeleModal.AngleBarre(NumOrdreElement))) / Cos(Poutres.Item(k).Angle))) / (Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 - Poutres.Item(k).ChargesRepartiesELU.Item(m).x1)

                                                If Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                    ' Local end intensity interpolated and projected
                                                    ' with sin(-Angle).
                                                    mrep.m2 = (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) * Cos(Poutres.Item(k).Angle) + (c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qh1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2) * Sin(-Poutres.Item(k).Angle)
                                                Else
                                                    mrep.m2 = c * (Poutres.Item(k).ChargesRepartiesELU.Item(m).qv1 - Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            Else
                                                ' Load end moved to the element axis and normalised.
                                                mrep.x2 = ((((Poutres.Item(k).ChargesRepartiesELU.Item(m).x2 * Cos(Poutres.Item(k).Angle)) / Cos(ModeleModal.AngleBarre(NumOrdreElement))) - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k \ 2).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))))

                                                If (Poutres.Item(k).ChargesRepartiesELU.Item(m).Repere <> Enu_Reperes.Globale) Then
                                                    ' Local end intensity projected with the mirrored
                                                    ' sine.
                                                    mrep.m2 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2 * Cos(Poutres.Item(k).Angle) + Poutres.Item(k).ChargesRepartiesELU.Item(m).qh2 * Sin(-Poutres.Item(k).Angle)
                                                Else
                                                    mrep.m2 = Poutres.Item(k).ChargesRepartiesELU.Item(m).qv2
                                                End If
                                            End If
                                            ' End intensity converted; the mass is applied only if
                                            ' both ends are non-negative.
                                            mrep.m2 = -(mrep.m2) / 9.81

                                            'appliquer la charge répartie :
                                            If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                        End If
                                    End If
                                End If
                            Next m
                        Next l
                    Next k

                    'Voir si des charges sont appliquer sur une poutre de plancher
                    For k = 0 To iDernierPoteau - 1
                        ' Each span k holds either a floor beam or a ridge column, read from
                        ' ElementEnTravee; any other value adds nothing for that span.
                        If ElementEnTravee(k) = enu_ElementEnTravee.PoutrePlancher Then
                            For l = 0 To PoutresPlancher(k).ElementsModalAll.Count - 1
                                ' The floor beam's elements are located by distances from its own
                                ' first key node, with no angle projection.
                                Dim NumOrdreElement As Integer = PoutresPlancher(k).ElementsModalAll.Item(l)

                                For m = 0 To PoutresPlancher(k).ChargesConcentreesELU.Count - 1
                                    If PoutresPlancher(k).ChargesConcentreesELU.Item(m).lActive Then
                                        'poutre de plancher
                                        If PoutresPlancher(k).ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                            ' Same boundary rule as the columns; these loads are
                                            ' read from Fv whatever their frame, because this
                                            ' block has no frame test.
                                            If (IsGreater(PoutresPlancher(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(PoutresPlancher(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                                'Si la charge est comprise entre pied de poteau et nœud milieu de la poutre ou du poteau de faitage
                                                minc = New Cls_MasseConcentree(PoutresPlancher(k).ChargesConcentreesELU.Item(m).x, PoutresPlancher(k).ChargesConcentreesELU.Item(m).Fv)
                                                ' Force to mass: Fv = -9.81 gives 1.
                                                minc.M = -(minc.M) / 9.81
                                                'appliquer la charge concentrée :
                                                minc.x = (minc.x - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                ' Only strictly positive masses are applied, so
                                                ' upward or zero loads add nothing.
                                                If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                            End If
                                        End If
                                    End If
                                Next m
                                'appliquer la charge repartie 
                                For m = 0 To PoutresPlancher(k).ChargesRepartiesELU.Count - 1
                                    If PoutresPlancher(k).ChargesRepartiesELU.Item(m).lActive Then
                                        'poutre de plancher
                                        If PoutresPlancher(k).ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                            If (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x1 < Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) AndAlso (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 > Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) Then
                                                ' Unlike the other blocks, the constructor here
                                                ' receives the load's own qv1 and qv2. The branch
                                                ' below where the load starts inside the element
                                                ' does not assign m1 afterwards, so m1 keeps
                                                ' whatever the constructor stored.
                                                mrep = New Cls_MasseRepartie(PoutresPlancher(k).ChargesRepartiesELU.Item(m).x1, PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2, PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv1, PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv2)

                                                ' Start clipping test on raw abscissas, as on the
                                                ' columns.
                                                If mrep.x1 <= Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) Then
                                                    mrep.x1 = 0
                                                    ' Fraction of the load length beyond the element
                                                    ' start.
                                                    c = (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 - PoutresPlancher(k).ChargesRepartiesELU.Item(m).x1)
                                                    ' Only the vertical intensity is used on a floor
                                                    ' beam, interpolated at the element start.
                                                    mrep.m1 = c * (PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv1 - PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv2) + PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv2
                                                Else
                                                    ' The load starts inside the element, so only the
                                                    ' position is normalised here.
                                                    mrep.x1 = (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x1 - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                End If
                                                ' Start intensity turned into mass per length.
                                                mrep.m1 = -(mrep.m1) / 9.81

                                                ' Raw load end compared with the element end
                                                ' distance.
                                                If mrep.x2 > Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) Then
                                                    mrep.x2 = 1
                                                    ' Fraction of the load length beyond the element
                                                    ' end.
                                                    c = (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) / (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 - PoutresPlancher(k).ChargesRepartiesELU.Item(m).x1)
                                                    ' Vertical intensity interpolated at the element
                                                    ' end.
                                                    mrep.m2 = c * (PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv1 - PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv2) + PoutresPlancher(k).ChargesRepartiesELU.Item(m).qv2
                                                Else
                                                    ' The load ends inside the element; the position is
                                                    ' normalised and m2 is not reassigned here.
                                                    mrep.x2 = (PoutresPlancher(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoutresPlancher(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                End If
                                                ' End intensity turned into mass per length; the
                                                ' mass is applied only if both ends are
                                                ' non-negative.
                                                mrep.m2 = -(mrep.m2) / 9.81

                                                'appliquer la charge répartie :
                                                If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                            End If
                                        End If
                                    End If
                                Next m
                            Next l
                        ElseIf ElementEnTravee(k) = enu_ElementEnTravee.PoteauFaitage Then
                            ' Ridge column of span k: distances are taken from its key node 0,
                            ' whereas the odd-index beams used its key node 1.
                            For l = 0 To PoteauxFaitage(k).ElementsModalAll.Count - 1
                                Dim NumOrdreElement As Integer = PoteauxFaitage(k).ElementsModalAll.Item(l)

                                For m = 0 To PoteauxFaitage(k).ChargesConcentreesELU.Count - 1
                                    If PoteauxFaitage(k).ChargesConcentreesELU.Item(m).lActive Then
                                        'Poteau de faitage
                                        If PoteauxFaitage(k).ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                            ' Same boundary rule as the other members, with
                                            ' distances from the ridge column's first key node.
                                            If (IsGreater(PoteauxFaitage(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(PoteauxFaitage(k).ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                                minc = New Cls_MasseConcentree(PoteauxFaitage(k).ChargesConcentreesELU.Item(m).x, PoteauxFaitage(k).ChargesConcentreesELU.Item(m).Fv)
                                                ' For loads in any axes other than the global ones,
                                                ' the value comes from Fh, as on the main columns.
                                                If PoteauxFaitage(k).ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                    ' Negated here and again below, so the mass ends up
                                                    ' as Fh / 9.81.
                                                    minc.M = -(PoteauxFaitage(k).ChargesConcentreesELU.Item(m).Fh)
                                                End If

                                                ' Force to mass, then the position is rescaled to
                                                ' the element.
                                                minc.M = -(minc.M) / 9.81
                                                ' Rescaled position, for example 0.5 for a load
                                                ' halfway between the element's two nodes.
                                                minc.x = (minc.x - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                'appliquer la charge concentrée :
                                                If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                            End If
                                        End If
                                    End If
                                Next m

                                'appliquer la charge repartie 
                                For m = 0 To PoteauxFaitage(k).ChargesRepartiesELU.Count - 1
                                    If PoteauxFaitage(k).ChargesRepartiesELU.Item(m).lActive Then
                                        'Poteau de faitage 
                                        If PoteauxFaitage(k).ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                            ' Raw overlap test between the load span and the
                                            ' element span, as on the main columns.
                                            If (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x1 < Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) AndAlso (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 > Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) Then
                                                mrep = New Cls_MasseRepartie(PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x1, PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2, 0, 0)

                                                If mrep.x1 <= Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)) Then
                                                    mrep.x1 = 0
                                                    c = (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x1)

                                                    ' Here the frame test is on Globale: a global load
                                                    ' reads qv, and any other frame reads qh with its
                                                    ' sign flipped, so the frame rule differs from the
                                                    ' one on the main columns.
                                                    Select Case PoteauxFaitage(k).ChargesRepartiesELU.Item(m).Repere
                                                        Case Enu_Reperes.Globale
                                                            ' Global start intensity interpolated at the element
                                                            ' start with the fraction c.
                                                            mrep.m1 = c * (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            ' Non-global start intensity; the extra minus
                                                            ' cancels the one in the mass conversion, so qh =
                                                            ' 19.62 ends as a mass of 2 per length.
                                                            mrep.m1 = -(c * (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh2)
                                                    End Select
                                                Else
                                                    ' The load starts inside the element, so its start
                                                    ' is normalised directly.
                                                    mrep.x1 = (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x1 - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                    ' Start intensity chosen without interpolation, by
                                                    ' the same Globale rule.
                                                    Select Case PoteauxFaitage(k).ChargesRepartiesELU.Item(m).Repere
                                                        Case Enu_Reperes.Globale
                                                            mrep.m1 = PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv1
                                                        Case Else
                                                            ' Negated qh1, for the same sign reason as the
                                                            ' interpolated case.
                                                            mrep.m1 = -PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh1
                                                    End Select
                                                End If

                                                ' Start intensity converted to mass per length.
                                                mrep.m1 = -(mrep.m1) / 9.81

                                                ' Raw load end compared with the element end.
                                                If mrep.x2 > Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) Then
                                                    mrep.x2 = 1
                                                    ' Fraction of the load length beyond the element
                                                    ' end.
                                                    c = (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2))) / (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x1)

                                                    ' End intensity interpolated with the Globale rule.
                                                    Select Case PoteauxFaitage(k).ChargesRepartiesELU.Item(m).Repere
                                                        Case Enu_Reperes.Globale
                                                            mrep.m2 = c * (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv1 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv2) + PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            ' Negated interpolated qh, consistent with the
                                                            ' start.
                                                            mrep.m2 = -(c * (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh1 - PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh2) + PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh2)
                                                    End Select
                                                Else
                                                    ' The load ends inside the element, so its end is
                                                    ' normalised.
                                                    mrep.x2 = (PoteauxFaitage(k).ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(PoteauxFaitage(k).NoeudsClefModal(0), ModeleModal.ConnecElem(NumOrdreElement, 1)))

                                                    ' End intensity chosen directly by frame.
                                                    Select Case PoteauxFaitage(k).ChargesRepartiesELU.Item(m).Repere
                                                        Case Enu_Reperes.Globale
                                                            mrep.m2 = PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qv2
                                                        Case Else
                                                            ' Negated qh2, consistent with the start value.
                                                            mrep.m2 = -PoteauxFaitage(k).ChargesRepartiesELU.Item(m).qh2
                                                    End Select
                                                End If
                                                ' End intensity converted; the mass is applied only
                                                ' if both ends are non-negative.
                                                mrep.m2 = -(mrep.m2) / 9.81

                                                'appliquer la charge répartie :
                                                If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                            End If
                                        End If
                                    End If
                                Next m
                            Next l
                        End If
                    Next k

                    ' Parapets are processed only when the caller passes True; their loads are
                    ' otherwise left out of every case.
                    If MylActorere Then  'si acrotère

                        'acroteres
                        'GAUCHE
                        For l = 0 To AcrotereGauche.ElementsModalAll.Count - 1
                            ' Left parapet elements are located by distances from the second key
                            ' node of the first column, Poteaux(0).
                            Dim NumOrdreElement As Integer = AcrotereGauche.ElementsModalAll.Item(l)

                            For m = 0 To AcrotereGauche.ChargesConcentreesELU.Count - 1
                                If AcrotereGauche.ChargesConcentreesELU.Item(m).lActive Then
                                    'acrotere gauche
                                    If AcrotereGauche.ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                        ' Same boundary rule as the other members, measured from
                                        ' the first column's key node 1.
                                        If (IsGreater(AcrotereGauche.ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(AcrotereGauche.ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                            minc = New Cls_MasseConcentree(AcrotereGauche.ChargesConcentreesELU.Item(m).x, AcrotereGauche.ChargesConcentreesELU.Item(m).Fv)
                                            ' A non-global load takes its value from Fh, negated
                                            ' here.
                                            If AcrotereGauche.ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                ' Together with the negation below, this gives a
                                                ' mass of Fh / 9.81.
                                                minc.M = -(AcrotereGauche.ChargesConcentreesELU.Item(m).Fh)
                                            End If

                                            ' Force to mass, then the position is rescaled to the
                                            ' element.
                                            minc.M = -(minc.M) / 9.81
                                            ' Rescaled position using the first column's key node
                                            ' 1 as origin.
                                            minc.x = (minc.x - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                            'appliquer la charge concentrée :
                                            If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                        End If
                                    End If
                                End If
                            Next m

                            For m = 0 To AcrotereGauche.ChargesRepartiesELU.Count - 1
                                If AcrotereGauche.ChargesRepartiesELU.Item(m).lActive Then
                                    'acrotere gauche 
                                    If AcrotereGauche.ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                        ' Raw overlap test of the parapet load with the element,
                                        ' measured from the same reference node.
                                        If (AcrotereGauche.ChargesRepartiesELU.Item(m).x1 < Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) AndAlso (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 > Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) Then
                                            mrep = New Cls_MasseRepartie(AcrotereGauche.ChargesRepartiesELU.Item(m).x1, AcrotereGauche.ChargesRepartiesELU.Item(m).x2, 0, 0)

                                            ' Start clipping test; a takes the role that c plays
                                            ' in the other blocks.
                                            If mrep.x1 <= Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)) Then
                                                mrep.x1 = 0
                                                ' Fraction of the load length beyond the element
                                                ' start, for example (5 - 2) / (5 - 1) = 0.75.
                                                a = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - AcrotereGauche.ChargesRepartiesELU.Item(m).x1)
                                                Select Case AcrotereGauche.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        ' Global start intensity interpolated on qv.
                                                        mrep.m1 = a * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        ' Non-global start intensity from qh, negated,
                                                        ' following the same Globale rule as the ridge
                                                        ' columns.
                                                        mrep.m1 = -(a * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' The load starts inside the element, so its start
                                                ' is normalised.
                                                mrep.x1 = (AcrotereGauche.ChargesRepartiesELU.Item(m).x1 - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                Select Case AcrotereGauche.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m1 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv1
                                                    Case Else
                                                        ' Negated qh1, so the mass keeps the sign of qh1.
                                                        mrep.m1 = -AcrotereGauche.ChargesRepartiesELU.Item(m).qh1
                                                End Select
                                            End If

                                            ' Start intensity converted to mass per length.
                                            mrep.m1 = -(mrep.m1) / 9.81

                                            ' Raw load end compared with the element end.
                                            If mrep.x2 > Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) Then
                                                mrep.x2 = 1
                                                ' Fraction of the load length beyond the element
                                                ' end.
                                                a = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) / (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - AcrotereGauche.ChargesRepartiesELU.Item(m).x1)

                                                Select Case AcrotereGauche.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        ' Global end intensity interpolated.
                                                        mrep.m2 = a * (AcrotereGauche.ChargesRepartiesELU.Item(m).qv1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qv2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        ' Non-global end intensity from the interpolated qh,
                                                        ' negated.
                                                        mrep.m2 = -(a * (AcrotereGauche.ChargesRepartiesELU.Item(m).qh1 - AcrotereGauche.ChargesRepartiesELU.Item(m).qh2) + AcrotereGauche.ChargesRepartiesELU.Item(m).qh2)
                                                End Select

                                            Else
                                                ' The load ends inside the element, so its end is
                                                ' normalised.
                                                mrep.x2 = (AcrotereGauche.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(0).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                Select Case AcrotereGauche.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m2 = AcrotereGauche.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        ' Negated qh2, consistent with the start.
                                                        mrep.m2 = -AcrotereGauche.ChargesRepartiesELU.Item(m).qh2
                                                End Select
                                            End If
                                            ' End intensity converted; the mass is applied only if
                                            ' both ends are non-negative.
                                            mrep.m2 = -(mrep.m2) / 9.81

                                            'appliquer la charge répartie :
                                            If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                        End If
                                    End If
                                End If
                            Next m
                        Next l

                        'DROIT
                        For l = 0 To AcrotereDroite.ElementsModalAll.Count - 1
                            ' The right parapet mirrors the left one, but its distances are
                            ' measured from key node 1 of the last column, at index
                            ' iDernierPoteau.
                            Dim NumOrdreElement As Integer = AcrotereDroite.ElementsModalAll.Item(l)

                            For m = 0 To AcrotereDroite.ChargesConcentreesELU.Count - 1
                                If AcrotereDroite.ChargesConcentreesELU.Item(m).lActive Then
                                    'acrotere droite
                                    If AcrotereDroite.ChargesConcentreesELU.Item(m).iCasDeCharges = j Then
                                        ' Boundary rule measured from the last column's key node
                                        ' 1.
                                        If (IsGreater(AcrotereDroite.ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) OrElse IsEqual(Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)), 0)) AndAlso IsSmallerOrEqual(AcrotereDroite.ChargesConcentreesELU.Item(m).x, Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) Then
                                            minc = New Cls_MasseConcentree(AcrotereDroite.ChargesConcentreesELU.Item(m).x, AcrotereDroite.ChargesConcentreesELU.Item(m).Fv)
                                            ' A non-global load takes its value from Fh, giving a
                                            ' final mass of Fh / 9.81.
                                            If AcrotereDroite.ChargesConcentreesELU.Item(m).Repere <> Enu_Reperes.Globale Then
                                                minc.M = -(AcrotereDroite.ChargesConcentreesELU.Item(m).Fh)
                                            End If

                                            minc.M = -(minc.M) / 9.81
                                            ' Position rescaled to the element from the last
                                            ' column's reference node.
                                            minc.x = (minc.x - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                            'appliquer la charge concentrée :
                                            If IsGreater(minc.M, 0) Then .AppliquerMasseConcentreeSurBarre(indice, NumOrdreElement, minc)
                                        End If
                                    End If
                                End If
                            Next m

                            'appliquer la charge repartie 
                            For m = 0 To AcrotereDroite.ChargesRepartiesELU.Count - 1
                                If AcrotereDroite.ChargesRepartiesELU.Item(m).lActive Then
                                    'acrotere droite
                                    If AcrotereDroite.ChargesRepartiesELU.Item(m).iCasDeCharges = j Then
                                        ' Raw overlap test from the last column's reference node.
                                        If (AcrotereDroite.ChargesRepartiesELU.Item(m).x1 < Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) AndAlso (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 > Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) Then
                                            mrep = New Cls_MasseRepartie(AcrotereDroite.ChargesRepartiesELU.Item(m).x1, AcrotereDroite.ChargesRepartiesELU.Item(m).x2, 0, 0)

                                            ' Start clipping test for the right parapet.
                                            If mrep.x1 <= Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)) Then
                                                mrep.x1 = 0
                                                ' Fraction of the load length beyond the element
                                                ' start.
                                                a = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - AcrotereDroite.ChargesRepartiesELU.Item(m).x1)
                                                Select Case AcrotereDroite.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m1 = a * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        ' Non-global start intensity from the interpolated
                                                        ' qh, negated.
                                                        mrep.m1 = -(a * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' The load starts inside the element, so its start
                                                ' is normalised.
                                                mrep.x1 = (AcrotereDroite.ChargesRepartiesELU.Item(m).x1 - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                Select Case AcrotereDroite.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m1 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv1
                                                    Case Else
                                                        mrep.m1 = -AcrotereDroite.ChargesRepartiesELU.Item(m).qh1
                                                End Select
                                            End If

                                            ' Start intensity converted to mass per length.
                                            mrep.m1 = -(mrep.m1) / 9.81

                                            ' Raw load end compared with the element end.
                                            If mrep.x2 > Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) Then
                                                mrep.x2 = 1
                                                ' Fraction of the load length beyond the element
                                                ' end.
                                                a = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2))) / (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - AcrotereDroite.ChargesRepartiesELU.Item(m).x1)

                                                Select Case AcrotereDroite.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m2 = a * (AcrotereDroite.ChargesRepartiesELU.Item(m).qv1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qv2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        mrep.m2 = -(a * (AcrotereDroite.ChargesRepartiesELU.Item(m).qh1 - AcrotereDroite.ChargesRepartiesELU.Item(m).qh2) + AcrotereDroite.ChargesRepartiesELU.Item(m).qh2)
                                                End Select
                                            Else
                                                ' The load ends inside the element, so its end is
                                                ' normalised.
                                                mrep.x2 = (AcrotereDroite.ChargesRepartiesELU.Item(m).x2 - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1))) / (Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 2)) - Distance2NoeudsModal(Poteaux.Item(iDernierPoteau).NoeudsClefModal(1), ModeleModal.ConnecElem(NumOrdreElement, 1)))
                                                Select Case AcrotereDroite.ChargesRepartiesELU.Item(m).Repere
                                                    Case Enu_Reperes.Globale
                                                        mrep.m2 = AcrotereDroite.ChargesRepartiesELU.Item(m).qv2
                                                    Case Else
                                                        mrep.m2 = -AcrotereDroite.ChargesRepartiesELU.Item(m).qh2
                                                End Select
                                            End If
                                            ' End intensity converted; the mass is applied only if
                                            ' both ends are non-negative, which ends the work for
                                            ' this combination before the next j.
                                            mrep.m2 = -(mrep.m2) / 9.81

                                            'appliquer la charge répartie :
                                            If IsGreaterOrEqual(mrep.m1, 0) AndAlso IsGreaterOrEqual(mrep.m2, 0) Then .AppliquerMasseRepartieSurBarre(indice, NumOrdreElement, mrep)
                                        End If
                                    End If
                                End If
                            Next m
                        Next l
                    End If
                End If
            Next j
        End With

    End Sub

End Class
