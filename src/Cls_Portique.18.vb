' Builds the load cases of ModeleEF_AlphaCr from the ELU combinations: each active combination
' kept by the analysis type becomes one case, numbered from 1, in MyChargesEF. For each member
' family, it visits every finite element of the member and matches against it all of that member's
' active loads tied to the combination. The families are Poteaux, the even and odd Poutres
' entries, the in-span member chosen by ElementEnTravee and, on request, AcrotereGauche and
' AcrotereDroite. A point load is snapped to one element node or placed at a relative position on
' one element. A distributed load is cut into one piece per element it overlaps, with its end
' intensities found on the load's own straight line. Components are turned between local and
' global axes according to Repere and the member's orientation, and the local components actually
' applied are written back onto the member's load objects.
Option Strict Off
Option Explicit On

Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET

Imports System.math
Imports System.Windows.Forms


Partial Public Class Cls_Portique


    ''' <summary>
    ''' Fills MyChargesEF with one case per kept ELU combination. TypeAnalyse and TypeImperfection
    ''' decide which active combinations are kept, and MylActorere adds the loads of AcrotereGauche
    ''' and AcrotereDroite. The method relies on class state built beforehand: ModeleEF_AlphaCr must
    ''' contain the elements listed in every ElementsEFAlphaCrAll, NoeudsClefCr entries must be
    ''' nodes of that model, and Poutres must have entries 2 * j and 2 * j + 1 for each j up to
    ''' Poteaux.Count - 2, with PoteauxFaitage indexed by the same j. Apart from MyChargesEF, the
    ''' only things it writes are the Fv_loc, qv1_loc and qv2_loc fields of the members' ELU loads.
    ''' </summary>
    Private Sub AppliquerChargesModeleEFCr_ELU(ByRef MyChargesEF As Cls_ChargesEF, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections, ByVal MylActorere As Boolean)

        ' Scratch copies are rebuilt for every load handled. Their position and components are
        ' rewritten before they are passed to MyChargesEF, so the member's own load objects keep
        ' their input values, apart from the _loc fields set below.
        Dim tempChargeConcentree As Cls_ChargesConcentrees = Nothing
        Dim tempChargeRepartie As Cls_ChargesReparties = Nothing
        ' Index of the last Poteaux entry, computed once and used only as the origin of
        ' AcrotereDroite positions; with three Poteaux entries it is 2.
        Dim DernierPoteau As Integer = Poteaux.Count - 1

        Dim i As Integer, V_Indice_Combi As Integer

        ' Positioncharge holds a share of a distributed load's length and is used to interpolate
        ' an intensity at an element end. Nf is the case number passed to MyChargesEF; it starts
        ' at 0 and is raised before first use, so the first case is 1.
        Dim Positioncharge As Double, Nf As Integer
        ' j walks members, i the finite elements of the current member and k its loads.
        ' NumElementEF is the model's element number for element i: it is the row read from
        ' ConnecElem and the target of bar loads.
        Dim k As Integer, j As Integer, NumElementEF As Integer

        ' Every call below that starts with a dot goes to MyChargesEF, which collects nodal and
        ' bar loads under the case number Nf.
        With MyChargesEF

            ' The loop runs by index because loads are tied to a combination through iCasDeCharges
            ' = V_Indice_Combi, not through the case number Nf they end up in.
            For V_Indice_Combi = 0 To CombinaisonsELU.Count - 1
                ' An inactive combination is dropped before Nf moves, so it leaves no gap in the
                ' case numbers.
                If CombinaisonsELU(V_Indice_Combi).lActive Then
                    ' A FirstOrder analysis keeps every active combination. Otherwise the
                    ' combination's default indexer must return True for TypeImperfection, and
                    ' because OrElse short-circuits, that indexer is not read at all in the
                    ' FirstOrder case.
                    If TypeAnalyse = Enu_TypeAnalyses.FirstOrder OrElse CombinaisonsELU(V_Indice_Combi)(TypeImperfection) Then
                        ' Example: combinations 0 and 2 kept and 1 inactive give Nf = 1 for
                        ' combination 0 and Nf = 2 for combination 2. Every load applied in this
                        ' pass of the loop goes into that case.
                        Nf += 1
                        '--------------------------------------------------------------------------------------------------------------
                        '-------------------------------Application des actions sur les Poteaux----------------------------------------
                        '--------------------------------------------------------------------------------------------------------------
                        For j = 0 To Poteaux.Count - 1
                            ' Every load of Poteaux(j) is tested against every element of that
                            ' member. A distributed load covering several elements is therefore
                            ' cut into one piece per element, while the tolerance bands below send
                            ' a point load to exactly one node or one bar.
                            For i = 0 To Poteaux(j).ElementsEFAlphaCrAll.Count - 1
                                ' On Poteaux, positions are distances from the member's
                                ' NoeudsClefCr(0) node, measured by Distance2NoeudsEF to the
                                ' element's first node (ConnecElem column 1) and second node
                                ' (column 2). They are called d1 and d2 below.
                                NumElementEF = Poteaux(j).ElementsEFAlphaCrAll(i)
                                '---Prise en compte des actions ponctuelles du poteau--
                                For k = 0 To Poteaux(j).ChargesConcentreesELU.Count - 1
                                    'Si la charge est active pour la combinaison courante
                                    If Poteaux(j).ChargesConcentreesELU(k).lActive AndAlso Poteaux(j).ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                        ' Three exclusive cases follow, using ZERO as the band
                                        ' width. x in [d1, d1 + ZERO) goes to node 1, x in (d2 -
                                        ' ZERO, d2) goes to node 2, and x in [d1 + ZERO, d2 -
                                        ' ZERO] becomes a bar load. A load exactly at a shared
                                        ' node d fails the node-2 test of the element ending at d,
                                        ' because x < d is false, and is caught as node 1 of the
                                        ' element starting at d, so it is applied once only. Loads
                                        ' outside the element match nothing here.
                                        tempChargeConcentree = New Cls_ChargesConcentrees(Poteaux(j).ChargesConcentreesELU(k))
                                        'Si la charge est appliquée sur un noeud d'Application d'une barre
                                        If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Nodal loads are sent in global axes, so any Repere
                                                ' other than Globale is swapped out of the member's
                                                ' local axes: Fh = -Fv and Fv = Fh. Both lines read
                                                ' the member's original load, not
                                                ' tempChargeConcentree, because Fh is overwritten
                                                ' first. Example: local Fh = 3 and Fv = 7 give
                                                ' global Fh = -7 and Fv = 3.
                                                tempChargeConcentree.Fh = -Poteaux(j).ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = Poteaux(j).ChargesConcentreesELU(k).Fh
                                            End If
                                            ' The whole point load goes to the element's first
                                            ' node in case Nf. Fv_loc is not written for nodal
                                            ' loads.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                        ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = Poteaux(j).ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then           'si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Same local-to-global swap as at the first node.
                                                ' Only Globale is tested, so Local and Projete loads
                                                ' are both swapped.
                                                tempChargeConcentree.Fh = -Poteaux(j).ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = Poteaux(j).ChargesConcentreesELU(k).Fh
                                            End If
                                            ' The i = last-element clause lets the member's end
                                            ' node take a load placed at its end, because no later
                                            ' element has a first node there to catch it. On that
                                            ' element, any x above d2 - ZERO lands here, including
                                            ' positions past d2.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                            'si la charge est appliquée sur un point milieu de la barre
                                        ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                ' Bar loads are given in the member's local axes, so
                                                ' any Repere other than Local is swapped the other
                                                ' way: Fh = Fv and Fv = -Fh. Example: global Fh = 10
                                                ' and Fv = -5 become local Fh = -5 and Fv = -10.
                                                tempChargeConcentree.Fh = Poteaux(j).ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = -Poteaux(j).ChargesConcentreesELU(k).Fh
                                            End If
                                            'calcul de la position adimensionnelle de la charge par rapport à la longueur de la barre
                                            tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                            ' x has just been made relative to the element as (x -
                                            ' d1) / (d2 - d1). Example: d1 = 2, d2 = 4 and x = 3
                                            ' give 0.5. The band keeps the value strictly between
                                            ' 0 and 1, since the ends were handled as nodal loads.
                                            .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                            ' The local vertical component actually applied is
                                            ' kept on the member's own load object, where it can
                                            ' be read after this method returns; its Fh, Fv and x
                                            ' stay as they were.
                                            Poteaux(j).ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                        End If

                                    End If
                                Next k

                                ' ---Prise en compte des actions réparties du poteau --
                                For k = 0 To Poteaux(j).ChargesRepartiesELU.Count - 1
                                    ' A distributed load from x1 to x2 is used for this element
                                    ' only when it overlaps it, that is x1 < d2 and x2 > d1. A
                                    ' load that only touches an element end (x2 = d1 or x1 = d2)
                                    ' is skipped for that element.
                                    If Poteaux(j).ChargesRepartiesELU(k).lActive AndAlso Poteaux(j).ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso Poteaux(j).ChargesRepartiesELU(k).x1 < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) AndAlso Poteaux(j).ChargesRepartiesELU(k).x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                        ' The copy starts with the load's own x1, x2, intensities
                                        ' and Repere. The steps below replace its two ends with
                                        ' values relative to this element.
                                        tempChargeRepartie = New Cls_ChargesReparties(Poteaux(j).ChargesRepartiesELU(k))
                                        If tempChargeRepartie.x1 <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                            ' The load starts at or before d1, so the piece starts
                                            ' at the element start (x1 = 0). Positioncharge = (x2
                                            ' - d1) / (x2 - x1) is the share of the load lying
                                            ' beyond d1, and q(d1) = Positioncharge * (q1 - q2) +
                                            ' q2. Example: x1 = 0, x2 = 10, q1 = 2, q2 = 6 and d1
                                            ' = 4 give 0.6 and 3.6, which equals 2 + 0.4 * 4. The
                                            ' original x1 and x2 are read from the member's list
                                            ' because tempChargeRepartie.x1 was just set to 0.
                                            tempChargeRepartie.x1 = 0
                                            '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                            Positioncharge = (Poteaux(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (Poteaux(j).ChargesRepartiesELU(k).x2 - Poteaux(j).ChargesRepartiesELU(k).x1)
                                            ' Start value, horizontal part. A Local load keeps its
                                            ' own interpolated qh; Globale and Projete (Case Else)
                                            ' take it from the interpolated qv, which is the same
                                            ' quarter-turn swap used for point loads.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qh1 - Poteaux(j).ChargesRepartiesELU(k).qh2) + Poteaux(j).ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh1 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qv1 - Poteaux(j).ChargesRepartiesELU(k).qv2) + Poteaux(j).ChargesRepartiesELU(k).qv2
                                            End Select
                                            ' Start value, vertical part. Local keeps qv; any
                                            ' other Repere gives minus the interpolated qh, so a
                                            ' global load with qh1 = qh2 = 4 gives qv1 = -4.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qv1 - Poteaux(j).ChargesRepartiesELU(k).qv2) + Poteaux(j).ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv1 = -(Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qh1 - Poteaux(j).ChargesRepartiesELU(k).qh2) + Poteaux(j).ChargesRepartiesELU(k).qh2)
                                            End Select
                                        Else
                                            ' The load starts inside the element, so x1 becomes
                                            ' (x1 - d1) / (d2 - d1); x1 = 5 on an element from 4
                                            ' to 7 gives 1/3. The start intensities are taken as
                                            ' given, swapped when not Local.
                                            tempChargeRepartie.x1 = (Poteaux(j).ChargesRepartiesELU(k).x1 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Poteaux(j).ChargesRepartiesELU(k).qh1
                                                Case Else
                                                    tempChargeRepartie.qh1 = Poteaux(j).ChargesRepartiesELU(k).qv1
                                            End Select

                                            ' With a non-Local Repere, the local qv1 is minus the
                                            ' given qh1, so qh1 = 2 gives qv1 = -2; qh1 itself
                                            ' came from qv1 just above.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Poteaux(j).ChargesRepartiesELU(k).qv1
                                                Case Else
                                                    tempChargeRepartie.qv1 = -Poteaux(j).ChargesRepartiesELU(k).qh1
                                            End Select

                                        End If
                                        ' tempChargeRepartie.x2 still holds the load's original
                                        ' end here, because only x1 has been changed so far. The
                                        ' x1 step can stay before this test only because it never
                                        ' touches x2.
                                        If tempChargeRepartie.x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) Then
                                            ' The load runs past d2, so the piece ends at the
                                            ' element end (x2 = 1). Its end value is q(d2) =
                                            ' Positioncharge * (q1 - q2) + q2 with Positioncharge
                                            ' = (x2 - d2) / (x2 - x1). Example: x1 = 0, x2 = 10,
                                            ' q1 = 2, q2 = 6 and d2 = 7 give 0.3 and 4.8. Both cut
                                            ' ends of one load therefore lie on the same straight
                                            ' line.
                                            tempChargeRepartie.x2 = 1
                                            Positioncharge = (Poteaux(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2))) / (Poteaux(j).ChargesRepartiesELU(k).x2 - Poteaux(j).ChargesRepartiesELU(k).x1)
                                            ' End value, horizontal part, with the same Local /
                                            ' Case Else mapping as the start value.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qh1 - Poteaux(j).ChargesRepartiesELU(k).qh2) + Poteaux(j).ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qv1 - Poteaux(j).ChargesRepartiesELU(k).qv2) + Poteaux(j).ChargesRepartiesELU(k).qv2
                                            End Select
                                            ' End value, vertical part: Local keeps the
                                            ' interpolated qv, while any other Repere takes minus
                                            ' the interpolated qh.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qv1 - Poteaux(j).ChargesRepartiesELU(k).qv2) + Poteaux(j).ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -(Positioncharge * (Poteaux(j).ChargesRepartiesELU(k).qh1 - Poteaux(j).ChargesRepartiesELU(k).qh2) + Poteaux(j).ChargesRepartiesELU(k).qh2)
                                            End Select
                                        Else
                                            ' The load ends inside the element, so x2 is made
                                            ' relative in the same way as x1. For example, x2 = 6
                                            ' on an element from 4 to 7 gives 2/3, and the q2
                                            ' values are only copied, with the swap applied when
                                            ' not Local.
                                            tempChargeRepartie.x2 = (Poteaux(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                            ' No interpolation is needed in this branch: the end
                                            ' intensities are the load's own q2 values, swapped as
                                            ' qh2 = qv2 and qv2 = -qh2 when Repere is not Local.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Poteaux(j).ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = Poteaux(j).ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Poteaux(j).ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -Poteaux(j).ChargesRepartiesELU(k).qh2
                                            End Select

                                        End If
                                        ' One bar load per overlapping element goes into case Nf,
                                        ' with x1 and x2 between 0 and 1 of that element and
                                        ' intensities in the member's local axes.
                                        .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)

                                        ' qv1_loc and qv2_loc are overwritten for every element
                                        ' the load overlaps. After the loop they therefore hold
                                        ' the piece on the last such element in
                                        ' ElementsEFAlphaCrAll order, not the load's full values.
                                        Poteaux(j).ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                        Poteaux(j).ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                    End If
                                Next k
                            Next i
                        Next j

                        '--------------------------------------------------------------------------------------------------------------
                        '-------------------------------Application des actions sur les Poutres----------------------------------------
                        '--------------------------------------------------------------------------------------------------------------
                        For j = 0 To Poteaux.Count - 1 - 1
                            ' The even Poutres entries are visited with j running from 0 to
                            ' Poteaux.Count - 2. Three Poteaux entries give j = 0 and 1, so
                            ' Poutres(0) and Poutres(2); a single entry runs no loop at all.
                            ' Positions on these members are measured from their own
                            ' NoeudsClefCr(0).
                            For i = 0 To Poutres(2 * j).ElementsEFAlphaCrAll.Count - 1
                                NumElementEF = Poutres(2 * j).ElementsEFAlphaCrAll(i)
                                '''---Prise en compte des actions ponctuelles de la traverses--
                                For k = 0 To Poutres(2 * j).ChargesConcentreesELU.Count - 1
                                    'Si la charge est active pour la combinaison courante
                                    If Poutres(2 * j).ChargesConcentreesELU(k).lActive AndAlso Poutres(2 * j).ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                        ' Point loads on Poutres(2 * j) use the same three bands
                                        ' as on Poteaux (first node, second node, bar), but the
                                        ' axes are turned by the member's Angle instead of a fixed
                                        ' quarter turn.
                                        tempChargeConcentree = New Cls_ChargesConcentrees(Poutres(2 * j).ChargesConcentreesELU(k))
                                        'Si la charge est appliquée sur un noeud de départ de la barre
                                        If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                            ' Local to global by Angle: Fh = Fh cos - Fv sin and
                                            ' Fv = Fv cos + Fh sin, read from the original load.
                                            ' Example with cos = 0.8 and sin = 0.6: local Fh = 0
                                            ' and Fv = -10 give global Fh = 6 and Fv = -8. Only
                                            ' Globale is left as it is, so Projete loads are
                                            ' rotated too.
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                tempChargeConcentree.Fh = Poutres(2 * j).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fv * Sin(-Poutres(2 * j).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fh * Sin(Poutres(2 * j).Angle)
                                            End If
                                            ' The rotated point load is applied whole at the
                                            ' element's first node in case Nf.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                            'Si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                        ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = Poutres(2 * j).ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            ' Same local-to-global rotation by Angle as at the
                                            ' first node, read from the original load so that the
                                            ' Fv line still sees the unrotated Fh.
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                tempChargeConcentree.Fh = Poutres(2 * j).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fv * Sin(-Poutres(2 * j).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fh * Sin(Poutres(2 * j).Angle)

                                            End If
                                            ' Applied at the second node, which on the member's
                                            ' last element also takes loads at or past its end.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                            'si la charge est appliquée sur un point milieu de la barre
                                        ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                ' Global to local by Angle: Fh = Fh cos + Fv sin and
                                                ' Fv = Fv cos - Fh sin. Example with cos = 0.8 and
                                                ' sin = 0.6: global Fh = 0 and Fv = -10 give local
                                                ' Fh = -6 and Fv = -8. Here only Local is left as it
                                                ' is, so Globale and Projete are both rotated.
                                                tempChargeConcentree.Fh = Poutres(2 * j).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fv * Sin(Poutres(2 * j).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesConcentreesELU(k).Fh * Sin(-Poutres(2 * j).Angle)
                                            End If
                                            'calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre
                                            tempChargeConcentree.x = CDbl((tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))))

                                            ' Bar load in local axes at a relative position
                                            ' strictly between 0 and 1 of this element.
                                            .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                            ' The local Fv actually applied is kept on the
                                            ' member's load for later reading; nodal cases leave
                                            ' this field untouched.
                                            Poutres(2 * j).ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                        End If
                                    End If
                                Next k

                                '''---Prise en compte des actions réparties des traverses --
                                For k = 0 To Poutres(2 * j).ChargesRepartiesELU.Count - 1
                                    ' On these members the overlap test compares horizontal
                                    ' projections: the load's x1 and x2 are multiplied by
                                    ' cos(Angle) of the member, and d1 and d2 by cos(AngleBarre)
                                    ' of the element. When both angles are equal the cosines
                                    ' cancel and the test becomes x1 < d2 and x2 > d1; for
                                    ' example, cos = 0.8, x1 = 3 and d2 = 5 compare 2.4 < 4.
                                    If Poutres(2 * j).ChargesRepartiesELU(k).lActive AndAlso Poutres(2 * j).ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso Poutres(2 * j).ChargesRepartiesELU(k).x1 * Cos(Poutres(2 * j).Angle) < ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) AndAlso Poutres(2 * j).ChargesRepartiesELU(k).x2 * Cos(Poutres(2 * j).Angle) > ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) Then
                                        ' Fresh copy for this element, so pieces already cut for
                                        ' other elements of the same load are not affected.
                                        tempChargeRepartie = New Cls_ChargesReparties(Poutres(2 * j).ChargesRepartiesELU(k))
                                        'pour chaque element appui en travée sur le poteau le premier noeud de cet element
                                        If tempChargeRepartie.x1 * Cos(Poutres(2 * j).Angle) <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) Then
                                            ' Start cut: Positioncharge = (x2 - d1 *
                                            ' cos(AngleBarre) / cos(Angle)) / (x2 - x1), which
                                            ' brings the element start back to the member's own x
                                            ' measure before interpolating. With equal angles it
                                            ' reduces to the Poteaux formula, so x1 = 0, x2 = 10
                                            ' and d1 = 4 give 0.6.
                                            tempChargeRepartie.x1 = 0
                                            '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                            Positioncharge = (Poutres(2 * j).ChargesRepartiesELU(k).x2 - (ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) / Cos(Poutres(2 * j).Angle))) / (Poutres(2 * j).ChargesRepartiesELU(k).x2 - Poutres(2 * j).ChargesRepartiesELU(k).x1)
                                            ' Start value across the element, in local axes. Local
                                            ' is interpolated as given; Globale is interpolated
                                            ' and then rotated by Angle; Projete is rotated and
                                            ' then multiplied once more by cos(Angle).
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    ' Globale example with cos = 0.8 and sin = 0.6:
                                                    ' interpolated qh = 0 and qv = -10 give local qh = 0
                                                    ' * 0.8 + (-10) * 0.6 = -6.
                                                    tempChargeRepartie.qh1 = (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Projete takes one more factor of cos(Angle), so
                                                    ' the -6 of the Globale example becomes -4.8.
                                                    tempChargeRepartie.qh1 = ((Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select
                                            ' Vertical local start value: for Globale,
                                            ' interpolated qv * cos - qh * sin; for Projete, the
                                            ' same multiplied by cos(Angle).
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    ' Example with cos = 0.8 and sin = 0.6: interpolated
                                                    ' qh = 0 and qv = -10 give -8 here, and -6.4 under
                                                    ' Projete.
                                                    tempChargeRepartie.qv1 = (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv1 = ((Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select
                                        Else
                                            ' The start is inside the element: x1 * cos(Angle) /
                                            ' cos(AngleBarre) turns the load start into a distance
                                            ' along the element chain, which is then made
                                            ' relative. Example with equal angles, x1 = 3, d1 = 2
                                            ' and d2 = 5: (3 - 2) / 3 = 1/3.
                                            tempChargeRepartie.x1 = (Poutres(2 * j).ChargesRepartiesELU(k).x1 * Cos(Poutres(2 * j).Angle) / Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            ' The start intensities are not interpolated here,
                                            ' only turned into local axes by the same three Repere
                                            ' cases.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Poutres(2 * j).ChargesRepartiesELU(k).qh1
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh1 = Poutres(2 * j).ChargesRepartiesELU(k).qh1 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qv1 * Sin(Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh1 = (Poutres(2 * j).ChargesRepartiesELU(k).qh1 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qv1 * Sin(Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select
                                            ' Vertical start value without interpolation: Local as
                                            ' given, Globale as qv1 cos - qh1 sin, and Projete as
                                            ' that times cos(Angle).
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Poutres(2 * j).ChargesRepartiesELU(k).qv1
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv1 = Poutres(2 * j).ChargesRepartiesELU(k).qv1 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qh1 * Sin(-Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv1 = (Poutres(2 * j).ChargesRepartiesELU(k).qv1 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qh1 * Sin(-Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select

                                        End If
                                        ' End test on projected distances. As on Poteaux, it reads
                                        ' the untouched tempChargeRepartie.x2, which the x1 step
                                        ' before it leaves unchanged.
                                        If tempChargeRepartie.x2 * Cos(Poutres(2 * j).Angle) > ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) Then
                                            tempChargeRepartie.x2 = 1
                                            ' End cut: Positioncharge = (x2 - d2 * cos(AngleBarre)
                                            ' / cos(Angle)) / (x2 - x1), then q(d2) =
                                            ' Positioncharge * (q1 - q2) + q2 before any rotation.
                                            ' Example with equal angles, x1 = 0, x2 = 10, d2 = 7,
                                            ' q1 = 2 and q2 = 6: 0.3 and 4.8.
                                            Positioncharge = (Poutres(2 * j).ChargesRepartiesELU(k).x2 - (ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) / Cos(Poutres(2 * j).Angle))) / (Poutres(2 * j).ChargesRepartiesELU(k).x2 - Poutres(2 * j).ChargesRepartiesELU(k).x1)
                                            ' The interpolated end values go through the same
                                            ' three Repere cases as the start values.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh2 = (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh2 = ((Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv2 = (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Cos(Abs(Angle)) has the same value as Cos(Angle)
                                                    ' because cosine is even, so this Projete scaling
                                                    ' matches the other three.
                                                    tempChargeRepartie.qv2 = ((Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qv1 - Poutres(2 * j).ChargesRepartiesELU(k).qv2) + Poutres(2 * j).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j).Angle) + (Positioncharge * (Poutres(2 * j).ChargesRepartiesELU(k).qh1 - Poutres(2 * j).ChargesRepartiesELU(k).qh2) + Poutres(2 * j).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j).Angle)) * Cos(Abs(Poutres(2 * j).Angle))
                                            End Select
                                        Else
                                            ' The end is inside the element: x2 is projected into
                                            ' element-chain distance and made relative, in the
                                            ' same way as x1 above.
                                            tempChargeRepartie.x2 = (Poutres(2 * j).ChargesRepartiesELU(k).x2 * Cos(Poutres(2 * j).Angle) / Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poutres(2 * j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                            ' The end intensities are copied and turned into local
                                            ' axes, with no interpolation.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Poutres(2 * j).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh2 = Poutres(2 * j).ChargesRepartiesELU(k).qh2 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qv2 * Sin(Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh2 = (Poutres(2 * j).ChargesRepartiesELU(k).qh2 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qv2 * Sin(Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select

                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Poutres(2 * j).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv2 = Poutres(2 * j).ChargesRepartiesELU(k).qv2 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qh2 * Sin(-Poutres(2 * j).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv2 = (Poutres(2 * j).ChargesRepartiesELU(k).qv2 * Cos(Poutres(2 * j).Angle) + Poutres(2 * j).ChargesRepartiesELU(k).qh2 * Sin(-Poutres(2 * j).Angle)) * Cos(Poutres(2 * j).Angle)
                                            End Select
                                        End If
                                        ' The local piece, with x1 and x2 between 0 and 1, goes to
                                        ' case Nf on this element.
                                        .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                        ' As on Poteaux, the stored local values come from the
                                        ' last overlapping element visited.
                                        Poutres(2 * j).ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                        Poutres(2 * j).ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                    End If
                                Next k
                            Next i
                        Next j
                        '--------------------------------------------------------------------------------------------------------------
                        '-----------------------------Application des actions sur les Arbaletriers-----------------------------------
                        '--------------------------------------------------------------------------------------------------------------
                        For j = 0 To Poteaux.Count - 1 - 1
                            ' The odd Poutres entries, Poutres(2 * j + 1), are visited with the
                            ' same j range as the even ones. Their positions are measured not from
                            ' their own key node but from NoeudsClefCr(1) of PoteauxFaitage(j), so
                            ' the load x values must use that node as origin, and PoteauxFaitage
                            ' needs an entry for each j.
                            For i = 0 To Poutres(2 * j + 1).ElementsEFAlphaCrAll.Count - 1
                                NumElementEF = Poutres(2 * j + 1).ElementsEFAlphaCrAll(i)
                                '''---Prise en compte des actions ponctuelles de la toiture--
                                For k = 0 To Poutres(2 * j + 1).ChargesConcentreesELU.Count - 1
                                    'Si la charge est active pour la combinaison courante
                                    If Poutres(2 * j + 1).ChargesConcentreesELU(k).lActive AndAlso Poutres(2 * j + 1).ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                        ' Same three bands and Angle rotations as on Poutres(2 *
                                        ' j), with d1 and d2 taken from the PoteauxFaitage(j)
                                        ' node.
                                        tempChargeConcentree = New Cls_ChargesConcentrees(Poutres(2 * j + 1).ChargesConcentreesELU(k))
                                        'Si la charge est appliquée sur un noeud d'Application d'une barre
                                        If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                            ' Local (and Projete) to global by the Angle of
                                            ' Poutres(2 * j + 1). With cos = 0.8 and sin = -0.6,
                                            ' local Fh = 0 and Fv = -10 give global Fh = -6 and Fv
                                            ' = -8.
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                tempChargeConcentree.Fh = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Sin(-Poutres(2 * j + 1).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Sin(Poutres(2 * j + 1).Angle)
                                            End If
                                            ' Nodal load at the element's first node, in global
                                            ' axes.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                            'Si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                        ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = Poutres(2 * j + 1).ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            ' Same rotation for a load on the second node, read
                                            ' from the original load.
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                tempChargeConcentree.Fh = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Sin(-Poutres(2 * j + 1).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Sin(Poutres(2 * j + 1).Angle)
                                            End If
                                            ' Second node, which on the member's last element also
                                            ' takes loads at or past its end.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                            'si la charge est appliquée sur un point milieu de la barre
                                        ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            ' Global to local by this member's Angle, as on the
                                            ' even entries. With cos = 0.8 and sin = -0.6, global
                                            ' Fh = 0 and Fv = -10 give local Fh = 6 and Fv = -8.
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                tempChargeConcentree.Fh = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Sin(Poutres(2 * j + 1).Angle)
                                                tempChargeConcentree.Fv = Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesConcentreesELU(k).Fh * Sin(-Poutres(2 * j + 1).Angle)
                                            End If
                                            'calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre
                                            tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            ' The relative position is measured between the
                                            ' element's two nodes, both seen from the
                                            ' PoteauxFaitage(j) node.
                                            .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                            ' The applied local Fv is kept on the load of
                                            ' Poutres(2 * j + 1).
                                            Poutres(2 * j + 1).ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                        End If
                                    End If
                                Next k

                                '''---Prise en compte des actions réparties de la toiture --
                                For k = 0 To Poutres(2 * j + 1).ChargesRepartiesELU.Count - 1
                                    ' Projected overlap test again, with the element distances
                                    ' taken from the PoteauxFaitage(j) node.
                                    If Poutres(2 * j + 1).ChargesRepartiesELU(k).lActive AndAlso Poutres(2 * j + 1).ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso Poutres(2 * j + 1).ChargesRepartiesELU(k).x1 * Cos(Poutres(2 * j + 1).Angle) < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) AndAlso Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 * Cos(Poutres(2 * j + 1).Angle) > ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) Then
                                        tempChargeRepartie = New Cls_ChargesReparties(Poutres(2 * j + 1).ChargesRepartiesELU(k))
                                        'pour chaque element appui en travée sur le poteau le premier noeud de cet element
                                        If tempChargeRepartie.x1 * Cos(Poutres(2 * j + 1).Angle) <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) Then
                                            ' Start cut at the element's first node.
                                            ' Positioncharge maps d1 back to the member's x
                                            ' measure through cos(AngleBarre) / cos(Angle) before
                                            ' interpolating.
                                            tempChargeRepartie.x1 = 0

                                            '--calcul de la position adimensionnelle du point x1 par rapport à la longueur de la barre
                                            Positioncharge = (Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 - (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) / Cos(Poutres(2 * j + 1).Angle))) / (Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 - Poutres(2 * j + 1).ChargesRepartiesELU(k).x1)

                                            ' Start value in local axes by the three Repere cases:
                                            ' as given, rotated by Angle, or rotated and scaled by
                                            ' cos(Angle).
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh1 = (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh1 = ((Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                            ' Vertical part: interpolated qv for Local, and qv cos
                                            ' - qh sin for Globale, which is further scaled by
                                            ' cos(Angle) for Projete.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv1 = (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv1 = ((Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                        Else
                                            ' The load starts within the element, so the projected
                                            ' start is made relative to d1 and d2. With equal
                                            ' angles, x1 = 4 on an element from 3 to 5 gives 0.5.
                                            tempChargeRepartie.x1 = ((Poutres(2 * j + 1).ChargesRepartiesELU(k).x1 * Cos(Poutres(2 * j + 1).Angle) / Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF))) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            ' Start intensities are copied, then rotated or
                                            ' rotated and scaled according to Repere.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh1 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 * Sin(Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh1 = (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 * Sin(Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv1 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 * Sin(-Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv1 = (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 * Sin(-Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)

                                            End Select
                                        End If
                                        ' End test on projected distances; tempChargeRepartie.x2
                                        ' still holds the original end.
                                        If tempChargeRepartie.x2 * Cos(Poutres(2 * j + 1).Angle) > (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF))) Then
                                            ' End cut. The Positioncharge line has no bracket
                                            ' around the product, but * and / bind before -, so it
                                            ' computes the same (x2 - d2 * cos(AngleBarre) /
                                            ' cos(Angle)) / (x2 - x1) as on the even entries.
                                            tempChargeRepartie.x2 = 1

                                            '--calcul de la position adimensionnelle du point x2 par rapport a la longueur de la barre
                                            Positioncharge = (Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) * Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF)) / Cos(Poutres(2 * j + 1).Angle)) / (Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 - Poutres(2 * j + 1).ChargesRepartiesELU(k).x1)

                                            ' The interpolated end values are turned into local
                                            ' axes by the three Repere cases.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh2 = (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh2 = ((Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Sin(Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv2 = (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv2 = ((Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2) * Cos(Poutres(2 * j + 1).Angle) + (Positioncharge * (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh1 - Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2) * Sin(-Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                        Else
                                            ' The end is inside the element: x2 is projected and
                                            ' made relative in the same way as x1.
                                            tempChargeRepartie.x2 = ((Poutres(2 * j + 1).ChargesRepartiesELU(k).x2 * Cos(Poutres(2 * j + 1).Angle) / Cos(ModeleEF_AlphaCr.AngleBarre(NumElementEF))) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                            ' The end intensities are copied without
                                            ' interpolation, then rotated according to Repere.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qh2 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2 * Sin(Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qh2 = (Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2 * Sin(Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2
                                                Case Enu_Reperes.Globale
                                                    tempChargeRepartie.qv2 = Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2 * Sin(-Poutres(2 * j + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    tempChargeRepartie.qv2 = (Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2 * Cos(Poutres(2 * j + 1).Angle) + Poutres(2 * j + 1).ChargesRepartiesELU(k).qh2 * Sin(-Poutres(2 * j + 1).Angle)) * Cos(Poutres(2 * j + 1).Angle)
                                            End Select
                                        End If
                                        ' The piece goes to case Nf on this element of Poutres(2 *
                                        ' j + 1).
                                        .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                        ' The stored values are those of the last overlapping
                                        ' element in ElementsEFAlphaCrAll order.
                                        Poutres(2 * j + 1).ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                        Poutres(2 * j + 1).ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                    End If
                                Next k
                            Next i
                        Next j
                        '-------------------------------Application des actions sur les traverses  :cas d'une ferme métallique Warren par exemple-------------------------
                        For j = 0 To Poteaux.Count - 1 - 1
                            ' For each j, ElementEnTravee(j) picks at most one more member:
                            ' PoutresPlancher(j) or PoteauxFaitage(j). Any other value adds
                            ' nothing for that j. The chosen member's positions are measured from
                            ' its own NoeudsClefCr(0).
                            If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                                'boucle sur les élements constituant la traverse
                                For i = 0 To PoutresPlancher(j).ElementsEFAlphaCrAll.Count - 1
                                    ' Each element of PoutresPlancher(j) is matched against all of
                                    ' that member's loads, as for the other families.
                                    NumElementEF = PoutresPlancher(j).ElementsEFAlphaCrAll(i)

                                    '''---Prise en compte des actions ponctuelles de la traverse--
                                    For k = 0 To PoutresPlancher(j).ChargesConcentreesELU.Count - 1
                                        'Si la charge est active pour la combinaison courante
                                        If PoutresPlancher(j).ChargesConcentreesELU(k).lActive AndAlso PoutresPlancher(j).ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                            ' Point loads on PoutresPlancher(j) use the same three
                                            ' bands, but no Repere test is made: Fh and Fv are
                                            ' passed as stored, both to nodes and to the bar.
                                            tempChargeConcentree = New Cls_ChargesConcentrees(PoutresPlancher(j).ChargesConcentreesELU(k))
                                            'Si la charge est appliquée sur un noeud de départ de la barre
                                            If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                                ' Load at the element's first node, components
                                                ' unchanged.
                                                .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                                'Si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                            ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = PoutresPlancher(j).ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                                ' Second node, which on the last element also takes
                                                ' loads at or past the member's end.
                                                .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                                'si la charge est appliquée sur un point milieu de la barre
                                            ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                                '--calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre d'application
                                                tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                                ' Relative position strictly between 0 and 1. Fv_loc
                                                ' then records Fv as stored, since no rotation is
                                                ' applied on this member.
                                                .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                                PoutresPlancher(j).ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                            End If
                                        End If
                                    Next k

                                    '''---Prise en compte des actions réparties des traverses planchers --

                                    For k = 0 To PoutresPlancher(j).ChargesRepartiesELU.Count - 1
                                        ' Plain overlap test on distances along the member,
                                        ' without projection by angles.
                                        If PoutresPlancher(j).ChargesRepartiesELU(k).lActive AndAlso PoutresPlancher(j).ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso PoutresPlancher(j).ChargesRepartiesELU(k).x1 < ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) AndAlso PoutresPlancher(j).ChargesRepartiesELU(k).x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                            tempChargeRepartie = New Cls_ChargesReparties(PoutresPlancher(j).ChargesRepartiesELU(k))

                                            'pour chaque element constitutif de la traverse

                                            If tempChargeRepartie.x1 <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                                ' Start cut with the Poteaux interpolation. qh1 and
                                                ' qv1 are both interpolated directly, with no change
                                                ' of axes whatever Repere holds.
                                                tempChargeRepartie.x1 = 0
                                                '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                                Positioncharge = (PoutresPlancher(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (PoutresPlancher(j).ChargesRepartiesELU(k).x2 - PoutresPlancher(j).ChargesRepartiesELU(k).x1)
                                                tempChargeRepartie.qh1 = Positioncharge * (PoutresPlancher(j).ChargesRepartiesELU(k).qh1 - PoutresPlancher(j).ChargesRepartiesELU(k).qh2) + PoutresPlancher(j).ChargesRepartiesELU(k).qh2
                                                tempChargeRepartie.qv1 = Positioncharge * (PoutresPlancher(j).ChargesRepartiesELU(k).qv1 - PoutresPlancher(j).ChargesRepartiesELU(k).qv2) + PoutresPlancher(j).ChargesRepartiesELU(k).qv2
                                            Else
                                                ' Start inside the element: only x1 is made
                                                ' relative, and qh1 and qv1 keep the copied values.
                                                tempChargeRepartie.x1 = (PoutresPlancher(j).ChargesRepartiesELU(k).x1 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            End If
                                            ' The end test reads the original x2, still held by
                                            ' the copy.
                                            If tempChargeRepartie.x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) Then
                                                tempChargeRepartie.x2 = 1

                                                ' End cut with the same straight line: x1 = 0, x2 =
                                                ' 10, d2 = 7, qv1 = 2 and qv2 = 6 give
                                                ' Positioncharge = 0.3 and qv2 = 4.8.
                                                Positioncharge = (PoutresPlancher(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2))) / (PoutresPlancher(j).ChargesRepartiesELU(k).x2 - PoutresPlancher(j).ChargesRepartiesELU(k).x1)
                                                tempChargeRepartie.qh2 = Positioncharge * (PoutresPlancher(j).ChargesRepartiesELU(k).qh1 - PoutresPlancher(j).ChargesRepartiesELU(k).qh2) + PoutresPlancher(j).ChargesRepartiesELU(k).qh2
                                                tempChargeRepartie.qv2 = Positioncharge * (PoutresPlancher(j).ChargesRepartiesELU(k).qv1 - PoutresPlancher(j).ChargesRepartiesELU(k).qv2) + PoutresPlancher(j).ChargesRepartiesELU(k).qv2
                                            Else
                                                ' End inside the element: x2 is made relative, and
                                                ' the q2 values stay as copied.
                                                tempChargeRepartie.x2 = (PoutresPlancher(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoutresPlancher(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            End If
                                            ' One piece per overlapping element goes into case Nf,
                                            ' in the load's own components.
                                            .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                            ' As elsewhere, these fields end with the piece of the
                                            ' last overlapping element.
                                            PoutresPlancher(j).ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                            PoutresPlancher(j).ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                        End If
                                    Next k

                                Next i

                            ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then          'cas d'un celosia par exemple
                                'boucle sur les élements constituant la traverse
                                For i = 0 To PoteauxFaitage(j).ElementsEFAlphaCrAll.Count - 1
                                    ' In this case PoteauxFaitage(j) is handled like Poteaux, with
                                    ' the quarter-turn axis swap. Its positions are measured from
                                    ' its NoeudsClefCr(0), whereas the odd Poutres entries above
                                    ' were measured from its NoeudsClefCr(1).
                                    NumElementEF = PoteauxFaitage(j).ElementsEFAlphaCrAll(i)

                                    '''---Prise en compte des actions ponctuelles des poteaux faîtage--
                                    For k = 0 To PoteauxFaitage(j).ChargesConcentreesELU.Count - 1
                                        'Si la charge est active pour la combinaison courante
                                        If PoteauxFaitage(j).ChargesConcentreesELU(k).lActive AndAlso PoteauxFaitage(j).ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                            ' Copy of the load; the original is read for the swaps
                                            ' below because Fh is overwritten before Fv.
                                            tempChargeConcentree = New Cls_ChargesConcentrees(PoteauxFaitage(j).ChargesConcentreesELU(k))
                                            'Si la charge est appliquée sur un noeud de départ de la barre
                                            If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                                ' Any Repere other than Globale is swapped to global
                                                ' for a nodal load: Fh = -Fv and Fv = Fh, so local
                                                ' Fh = 3 and Fv = 7 give -7 and 3.
                                                If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                    tempChargeConcentree.Fh = -PoteauxFaitage(j).ChargesConcentreesELU(k).Fv
                                                    tempChargeConcentree.Fv = PoteauxFaitage(j).ChargesConcentreesELU(k).Fh
                                                End If
                                                ' Applied at the element's first node in case Nf.
                                                .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                                'Si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                            ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = PoteauxFaitage(j).ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                                ' Same swap for a load on the second node.
                                                If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                    tempChargeConcentree.Fh = -PoteauxFaitage(j).ChargesConcentreesELU(k).Fv
                                                    tempChargeConcentree.Fv = PoteauxFaitage(j).ChargesConcentreesELU(k).Fh
                                                End If
                                                ' Second node, which on the last element also takes
                                                ' loads at or past the member's end.
                                                .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                                'si la charge est appliquée sur un point milieu de la barre
                                            ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                                ' Any Repere other than Local is swapped to local
                                                ' for a bar load: Fh = Fv and Fv = -Fh, so global Fh
                                                ' = 10 and Fv = -5 give -5 and -10.
                                                If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                    tempChargeConcentree.Fh = PoteauxFaitage(j).ChargesConcentreesELU(k).Fv
                                                    tempChargeConcentree.Fv = -PoteauxFaitage(j).ChargesConcentreesELU(k).Fh
                                                End If
                                                '--calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre
                                                tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                                ' Bar load at its relative position inside the
                                                ' element.
                                                .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                                ' The applied local Fv is kept on the
                                                ' PoteauxFaitage(j) load.
                                                PoteauxFaitage(j).ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                            End If

                                        End If
                                    Next k

                                    '''---Prise en compte des actions réparties des poteaux faîtage --
                                    For k = 0 To PoteauxFaitage(j).ChargesRepartiesELU.Count - 1
                                        ' Overlap test on plain distances from NoeudsClefCr(0) of
                                        ' PoteauxFaitage(j).
                                        If PoteauxFaitage(j).ChargesRepartiesELU(k).lActive AndAlso PoteauxFaitage(j).ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso PoteauxFaitage(j).ChargesRepartiesELU(k).x1 < ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) AndAlso PoteauxFaitage(j).ChargesRepartiesELU(k).x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                            tempChargeRepartie = New Cls_ChargesReparties(PoteauxFaitage(j).ChargesRepartiesELU(k))
                                            ' Start cut: the piece starts at 0 and takes the
                                            ' load's value at d1 from the straight line between q1
                                            ' and q2.
                                            If tempChargeRepartie.x1 <= ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                                tempChargeRepartie.x1 = 0

                                                '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                                Positioncharge = (PoteauxFaitage(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (PoteauxFaitage(j).ChargesRepartiesELU(k).x2 - PoteauxFaitage(j).ChargesRepartiesELU(k).x1)
                                                ' Start value: Local keeps qh, any other Repere
                                                ' takes the interpolated qv as the local qh.
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qh1 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qh1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qh2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qh2
                                                    Case Else
                                                        tempChargeRepartie.qh1 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qv1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qv2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                End Select
                                                ' Vertical start value: Local keeps qv, any other
                                                ' Repere takes minus the interpolated qh.
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qv1 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qv1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qv2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                    Case Else
                                                        tempChargeRepartie.qv1 = -(Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qh1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qh2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qh2)
                                                End Select
                                            Else
                                                ' Start inside the element: x1 is made relative, and
                                                ' the intensities are copied with the swap applied
                                                ' when not Local.
                                                tempChargeRepartie.x1 = (PoteauxFaitage(j).ChargesRepartiesELU(k).x1 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qh1 = PoteauxFaitage(j).ChargesRepartiesELU(k).qh1
                                                    Case Else
                                                        tempChargeRepartie.qh1 = PoteauxFaitage(j).ChargesRepartiesELU(k).qv1
                                                End Select
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qv1 = PoteauxFaitage(j).ChargesRepartiesELU(k).qv1
                                                    Case Else
                                                        tempChargeRepartie.qv1 = -PoteauxFaitage(j).ChargesRepartiesELU(k).qh1
                                                End Select
                                            End If
                                            ' End test on the copy's still-original x2.
                                            If tempChargeRepartie.x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) Then
                                                tempChargeRepartie.x2 = 1
                                                ' Share of the load lying beyond d2, used to read
                                                ' q(d2) off the same line; x1 = 0, x2 = 10 and d2 =
                                                ' 7 give 0.3.
                                                Positioncharge = (PoteauxFaitage(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2))) / (PoteauxFaitage(j).ChargesRepartiesELU(k).x2 - PoteauxFaitage(j).ChargesRepartiesELU(k).x1)
                                                '--calcul de la position adimensionnelle du point x2 par rapport a la longueur de la barre
                                                Select Case tempChargeRepartie.Repere
                                                    ' The end values use the same Local / Case Else
                                                    ' mapping as the start.
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qh2 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qh1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qh2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qh2
                                                    Case Else
                                                        tempChargeRepartie.qh2 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qv1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qv2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                End Select
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qv2 = Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qv1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qv2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                    Case Else
                                                        tempChargeRepartie.qv2 = -(Positioncharge * (PoteauxFaitage(j).ChargesRepartiesELU(k).qh1 - PoteauxFaitage(j).ChargesRepartiesELU(k).qh2) + PoteauxFaitage(j).ChargesRepartiesELU(k).qh2)
                                                End Select
                                            Else
                                                ' End inside the element: x2 is made relative to d1
                                                ' and d2, and the q2 values are copied, swapped when
                                                ' not Local.
                                                tempChargeRepartie.x2 = (PoteauxFaitage(j).ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(PoteauxFaitage(j).NoeudsClefCr(0), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))

                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qh2 = PoteauxFaitage(j).ChargesRepartiesELU(k).qh2
                                                    Case Else
                                                        tempChargeRepartie.qh2 = PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                End Select
                                                Select Case tempChargeRepartie.Repere
                                                    Case Enu_Reperes.Local
                                                        tempChargeRepartie.qv2 = PoteauxFaitage(j).ChargesRepartiesELU(k).qv2
                                                    Case Else
                                                        tempChargeRepartie.qv2 = -PoteauxFaitage(j).ChargesRepartiesELU(k).qh2
                                                End Select
                                            End If
                                            ' One local piece per overlapping element of
                                            ' PoteauxFaitage(j) is added to case Nf.
                                            .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                            ' These fields end with the values of the last
                                            ' overlapping element visited.
                                            PoteauxFaitage(j).ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                            PoteauxFaitage(j).ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                        End If
                                    Next k
                                Next i
                            End If

                        Next j

                        '-------------------------------Application des actions sur les acrotères:-------------------------

                        If MylActorere Then

                            ' These loads are applied only when MylActorere is True.
                            ' AcrotereGauche positions are measured from NoeudsClefCr(1) of
                            ' Poteaux(0), and the member is handled like Poteaux, with the
                            ' quarter-turn swap.
                            For i = 0 To AcrotereGauche.ElementsEFAlphaCrAll.Count - 1
                                ' Each element of AcrotereGauche is matched against all its ELU
                                ' loads for this combination.
                                NumElementEF = AcrotereGauche.ElementsEFAlphaCrAll(i)

                                '''---Prise en compte des actions ponctuelles de l'acrotère gauche
                                For k = 0 To AcrotereGauche.ChargesConcentreesELU.Count - 1
                                    'Si la charge est active pour la combinaison courante
                                    If AcrotereGauche.ChargesConcentreesELU(k).lActive AndAlso AcrotereGauche.ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                        ' Copy of the load, so the swaps can read the original Fh
                                        ' and Fv.
                                        tempChargeConcentree = New Cls_ChargesConcentrees(AcrotereGauche.ChargesConcentreesELU(k))
                                        'Si la charge est appliquée sur un noeud d'Application d'une barre
                                        If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Any Repere other than Globale is swapped to global
                                                ' for a nodal load: Fh = -Fv and Fv = Fh.
                                                tempChargeConcentree.Fh = -AcrotereGauche.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = AcrotereGauche.ChargesConcentreesELU(k).Fh
                                            End If
                                            ' Applied at the element's first node, whose distance
                                            ' from the Poteaux(0) node falls within [d1, d1 +
                                            ' ZERO).
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                        ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = AcrotereGauche.ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then           'si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Same swap for the second node.
                                                tempChargeConcentree.Fh = -AcrotereGauche.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = AcrotereGauche.ChargesConcentreesELU(k).Fh
                                            End If
                                            ' Second node, which on the last element also takes
                                            ' loads at or past the member's end.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                            'si la charge est appliquée sur un point milieu de la barre
                                        ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                ' Any Repere other than Local is swapped to local
                                                ' for a bar load: Fh = Fv and Fv = -Fh.
                                                tempChargeConcentree.Fh = AcrotereGauche.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = -AcrotereGauche.ChargesConcentreesELU(k).Fh
                                            End If
                                            '--calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre
                                            tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            ' Bar load at the relative position (x - d1) / (d2 -
                                            ' d1), with both distances taken from the Poteaux(0)
                                            ' node.
                                            .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                            ' The applied local Fv is kept on the AcrotereGauche
                                            ' load.
                                            AcrotereGauche.ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                        End If
                                    End If
                                Next k

                                '''---Prise en compte des actions réparties de l'acrotère --
                                For k = 0 To AcrotereGauche.ChargesRepartiesELU.Count - 1
                                    ' Overlap test with distances from NoeudsClefCr(1) of
                                    ' Poteaux(0).
                                    If AcrotereGauche.ChargesRepartiesELU(k).lActive AndAlso AcrotereGauche.ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso AcrotereGauche.ChargesRepartiesELU(k).x1 < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) AndAlso AcrotereGauche.ChargesRepartiesELU(k).x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                        tempChargeRepartie = New Cls_ChargesReparties(AcrotereGauche.ChargesRepartiesELU(k))
                                        If tempChargeRepartie.x1 <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                            ' Start cut: the piece starts at 0 with the load's
                                            ' value at d1; for example, x1 = 0, x2 = 10, q1 = 2,
                                            ' q2 = 6 and d1 = 4 give 3.6.
                                            tempChargeRepartie.x1 = 0
                                            '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                            Positioncharge = (AcrotereGauche.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (AcrotereGauche.ChargesRepartiesELU(k).x2 - AcrotereGauche.ChargesRepartiesELU(k).x1)
                                            ' Start value: Local keeps qh, and any other Repere
                                            ' uses the interpolated qv as the local qh.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qh1 - AcrotereGauche.ChargesRepartiesELU(k).qh2) + AcrotereGauche.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh1 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qv1 - AcrotereGauche.ChargesRepartiesELU(k).qv2) + AcrotereGauche.ChargesRepartiesELU(k).qv2
                                            End Select
                                            ' Vertical start value: Local keeps qv, and any other
                                            ' Repere uses minus the interpolated qh.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qv1 - AcrotereGauche.ChargesRepartiesELU(k).qv2) + AcrotereGauche.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv1 = -(Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qh1 - AcrotereGauche.ChargesRepartiesELU(k).qh2) + AcrotereGauche.ChargesRepartiesELU(k).qh2)
                                            End Select
                                        Else
                                            ' Start inside the element: x1 is made relative, and
                                            ' the start intensities are copied, swapped when not
                                            ' Local.
                                            tempChargeRepartie.x1 = (AcrotereGauche.ChargesRepartiesELU(k).x1 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = AcrotereGauche.ChargesRepartiesELU(k).qh1
                                                Case Else
                                                    tempChargeRepartie.qh1 = AcrotereGauche.ChargesRepartiesELU(k).qv1
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = AcrotereGauche.ChargesRepartiesELU(k).qv1
                                                Case Else
                                                    tempChargeRepartie.qv1 = -AcrotereGauche.ChargesRepartiesELU(k).qh1
                                            End Select
                                        End If
                                        If tempChargeRepartie.x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) Then
                                            ' End cut at the element end, with the end value read
                                            ' off the same line through q1 and q2.
                                            tempChargeRepartie.x2 = 1

                                            '--calcul de la position adimensionnelle du point x2 par rapport a la longueur de la barre
                                            Positioncharge = (AcrotereGauche.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2))) / (AcrotereGauche.ChargesRepartiesELU(k).x2 - AcrotereGauche.ChargesRepartiesELU(k).x1)
                                            ' End value, horizontal then vertical, by the same
                                            ' Local / Case Else mapping.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qh1 - AcrotereGauche.ChargesRepartiesELU(k).qh2) + AcrotereGauche.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qv1 - AcrotereGauche.ChargesRepartiesELU(k).qv2) + AcrotereGauche.ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qv1 - AcrotereGauche.ChargesRepartiesELU(k).qv2) + AcrotereGauche.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -(Positioncharge * (AcrotereGauche.ChargesRepartiesELU(k).qh1 - AcrotereGauche.ChargesRepartiesELU(k).qh2) + AcrotereGauche.ChargesRepartiesELU(k).qh2)

                                            End Select
                                        Else
                                            ' End inside the element: x2 is made relative, and the
                                            ' q2 values are copied, swapped when not Local.
                                            tempChargeRepartie.x2 = (AcrotereGauche.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(0).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = AcrotereGauche.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = AcrotereGauche.ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = AcrotereGauche.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -AcrotereGauche.ChargesRepartiesELU(k).qh2

                                            End Select
                                        End If
                                        ' One local piece per overlapping element of
                                        ' AcrotereGauche goes into case Nf.
                                        .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                        ' These fields end with the piece of the last overlapping
                                        ' element visited.
                                        AcrotereGauche.ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                        AcrotereGauche.ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                    End If
                                Next k
                            Next i


                            ' AcrotereDroite is handled in the same way as AcrotereGauche, except
                            ' that its positions are measured from NoeudsClefCr(1) of
                            ' Poteaux(DernierPoteau).
                            For i = 0 To AcrotereDroite.ElementsEFAlphaCrAll.Count - 1
                                NumElementEF = AcrotereDroite.ElementsEFAlphaCrAll(i)

                                '''---Prise en compte des actions ponctuelles de l'acrotère droite
                                For k = 0 To AcrotereDroite.ChargesConcentreesELU.Count - 1
                                    'Si la charge est active pour la combinaison courante
                                    If AcrotereDroite.ChargesConcentreesELU(k).lActive AndAlso AcrotereDroite.ChargesConcentreesELU(k).iCasDeCharges = V_Indice_Combi Then
                                        ' Copy of the load; the swaps read the original Fh and Fv.
                                        tempChargeConcentree = New Cls_ChargesConcentrees(AcrotereDroite.ChargesConcentreesELU(k))
                                        'Si la charge est appliquée sur un noeud d'Application d'une barre
                                        If tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) AndAlso tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO Then
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Nodal loads not in Globale are swapped to global:
                                                ' Fh = -Fv and Fv = Fh.
                                                tempChargeConcentree.Fh = -AcrotereDroite.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = AcrotereDroite.ChargesConcentreesELU(k).Fh
                                            End If
                                            ' Applied at the element's first node in case Nf.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1), tempChargeConcentree)
                                        ElseIf (tempChargeConcentree.x < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) OrElse i = AcrotereDroite.ElementsEFAlphaCrAll.Count - 1) AndAlso tempChargeConcentree.x > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then           'si la charge est appliquée sur le 2eme noeud d'Application de la barre
                                            'passage dans le repère local si nécessaire
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Globale Then
                                                ' Same swap for the second node.
                                                tempChargeConcentree.Fh = -AcrotereDroite.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = AcrotereDroite.ChargesConcentreesELU(k).Fh
                                            End If
                                            ' Second node, which on the last element also takes
                                            ' loads at or past the member's end.
                                            .AppliquerChargesAuNoeud(Nf, ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2), tempChargeConcentree)
                                            'si la charge est appliquée sur un point milieu de la barre
                                        ElseIf tempChargeConcentree.x >= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) + Constants.ZERO AndAlso tempChargeConcentree.x <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - Constants.ZERO Then
                                            If tempChargeConcentree.Repere <> Enu_Reperes.Local Then
                                                ' Bar loads not in Local are swapped to local: Fh =
                                                ' Fv and Fv = -Fh.
                                                tempChargeConcentree.Fh = AcrotereDroite.ChargesConcentreesELU(k).Fv
                                                tempChargeConcentree.Fv = -AcrotereDroite.ChargesConcentreesELU(k).Fh
                                            End If
                                            '--calcul de la position adimensionnelle de la charge par rapport a la longueur de la barre
                                            tempChargeConcentree.x = (tempChargeConcentree.x - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            ' Bar load at its position relative to the element,
                                            ' both distances taken from the Poteaux(DernierPoteau)
                                            ' node.
                                            .AppliquerChargesConcentreesSurBarre(Nf, NumElementEF, tempChargeConcentree)
                                            ' The applied local Fv is kept on the AcrotereDroite
                                            ' load.
                                            AcrotereDroite.ChargesConcentreesELU(k).Fv_loc = tempChargeConcentree.Fv
                                        End If
                                    End If
                                Next k

                                '''---Prise en compte des actions réparties de l'acrotère --
                                For k = 0 To AcrotereDroite.ChargesRepartiesELU.Count - 1
                                    ' Overlap test with distances from NoeudsClefCr(1) of
                                    ' Poteaux(DernierPoteau).
                                    If AcrotereDroite.ChargesRepartiesELU(k).lActive AndAlso AcrotereDroite.ChargesRepartiesELU(k).iCasDeCharges = V_Indice_Combi AndAlso AcrotereDroite.ChargesRepartiesELU(k).x1 < ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) AndAlso AcrotereDroite.ChargesRepartiesELU(k).x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                        tempChargeRepartie = New Cls_ChargesReparties(AcrotereDroite.ChargesRepartiesELU(k))
                                        If tempChargeRepartie.x1 <= ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)) Then
                                            ' Start cut: the piece starts at 0 with the load's
                                            ' value at d1, interpolated from the original x1, x2,
                                            ' q1 and q2.
                                            tempChargeRepartie.x1 = 0
                                            '--calcul de la position adimensionnelle du point x1 par rapport a la longueur de la barre
                                            Positioncharge = (AcrotereDroite.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (AcrotereDroite.ChargesRepartiesELU(k).x2 - AcrotereDroite.ChargesRepartiesELU(k).x1)
                                            ' Start value: Local keeps qh, and any other Repere
                                            ' takes the interpolated qv as the local qh.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qh1 - AcrotereDroite.ChargesRepartiesELU(k).qh2) + AcrotereDroite.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh1 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qv1 - AcrotereDroite.ChargesRepartiesELU(k).qv2) + AcrotereDroite.ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qv1 - AcrotereDroite.ChargesRepartiesELU(k).qv2) + AcrotereDroite.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv1 = -(Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qh1 - AcrotereDroite.ChargesRepartiesELU(k).qh2) + AcrotereDroite.ChargesRepartiesELU(k).qh2)
                                            End Select
                                        Else
                                            ' Start inside the element: x1 is made relative, and
                                            ' the intensities are copied, swapped when not Local.
                                            tempChargeRepartie.x1 = (AcrotereDroite.ChargesRepartiesELU(k).x1 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh1 = AcrotereDroite.ChargesRepartiesELU(k).qh1
                                                Case Else
                                                    tempChargeRepartie.qh1 = AcrotereDroite.ChargesRepartiesELU(k).qv1
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv1 = AcrotereDroite.ChargesRepartiesELU(k).qv1
                                                Case Else
                                                    tempChargeRepartie.qv1 = -AcrotereDroite.ChargesRepartiesELU(k).qh1
                                            End Select
                                        End If
                                        If tempChargeRepartie.x2 > ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) Then
                                            ' End cut: the piece ends at 1, with q(d2) read off
                                            ' the load's line; x1 = 0, x2 = 10, q1 = 2, q2 = 6 and
                                            ' d2 = 7 give 4.8.
                                            tempChargeRepartie.x2 = 1

                                            '--calcul de la position adimensionnelle du point x2 par rapport a la longueur de la barre
                                            Positioncharge = (AcrotereDroite.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2))) / (AcrotereDroite.ChargesRepartiesELU(k).x2 - AcrotereDroite.ChargesRepartiesELU(k).x1)
                                            ' The end values use the same Local / Case Else
                                            ' mapping as the start.
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qh1 - AcrotereDroite.ChargesRepartiesELU(k).qh2) + AcrotereDroite.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qv1 - AcrotereDroite.ChargesRepartiesELU(k).qv2) + AcrotereDroite.ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qv1 - AcrotereDroite.ChargesRepartiesELU(k).qv2) + AcrotereDroite.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -(Positioncharge * (AcrotereDroite.ChargesRepartiesELU(k).qh1 - AcrotereDroite.ChargesRepartiesELU(k).qh2) + AcrotereDroite.ChargesRepartiesELU(k).qh2)

                                            End Select
                                        Else
                                            ' End inside the element: x2 is made relative, and the
                                            ' q2 values are copied, swapped when not Local.
                                            tempChargeRepartie.x2 = (AcrotereDroite.ChargesRepartiesELU(k).x2 - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1))) / (ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 2)) - ModeleEF_AlphaCr.Distance2NoeudsEF(Poteaux(DernierPoteau).NoeudsClefCr(1), ModeleEF_AlphaCr.ConnecElem(NumElementEF, 1)))
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qh2 = AcrotereDroite.ChargesRepartiesELU(k).qh2
                                                Case Else
                                                    tempChargeRepartie.qh2 = AcrotereDroite.ChargesRepartiesELU(k).qv2
                                            End Select
                                            Select Case tempChargeRepartie.Repere
                                                Case Enu_Reperes.Local
                                                    tempChargeRepartie.qv2 = AcrotereDroite.ChargesRepartiesELU(k).qv2
                                                Case Else
                                                    tempChargeRepartie.qv2 = -AcrotereDroite.ChargesRepartiesELU(k).qh2

                                            End Select
                                        End If
                                        ' One local piece per overlapping element of
                                        ' AcrotereDroite goes into case Nf.
                                        .AppliquerChargesRepartiesSurBarre(Nf, NumElementEF, tempChargeRepartie)
                                        ' These fields end with the piece of the last overlapping
                                        ' element visited.
                                        AcrotereDroite.ChargesRepartiesELU(k).qv1_loc = tempChargeRepartie.qv1
                                        AcrotereDroite.ChargesRepartiesELU(k).qv2_loc = tempChargeRepartie.qv2
                                    End If
                                Next k
                            Next i


                        End If

                    End If
                End If
            Next V_Indice_Combi
        End With

    End Sub

End Class
