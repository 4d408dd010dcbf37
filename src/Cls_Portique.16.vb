Imports Calcul_RDM.EF
Imports Calcul_RDM.EF.LinearAlgebra

Partial Public Class Cls_Portique


    ''' <summary>
    ''' Applies the point and distributed loads of every member to MyChargesEF, one load case number
    ''' at a time. Each active entry of CasCharges takes one number, and a seismic one takes
    ''' nbCasSEISME() numbers, so the numbering depends on the order of CasCharges and on which
    ''' cases are active. Columns come first, then rafters, gable beams, floor beams or ridge posts,
    ''' and then the parapets when MylActorere is True.
    ''' </summary>
    Private Sub AppliquerChargesModeleEF_CasElementaire(ByRef MyChargesEF As Cls_ChargesEF, ByVal MylActorere As Boolean)

        ' Index into the current member's ElementsEFAll list. Every member block below reuses it,
        ' so its value only means something inside the loop that sets it. It is also tested
        ' against Count - 1 to find the member's end element.
        Dim j As Integer
        ' Index of the member. For columns it covers every entry of Poteaux. For rafters, gable
        ' beams, floor beams and ridge posts it is the bay index, which selects Poutres(2 * i),
        ' Poutres(2 * i + 1), PoutresPlancher(i) and PoteauxFaitage(i) together.
        Dim i As Integer
        ' Index of the load, shared by the point load loops and the distributed load loops. Each
        ' loop restarts it at 0, so when the continuity test reads I_CC = 1 it is the position in
        ' the current member's ChargesReparties list.
        Dim I_CC As Integer
        ' Working copy of one point load. A new object is built for every matching load and
        ' element pair, so a change to Fh, Fv or x made for one element is not seen when the same
        ' load is tested against the next element.
        Dim MyCC As Cls_ChargesConcentrees = Nothing
        ' Working copy of one distributed load. It is rebuilt for each element the load overlaps,
        ' and its x1, x2 and four intensities are then overwritten to describe only the piece
        ' lying on that element.
        Dim MyCR As Cls_ChargesReparties = Nothing
        ' Number of sub-cases for case k and upper bound of the l loop. It is 1 for every case
        ' type except seismic, where it is whatever nbCasSEISME() returns.
        Dim iDebcas As Integer
        ' Finite element number of the current element, read from ElementsEFAll(j). It is the row
        ' index into ConnecElem, the key for AngleBarre and the bar number passed to MyChargesEF.
        ' It is reassigned at the top of every element loop of every member type.
        Dim nElem As Integer
        ' Running load case number passed to every MyChargesEF call. It only ever counts up, so
        ' each (k, l) pair that runs gets its own number. Every member block in one pass uses the
        ' same value, so all member types add into one case.
        Dim NumCas As Integer
        ' This is the last index of Poteaux, not the count. The bay loops run from 0 to NbPoteaux
        ' - 1, so Poutres needs at least 2 * NbPoteaux entries. PoutresPlancher, PoteauxFaitage
        ' and ElementEnTravee each need at least NbPoteaux entries.
        Dim NbPoteaux As Integer = Poteaux.Count - 1

        ' NumCas is raised before it is first used, so the first case sent to MyChargesEF is
        ' number 1 and the numbers have no gaps.
        NumCas = 0

        ' Every call below that starts with a dot goes to MyChargesEF. The method only adds loads
        ' to that object and never assigns the parameter, so the caller's instance receives all
        ' loads of all cases.
        With MyChargesEF

        ' Loads name their case by position in CasCharges through iCasDeCharges, so k must stay a
        ' zero-based index into that list.
        For k = 0 To CasCharges.Count - 1
            ' An inactive case is skipped entirely. It consumes no case number and none of its
            ' loads is applied, even loads that are flagged lActive on the members.
            If CasCharges(k).lActive Then

                ' Only the seismic type changes the number of sub-cases. Every seismic sub-case
                ' still shares the single index k that its loads name in iCasDeCharges. Loads are
                ' told apart between sub-cases only by iCasSismique.
                If CasCharges(k).Type = Enu_TypeCasCharges.Seisme Then
                    ' A seismic case is split into nbCasSEISME() sub-cases, each with its own
                    ' NumCas. If that call returns 0, the loop below never runs and the case gets
                    ' no number and no loads.
                    iDebcas = nbCasSEISME()
                Else
                    ' Ordinary cases run once, with l = 1. This is also the only pass in which
                    ' distributed loads are applied, because every distributed block checks l = 1.
                    iDebcas = 1
                End If

                ' Point loads are matched on the absolute value of iCasSismique, so 1 and -1 both
                ' go to sub-case 1. A non-seismic case only runs with l = 1, so its point loads
                ' must carry an iCasSismique of 1 or -1. A point load with 0 is never applied.
                For l = 1 To iDebcas
                    ' Consider CasCharges holding an active case, then an inactive one, then an
                    ' active seismic case with nbCasSEISME() = 3, then another active case. The
                    ' numbers given are 1 for the first, none for the inactive one, 2, 3 and 4 for
                    ' the seismic sub-cases, and 5 for the last case.
                    NumCas = NumCas + 1

                    '********************************
                    ' CHARGES DES POTEAUX 
                    '********************************
                    For i = 0 To NbPoteaux
                        ' A member is meshed into several finite elements, and every load is
                        ' tested against each of them. The entry at index Count - 1 is treated as
                        ' the element that ends the member.
                        For j = 0 To Poteaux(i).ElementsEFAll.Count - 1


                            ' nElem is the element number used by ConnecElem, AngleBarre and the
                            ' MyChargesEF calls. It is not a position in the list.
                            nElem = Poteaux(i).ElementsEFAll(j)

                            '***************************************
                            ' CHARGES CONCENTREES 
                            '***************************************
                            For I_CC = 0 To Poteaux(i).ChargesConcentrees.Count - 1
                                ' The same filter is used for every member type: the load must be
                                ' active, belong to case k and belong to seismic sub-case l.
                                If Poteaux(i).ChargesConcentrees(I_CC).lActive _
                                    AndAlso Poteaux(i).ChargesConcentrees(I_CC).iCasDeCharges = k _
                                    AndAlso Math.Abs(Poteaux(i).ChargesConcentrees(I_CC).iCasSismique) = l Then

                                    ' The components are read back from the member's own list, not
                                    ' from MyCC. The swaps below overwrite MyCC.Fh before MyCC.Fv
                                    ' is set, so reading MyCC would feed the new Fh into Fv.
                                    MyCC = New Cls_ChargesConcentrees(Poteaux(i).ChargesConcentrees(I_CC))

                                    ' Position x is measured along the column from NoeudsClef(0).
                                    ' A load in the band from node 1 to ZERO beyond it becomes a
                                    ' nodal load on node 1, so a tiny in-span offset never reaches
                                    ' the bar routine.
                                    If MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) _
                                    AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                        ' For a column the two nodal branches turn the load a
                                        ' quarter turn when the frame is not Globale: Fh takes -Fv
                                        ' and Fv takes Fh. For example, Fh = 10 and Fv = 0 become
                                        ' Fh = 0 and Fv = 10.
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            ' As an example, a stored load with Fh = 3 and Fv = -5
                                            ' gives Fh = 5 and Fv = 3 here. A load given in the
                                            ' Globale frame skips this test and reaches the node
                                            ' with its stored components.
                                            MyCC.Fh = -Poteaux(i).ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = Poteaux(i).ChargesConcentrees(I_CC).Fh
                                        End If

                                        ' The load goes to the node number in the first column of
                                        ' the element's ConnecElem row. MyCC.x is left as the
                                        ' distance along the column, because only the in-span
                                        ' branch turns x into a fraction of the element.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                    ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                        OrElse j = Poteaux(i).ElementsEFAll.Count - 1) _
                                    AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' on prend la charge ponctuelle sur le noeud du fronton si elle existe
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            ' This is the same quarter turn as at node 1. A load
                                            ' that a small change of position moves from one nodal
                                            ' branch to the other therefore keeps the same
                                            ' components.
                                            MyCC.Fh = -Poteaux(i).ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = Poteaux(i).ChargesConcentrees(I_CC).Fh
                                        End If

                                        ' This branch takes a load within ZERO before node 2. On
                                        ' the last element, "Or j = last" also lets a load at or
                                        ' past the member end land on the end node. On an inner
                                        ' element, a load exactly at node 2 fails both tests and
                                        ' is picked up by the next element's node 1 branch, so a
                                        ' load on a shared node is applied once, not twice.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                    ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                    AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' The in-span branch swaps when the frame is not Local,
                                        ' and with the opposite signs to the nodal branches (Fh
                                        ' takes Fv, Fv takes -Fh). This matches the distributed
                                        ' loads below. The nodal and in-span conventions differ,
                                        ' so change them together or not at all.
                                        If MyCC.Repere <> Enu_Reperes.Local Then
                                            ' As an example, stored Fh = 3 and Fv = -5 give Fh =
                                            ' -5 and Fv = -3 in span. The nodal branches give Fh =
                                            ' 5 and Fv = 3 for the same load, so the two results
                                            ' differ by a half turn.
                                            MyCC.Fh = Poteaux(i).ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = -Poteaux(i).ChargesConcentrees(I_CC).Fh
                                        End If
                                        ' Here x becomes a fraction of the element length. For an
                                        ' element from 2.0 to 4.0 along the member and a load at
                                        ' 2.5, x = (2.5 - 2.0) / (4.0 - 2.0) = 0.25. The element's
                                        ' two nodes must be at different distances from the start.
                                        MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                        ' At this call x lies strictly inside the element. The
                                        ' branch test keeps the load at least ZERO away from both
                                        ' nodes, so for an element of length 2.0 the fraction
                                        ' stays between ZERO / 2.0 and 1 - ZERO / 2.0.
                                        .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                    End If
                                End If
                            Next


                            '*************************************
                            'CHARGES REPARTIES SUR POTEAU
                            '*************************************
                            If l = 1 Then

                                ' Distributed loads are only applied in the first sub-case, so
                                ' each one enters its case once. Later seismic sub-cases carry
                                ' point loads only, and iCasSismique is never read for distributed
                                ' loads.
                                For I_CC = 0 To Poteaux(i).ChargesReparties.Count - 1

                                    ' The test is strict overlap. A load that only touches the
                                    ' element at one node is skipped there and handled by the
                                    ' neighbouring element.
                                    If Poteaux(i).ChargesReparties(I_CC).lActive _
                                        AndAlso Poteaux(i).ChargesReparties(I_CC).iCasDeCharges = k _
                                        AndAlso Poteaux(i).ChargesReparties(I_CC).x1 < ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                        AndAlso Poteaux(i).ChargesReparties(I_CC).x2 > ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then
                                        ' ch1 is the share of the load length from the cut point
                                        ' to x2, and the intensity at the cut is ch1 * (q1 - q2) +
                                        ' q2. For a load from 0 to 6 with q1 = 2 and q2 = 8, cut
                                        ' at 2: ch1 = 4 / 6 = 0.667 and q = 0.667 * (2 - 8) + 8 =
                                        ' 4. The divisor x2 - x1 is always positive here, because
                                        ' the overlap test together with this branch forces x2 >
                                        ' x1.
                                        Dim ch1 As Double

                                        ' The clipped values are written into this new object.
                                        ' Repere is read from it, not from the stored load, by the
                                        ' frame Select blocks that follow. The interpolation
                                        ' always reads the stored load, so overwriting x1 or qh1
                                        ' here does not change later steps for this element.
                                        MyCR = New Cls_ChargesReparties(Poteaux(i).ChargesReparties(I_CC))

                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then
                                            ' The load starts at or before node 1, so the piece
                                            ' starts at the element start and its first intensity
                                            ' is taken from the line at node 1.
                                            MyCR.x1 = 0
                                            ' The start test above read MyCR.x1 before it was
                                            ' overwritten, so it compared stored positions. As an
                                            ' example, take a load from 1 to 5 with node 1 at 2.
                                            ' Then ch1 = (5 - 2) / (5 - 1) = 0.75. With q1 = 4 and
                                            ' q2 = 8, the start intensity is 0.75 * (4 - 8) + 8 =
                                            ' 5, the value of the straight line at 2.
                                            ch1 = (Poteaux(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (Poteaux(i).ChargesReparties(I_CC).x2 - Poteaux(i).ChargesReparties(I_CC).x1)
                                            ' For a column, Local keeps qh and qv. Every other
                                            ' frame sends qv to the local qh and minus qh to the
                                            ' local qv. This is the same quarter turn used for
                                            ' in-span point loads.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qh1 - Poteaux(i).ChargesReparties(I_CC).qh2) + Poteaux(i).ChargesReparties(I_CC).qh2
                                                Case Else
                                                    ' Every frame other than Local takes this branch, so
                                                    ' a column load given as Globale or Projete is
                                                    ' handled the same way. No cosine factor or angle is
                                                    ' used on columns.
                                                    MyCR.qh1 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qv1 - Poteaux(i).ChargesReparties(I_CC).qv2) + Poteaux(i).ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qv1 - Poteaux(i).ChargesReparties(I_CC).qv2) + Poteaux(i).ChargesReparties(I_CC).qv2
                                                Case Else
                                                    ' The minus sign is part of that quarter turn. Keep
                                                    ' it in step with the sign in the qv2 block further
                                                    ' down.
                                                    MyCR.qv1 = -(ch1 * (Poteaux(i).ChargesReparties(I_CC).qh1 - Poteaux(i).ChargesReparties(I_CC).qh2) + Poteaux(i).ChargesReparties(I_CC).qh2)
                                            End Select

                                        Else
                                            ' The load starts inside the element, so x1 becomes a
                                            ' fraction of the element length and the source start
                                            ' intensity is kept.
                                            MyCR.x1 = (Poteaux(i).ChargesReparties(I_CC).x1 - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            ' Here no interpolation is needed, and the stored
                                            ' start values are only turned by the frame rule. With
                                            ' Repere not Local, a stored qh1 = 2 and qv1 = 0
                                            ' become qh1 = 0 and qv1 = -2.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = Poteaux(i).ChargesReparties(I_CC).qh1
                                                Case Else
                                                    MyCR.qh1 = Poteaux(i).ChargesReparties(I_CC).qv1
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = Poteaux(i).ChargesReparties(I_CC).qv1
                                                Case Else
                                                    MyCR.qv1 = -Poteaux(i).ChargesReparties(I_CC).qh1
                                            End Select
                                        End If
                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x2 > ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) Then
                                            ' This mirrors the start clip. When the load runs past
                                            ' node 2, the piece ends at fraction 1, and ch1 is
                                            ' measured from node 2 to x2 to give the end
                                            ' intensity.
                                            MyCR.x2 = 1
                                            ' The end test above still read the stored x2, because
                                            ' only x1 had been changed. Take a load from 0 to 6
                                            ' with node 2 at 4. Then ch1 = (6 - 4) / 6 = 0.333,
                                            ' and with q1 = 2 and q2 = 8 the end intensity is
                                            ' 0.333 * (2 - 8) + 8 = 6. The next element's start
                                            ' clip computes the same 6 at that node.
                                            ch1 = (Poteaux(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2))) / (Poteaux(i).ChargesReparties(I_CC).x2 - Poteaux(i).ChargesReparties(I_CC).x1)
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qh1 - Poteaux(i).ChargesReparties(I_CC).qh2) + Poteaux(i).ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qv1 - Poteaux(i).ChargesReparties(I_CC).qv2) + Poteaux(i).ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = ch1 * (Poteaux(i).ChargesReparties(I_CC).qv1 - Poteaux(i).ChargesReparties(I_CC).qv2) + Poteaux(i).ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -(ch1 * (Poteaux(i).ChargesReparties(I_CC).qh1 - Poteaux(i).ChargesReparties(I_CC).qh2) + Poteaux(i).ChargesReparties(I_CC).qh2)
                                            End Select

                                        Else
                                            ' The load ends inside the element, so x2 becomes a
                                            ' fraction of the element length from node 1. For an
                                            ' element from 2 to 4 and x2 = 3, that gives 0.5.
                                            MyCR.x2 = (Poteaux(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            ' Inside the element the stored end intensities apply
                                            ' directly, with the same Local test and the same swap
                                            ' and sign as on the start side.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = Poteaux(i).ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = Poteaux(i).ChargesReparties(I_CC).qv2
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = Poteaux(i).ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -Poteaux(i).ChargesReparties(I_CC).qh2
                                            End Select
                                        End If

                                        ' This is called once per overlapping element. A load
                                        ' crossing three elements reaches the model as three
                                        ' clipped pieces with matching intensities at the shared
                                        ' nodes.
                                        .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)
                                    End If
                                Next

                            End If


                        Next j

                    Next i


                    '************************************
                    'CHARGES DES POUTRES
                    '************************************
                    For i = 0 To NbPoteaux - 1
                        ' Index 2 * i is the rafter of bay i, with positions measured from its own
                        ' NoeudsClef(0). Index 2 * i + 1 is handled in the next block.
                        For j = 0 To Poutres(2 * i).ElementsEFAll.Count - 1
                            ' The element loop, the three point load branches and the once-only
                            ' distributed loads follow the column layout. The frame conversions
                            ' use the rafter's Angle, and the distributed overlap and clip tests
                            ' are projected with cosines.
                            nElem = Poutres(2 * i).ElementsEFAll(j)
                            '***************************************
                            ' CHARGES CONCENTREES 
                            '***************************************
                            For I_CC = 0 To Poutres(2 * i).ChargesConcentrees.Count - 1
                                ' Only point loads are filtered on iCasSismique. A rafter point
                                ' load whose absolute iCasSismique is larger than iDebcas never
                                ' matches any value of l, so it is never applied in any pass.
                                If Poutres(2 * i).ChargesConcentrees(I_CC).lActive _
                                    AndAlso Poutres(2 * i).ChargesConcentrees(I_CC).iCasDeCharges = k _
                                    AndAlso Math.Abs(Poutres(2 * i).ChargesConcentrees(I_CC).iCasSismique) = l Then
                                    ' Each branch below rebuilds Fh and Fv from the stored load
                                    ' whenever it rotates. MyCC's copied Fh and Fv are only used
                                    ' when the frame test leaves the load unchanged.
                                    MyCC = New Cls_ChargesConcentrees(Poutres(2 * i).ChargesConcentrees(I_CC))

                                    ' Point load positions on a rafter are compared directly with
                                    ' node distances, with no cosine factor. x must therefore be
                                    ' given on the same measure that Distance2NoeudsEF returns
                                    ' along the rafter.
                                    If MyCC.x >= ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) _
                                    AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            ' For a rafter the nodal branches rotate by Angle when
                                            ' the frame is not Globale: Fh' = Fh cos a - Fv sin a
                                            ' and Fv' = Fv cos a + Fh sin a.
                                            MyCC.Fh = Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Sin(-Poutres(2 * i).Angle)
                                            ' With cos a = 0.8 and sin a = 0.6, stored Fh = 0 and
                                            ' Fv = -10 give Fh = 6 and Fv = -8 here. The in-span
                                            ' branch below gives Fh = -6 for the same load, so the
                                            ' two conventions differ only in the sign of the sine
                                            ' terms.
                                            MyCC.Fv = Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Sin(Poutres(2 * i).Angle)
                                        End If

                                        ' This node load is added to case NumCas. A column load on
                                        ' the same node in this pass goes under the same number,
                                        ' so both add to one load case at that node.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                    ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                        OrElse j = Poutres(2 * i).ElementsEFAll.Count - 1) _
                                    AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' on prend la charge ponctuelle sur le noeud du fronton si elle existe
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            ' In the Globale frame the nodal load keeps its stored
                                            ' Fh and Fv, because this test is skipped. For every
                                            ' other frame value the load is rotated by the
                                            ' rafter's Angle, as at node 1.
                                            MyCC.Fh = Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Sin(-Poutres(2 * i).Angle)
                                            MyCC.Fv = Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Sin(Poutres(2 * i).Angle)
                                        End If

                                        ' This is the same node 2 and last element rule as for
                                        ' columns: a load on a shared inner node is applied by the
                                        ' next element, and a load at the rafter end goes to the
                                        ' last node.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                    ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                    AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' This is the reverse of the nodal rule. Local leaves the
                                        ' stored components unchanged for in-span loads, while
                                        ' Globale leaves them unchanged for nodal loads. Every
                                        ' other frame value is rotated in both places.
                                        If MyCC.Repere <> Enu_Reperes.Local Then
                                            ' The in-span branch uses the opposite rotation when
                                            ' the frame is not Local. With cos a = 0.8 and sin a =
                                            ' 0.6, Fh = 0 and Fv = -10 become Fh = -6 and Fv = -8.
                                            MyCC.Fh = Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Sin(Poutres(2 * i).Angle)
                                            MyCC.Fv = Poutres(2 * i).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesConcentrees(I_CC).Fh * Math.Sin(-Poutres(2 * i).Angle)
                                        End If
                                        ' Unlike the distributed loads below, the point load
                                        ' position is compared and rescaled along the element with
                                        ' no cosine correction.
                                        MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                        ' The rotation used the Angle of the whole rafter, not
                                        ' AngleBarre of this element, while x is a fraction of
                                        ' this element only. An element with a different slope
                                        ' gets the rafter's rotated components.
                                        .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                    End If
                                End If
                            Next

                            '*************************************
                            'CHARGES REPARTIES SUR POUTRES 
                            '*************************************
                            If l = 1 Then
                                ' Only the first sub-case, as for columns.
                                For I_CC = 0 To Poutres(2 * i).ChargesReparties.Count - 1

                                    ' The overlap is tested on horizontal projections: x times
                                    ' cos(Angle) of the rafter against the node distance times
                                    ' cos(AngleBarre) of the element. When the element and rafter
                                    ' angles are equal this is the same as x1 < d2 and x2 > d1.
                                    If Poutres(2 * i).ChargesReparties(I_CC).lActive _
                                        AndAlso Poutres(2 * i).ChargesReparties(I_CC).iCasDeCharges = k _
                                        AndAlso Poutres(2 * i).ChargesReparties(I_CC).x1 * Math.Cos(Poutres(2 * i).Angle) < ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) _
                                        AndAlso Poutres(2 * i).ChargesReparties(I_CC).x2 * Math.Cos(Poutres(2 * i).Angle) > ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then

                                        ' ch1 is assigned in each clip branch just before it is
                                        ' read. A value left over from an earlier load or element
                                        ' is therefore never used.
                                        Dim ch1 As Double

                                        MyCR = New Cls_ChargesReparties(Poutres(2 * i).ChargesReparties(I_CC))

                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x1 * Math.Cos(Poutres(2 * i).Angle) <= ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then
                                            MyCR.x1 = 0
                                            ' The node 1 distance is mapped to a rafter abscissa
                                            ' through d1 * cos(AngleBarre) / cos(Angle) before
                                            ' interpolating. Both cosines must be nonzero, so a
                                            ' vertical rafter or element is out of range.
                                            ch1 = (Poutres(2 * i).ChargesReparties(I_CC).x2 - (ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) / Math.Cos(Poutres(2 * i).Angle))) / (Poutres(2 * i).ChargesReparties(I_CC).x2 - Poutres(2 * i).ChargesReparties(I_CC).x1)
                                            ' Local, Globale and Projete each have their own
                                            ' branch here. The column rule is different, because
                                            ' there every frame other than Local is handled alike.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    ' Globale rotates the interpolated components by
                                                    ' Angle: qh' = qh cos a + qv sin a and qv' = qv cos
                                                    ' a - qh sin a. A frame value not listed here leaves
                                                    ' qh1 as set by the constructor.
                                                    MyCR.qh1 = (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Projete uses the same rotation and then multiplies
                                                    ' once more by cos(Angle), the ratio of horizontal
                                                    ' to sloping length. With cos a = 0.8, sin a = 0.6
                                                    ' and qv = 5, qh = 0: qh' = 3 * 0.8 = 2.4 and qv' =
                                                    ' 4 * 0.8 = 3.2.
                                                    MyCR.qh1 = ((ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                            ' With cos a = 0.8, sin a = 0.6 and Globale, a stored
                                            ' qh = 0 and qv = 5 give qh1 = 3 and qv1 = 4. The
                                            ' rotated pair keeps the length 5, and only Projete
                                            ' shortens it.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv1 = (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv1 = ((ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                        Else
                                            ' The start abscissa is projected onto the element's
                                            ' direction, x1 * cos(Angle) / cos(AngleBarre), before
                                            ' being made a fraction between the element nodes.
                                            MyCR.x1 = ((Poutres(2 * i).ChargesReparties(I_CC).x1 * Math.Cos(Poutres(2 * i).Angle)) / Math.Cos(ModeleEF.AngleBarre(nElem)) - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            ' The load starts inside the element, so the stored
                                            ' start values are rotated directly and no ch1 is
                                            ' computed on this side.
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = Poutres(2 * i).ChargesReparties(I_CC).qh1
                                                Case Enu_Reperes.Globale
                                                    ' With cos a = 0.8 and sin a = 0.6, a stored qh1 = 2
                                                    ' and qv1 = 0 give qh1 = 1.6 under Globale. The qv1
                                                    ' block below gives -1.2 for the same load.
                                                    MyCR.qh1 = Poutres(2 * i).ChargesReparties(I_CC).qh1 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qv1 * Math.Sin(Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh1 = (Poutres(2 * i).ChargesReparties(I_CC).qh1 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qv1 * Math.Sin(Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = Poutres(2 * i).ChargesReparties(I_CC).qv1
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv1 = Poutres(2 * i).ChargesReparties(I_CC).qv1 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qh1 * Math.Sin(-Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Continuing the example, Projete multiplies both
                                                    ' Globale results by 0.8, giving qh1 = 1.28 and qv1
                                                    ' = -0.96.
                                                    MyCR.qv1 = (Poutres(2 * i).ChargesReparties(I_CC).qv1 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qh1 * Math.Sin(-Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                        End If


                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x2 * Math.Cos(Poutres(2 * i).Angle) >= ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then
                                            ' When the projected load end is exactly at node 2,
                                            ' this branch gives ch1 = 0 and therefore the stored
                                            ' end intensity. That is also what the in-element
                                            ' branch would give with a fraction of 1, so the >=
                                            ' test here does not change the result at equality.
                                            MyCR.x2 = 1
                                            ' When AngleBarre equals Angle, the cosines cancel and
                                            ' this becomes (x2 - d2) / (x2 - x1), the column
                                            ' formula. A load from 0 to 6 with node 2 at 4 again
                                            ' gives ch1 = 0.333.
                                            ch1 = (Poutres(2 * i).ChargesReparties(I_CC).x2 - (ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) / Math.Cos(Poutres(2 * i).Angle))) / (Poutres(2 * i).ChargesReparties(I_CC).x2 - Poutres(2 * i).ChargesReparties(I_CC).x1)
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh2 = (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh2 = ((ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv2 = (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Cosine is even, so Math.Abs here gives the same
                                                    ' factor as cos(Angle) in the other Projete lines.
                                                    MyCR.qv2 = ((ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qv1 - Poutres(2 * i).ChargesReparties(I_CC).qv2) + Poutres(2 * i).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i).Angle) + (ch1 * (Poutres(2 * i).ChargesReparties(I_CC).qh1 - Poutres(2 * i).ChargesReparties(I_CC).qh2) + Poutres(2 * i).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i).Angle)) * Math.Cos(Math.Abs(Poutres(2 * i).Angle))
                                            End Select
                                        Else
                                            ' When the element and rafter angles are equal, this
                                            ' reduces to (x2 - d1) / (d2 - d1). When they differ,
                                            ' the load end is scaled by cos(Angle) /
                                            ' cos(AngleBarre) before being placed between the
                                            ' nodes.
                                            MyCR.x2 = ((Poutres(2 * i).ChargesReparties(I_CC).x2 * Math.Cos(Poutres(2 * i).Angle)) / Math.Cos(ModeleEF.AngleBarre(nElem)) - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poutres(2 * i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = Poutres(2 * i).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh2 = Poutres(2 * i).ChargesReparties(I_CC).qh2 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qv2 * Math.Sin(Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh2 = (Poutres(2 * i).ChargesReparties(I_CC).qh2 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qv2 * Math.Sin(Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = Poutres(2 * i).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv2 = Poutres(2 * i).ChargesReparties(I_CC).qv2 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qh2 * Math.Sin(-Poutres(2 * i).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv2 = (Poutres(2 * i).ChargesReparties(I_CC).qv2 * Math.Cos(Poutres(2 * i).Angle) + Poutres(2 * i).ChargesReparties(I_CC).qh2 * Math.Sin(-Poutres(2 * i).Angle)) * Math.Cos(Poutres(2 * i).Angle)
                                            End Select
                                        End If

                                        ' multiplier les valeurs par la continuité (section variable)
                                        If CasCharges(k).Type = Enu_TypeCasCharges.Neige _
                                            OrElse CasCharges(k).Type = Enu_TypeCasCharges.NeigeAccidentelle _
                                            OrElse CasCharges(k).Type = Enu_TypeCasCharges.Vent _
                                            OrElse (k = 0 AndAlso I_CC = 1) Then
                                            ' The factor scales all four intensities after the
                                            ' frame conversion. It is used for snow, accidental
                                            ' snow and wind cases, and for the distributed load at
                                            ' index 1 of the first case in CasCharges. Point
                                            ' loads, columns, floor beams, ridge posts and
                                            ' parapets are never scaled by it.
                                            MyCR.qh1 *= ContinuityFactor
                                            ' The factor is applied after the frame conversion and
                                            ' once per piece. For a Projete load in a snow case,
                                            ' qv1 = 3.2 with ContinuityFactor = 1.1 becomes 3.52.
                                            MyCR.qh2 *= ContinuityFactor
                                            MyCR.qv1 *= ContinuityFactor
                                            MyCR.qv2 *= ContinuityFactor

                                        End If


                                        ' Each piece goes under the current NumCas. Rafter pieces,
                                        ' column pieces and parapet pieces of one pass therefore
                                        ' fall in one case.
                                        .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)

                                    End If
                                Next

                            End If


                        Next j

                    Next i


                    '*************************************
                    ' Charges sur Poutres des poutres des éventuels frontons
                    '************************************
                    For i = 0 To NbPoteaux - 1
                        ' Index 2 * i + 1 is the second beam of bay i. Its positions are measured
                        ' from PoteauxFaitage(i).NoeudsClef(1), not from the beam's own key node,
                        ' so PoteauxFaitage(i) must exist for every bay even when
                        ' ElementEnTravee(i) is not PoteauFaitage.
                        For j = 0 To Poutres(2 * i + 1).ElementsEFAll.Count - 1
                            ' Element numbers here come from the second beam of the bay. The
                            ' branch layout, the rotations and the distributed load steps repeat
                            ' the rafter block, using this beam's own Angle.
                            nElem = Poutres(2 * i + 1).ElementsEFAll(j)
                            '***************************************
                            ' CHARGES CONCENTREES 
                            '***************************************
                            For I_CC = 0 To Poutres(2 * i + 1).ChargesConcentrees.Count - 1
                                If Poutres(2 * i + 1).ChargesConcentrees(I_CC).lActive _
                                    AndAlso Poutres(2 * i + 1).ChargesConcentrees(I_CC).iCasDeCharges = k _
                                    AndAlso Math.Abs(Poutres(2 * i + 1).ChargesConcentrees(I_CC).iCasSismique) = l Then

                                    MyCC = New Cls_ChargesConcentrees(Poutres(2 * i + 1).ChargesConcentrees(I_CC))
                                    ' The tolerance bands, rotations and node 2 rule match the
                                    ' rafter block, with the PoteauxFaitage origin in place of
                                    ' NoeudsClef(0) of the beam.
                                    If MyCC.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) _
                                    AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            ' The rotation uses the Angle of Poutres(2 * i + 1),
                                            ' not that of the rafter 2 * i. If this Angle is
                                            ' negative with cos a = 0.8 and sin a = -0.6, stored
                                            ' Fh = 0 and Fv = -10 give Fh = -6 and Fv = -8 at a
                                            ' node.
                                            MyCC.Fh = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Sin(-Poutres(2 * i + 1).Angle)
                                            MyCC.Fv = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Sin(Poutres(2 * i + 1).Angle)
                                        End If

                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                    ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) _
                                        OrElse j = Poutres(2 * i + 1).ElementsEFAll.Count - 1) _
                                    AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' on prend la charge ponctuelle sur le noeud du fronton si elle existe
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            MyCC.Fh = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Sin(-Poutres(2 * i + 1).Angle)
                                            MyCC.Fv = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Sin(Poutres(2 * i + 1).Angle)
                                        End If

                                        ' On the last element of this beam, a load at or beyond
                                        ' its end lands on that element's node 2. On an inner
                                        ' element, an exact node hit is left to the next element.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                    ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                    AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Local Then
                                            MyCC.Fh = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Sin(Poutres(2 * i + 1).Angle)
                                            ' In span with the same negative Angle, stored Fh = 0
                                            ' and Fv = -10 give Fh = 6 and Fv = -8. This is the
                                            ' opposite sign to the nodal result, as on the
                                            ' rafters.
                                            MyCC.Fv = Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fv * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesConcentrees(I_CC).Fh * Math.Sin(-Poutres(2 * i + 1).Angle)
                                        End If
                                        ' The fraction is (x - d1) / (d2 - d1), with both
                                        ' distances taken from the same origin node. The two nodes
                                        ' of every element of this beam must be at different
                                        ' distances from it.
                                        MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                        .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                    End If
                                End If
                            Next

                            '*************************************
                            'CHARGES REPARTIES SUR POUTRES DE FAITAGE
                            '*************************************
                            If l = 1 Then

                                ' The distributed loads follow the rafter rules: projected overlap
                                ' test, the Local, Globale and Projete conversions, and no change
                                ' for any other frame value.
                                For I_CC = 0 To Poutres(2 * i + 1).ChargesReparties.Count - 1
                                    If Poutres(2 * i + 1).ChargesReparties(I_CC).lActive _
                                       AndAlso Poutres(2 * i + 1).ChargesReparties(I_CC).iCasDeCharges = k _
                                       AndAlso Poutres(2 * i + 1).ChargesReparties(I_CC).x1 * Math.Cos(Poutres(2 * i + 1).Angle) < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) _
                                       AndAlso Poutres(2 * i + 1).ChargesReparties(I_CC).x2 * Math.Cos(Poutres(2 * i + 1).Angle) > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then
                                        Dim ch1 As Double
                                        MyCR = New Cls_ChargesReparties(Poutres(2 * i + 1).ChargesReparties(I_CC))
                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x1 * Math.Cos(Poutres(2 * i + 1).Angle) <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then
                                            MyCR.x1 = 0
                                            ' As an example, let Angle equal AngleBarre and take a
                                            ' load from 1 to 5 on an element whose node 1 lies 3
                                            ' from the origin. Then ch1 = (5 - 3) / (5 - 1) = 0.5,
                                            ' so the start intensity is the mean of the stored q1
                                            ' and q2.
                                            ch1 = (Poutres(2 * i + 1).ChargesReparties(I_CC).x2 - (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) * Math.Cos(ModeleEF.AngleBarre(nElem)) / Math.Cos(Poutres(2 * i + 1).Angle))) / (Poutres(2 * i + 1).ChargesReparties(I_CC).x2 - Poutres(2 * i + 1).ChargesReparties(I_CC).x1)

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh1 = (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh1 = ((ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv1 = (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv1 = ((ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select

                                        Else
                                            MyCR.x1 = (Poutres(2 * i + 1).ChargesReparties(I_CC).x1 * Math.Cos(Poutres(2 * i + 1).Angle) / Math.Cos(ModeleEF.AngleBarre(nElem)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = Poutres(2 * i + 1).ChargesReparties(I_CC).qh1
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh1 = Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 * Math.Sin(Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    ' Projete takes the Globale value and multiplies it
                                                    ' by cos(Angle) once more. A Globale qh1 of 1.6 with
                                                    ' cos a = 0.8 becomes 1.28.
                                                    MyCR.qh1 = (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 * Math.Sin(Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = Poutres(2 * i + 1).ChargesReparties(I_CC).qv1
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv1 = Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 * Math.Sin(-Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv1 = (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 * Math.Sin(-Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select
                                        End If
                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x2 * Math.Cos(Poutres(2 * i + 1).Angle) > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) Then
                                            ' This end test uses >, where the rafter block uses
                                            ' >=. At exact equality the in-element branch gives a
                                            ' fraction of 1 with the stored end intensities, so
                                            ' both blocks produce the same piece.
                                            MyCR.x2 = 1
                                            ch1 = (Poutres(2 * i + 1).ChargesReparties(I_CC).x2 - (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) * Math.Cos(ModeleEF.AngleBarre(nElem)) / Math.Cos(Poutres(2 * i + 1).Angle))) / (Poutres(2 * i + 1).ChargesReparties(I_CC).x2 - Poutres(2 * i + 1).ChargesReparties(I_CC).x1)
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh2 = (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh2 = ((ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Sin(Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv2 = (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv2 = ((ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qv1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2) * Math.Cos(Poutres(2 * i + 1).Angle) + (ch1 * (Poutres(2 * i + 1).ChargesReparties(I_CC).qh1 - Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2) * Math.Sin(-Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select

                                        Else
                                            ' When the two cosines are equal, this fraction is (x2
                                            ' - d1) / (d2 - d1), measured from the ridge post
                                            ' origin.
                                            MyCR.x2 = (Poutres(2 * i + 1).ChargesReparties(I_CC).x2 * Math.Cos(Poutres(2 * i + 1).Angle) / Math.Cos(ModeleEF.AngleBarre(nElem)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = Poutres(2 * i + 1).ChargesReparties(I_CC).qh2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qh2 = Poutres(2 * i + 1).ChargesReparties(I_CC).qh2 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2 * Math.Sin(Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qh2 = (Poutres(2 * i + 1).ChargesReparties(I_CC).qh2 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qv2 * Math.Sin(Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = Poutres(2 * i + 1).ChargesReparties(I_CC).qv2
                                                Case Enu_Reperes.Globale
                                                    MyCR.qv2 = Poutres(2 * i + 1).ChargesReparties(I_CC).qv2 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2 * Math.Sin(-Poutres(2 * i + 1).Angle)
                                                Case Enu_Reperes.Projete
                                                    MyCR.qv2 = (Poutres(2 * i + 1).ChargesReparties(I_CC).qv2 * Math.Cos(Poutres(2 * i + 1).Angle) + Poutres(2 * i + 1).ChargesReparties(I_CC).qh2 * Math.Sin(-Poutres(2 * i + 1).Angle)) * Math.Cos(Poutres(2 * i + 1).Angle)
                                            End Select
                                        End If

                                        ' multiplier les valeurs par la continuité (section variable)
                                        If CasCharges(k).Type = Enu_TypeCasCharges.Neige _
                                            OrElse CasCharges(k).Type = Enu_TypeCasCharges.NeigeAccidentelle _
                                            OrElse CasCharges(k).Type = Enu_TypeCasCharges.Vent _
                                            OrElse (k = 0 AndAlso I_CC = 1) Then
                                            ' The continuity factor applies under the same
                                            ' condition as for the rafters.
                                            MyCR.qh1 *= ContinuityFactor
                                            MyCR.qh2 *= ContinuityFactor
                                            MyCR.qv1 *= ContinuityFactor
                                            MyCR.qv2 *= ContinuityFactor

                                        End If

                                        ' There is one call per overlapping element, under the
                                        ' same NumCas as the rafter of this bay.
                                        .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)

                                    End If
                                Next

                            End If


                        Next j

                    Next i


                    '*************************************
                    'CHARGES SUR LES POUTRES DU MODULEPLANCHER (DEPUIS LA VERSION   3.0.0.0   )
                    '*************************************
                    For i = 0 To NbPoteaux - 1

                        ' Each bay holds either a floor beam or a ridge post, chosen by
                        ' ElementEnTravee(i). A bay with any other value gets neither block.
                        If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                            ' Floor beam elements are only visited in bays marked PoutrePlancher,
                            ' so PoutresPlancher(i) is never read in other bays.
                            For j = 0 To PoutresPlancher(i).ElementsEFAll.Count - 1

                                nElem = PoutresPlancher(i).ElementsEFAll(j)

                                '***************************************
                                ' CHARGES CONCENTREES 
                                '***************************************
                                For I_CC = 0 To PoutresPlancher(i).ChargesConcentrees.Count - 1
                                    If PoutresPlancher(i).ChargesConcentrees(I_CC).lActive _
                                        AndAlso PoutresPlancher(i).ChargesConcentrees(I_CC).iCasDeCharges = k _
                                        AndAlso Math.Abs(PoutresPlancher(i).ChargesConcentrees(I_CC).iCasSismique) = l Then
                                        MyCC = New Cls_ChargesConcentrees(PoutresPlancher(i).ChargesConcentrees(I_CC))
                                        ' Floor beam point loads are passed in the member's own
                                        ' components with no frame test or rotation. Only the node
                                        ' and in-span split is applied.
                                        If MyCC.x >= ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) _
                                        AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                            ' Both nodal branches and the in-span branch pass the
                                            ' stored components unchanged. A floor beam load
                                            ' therefore keeps the same Fh and Fv whether it lands
                                            ' on a node or in span, unlike every other member type
                                            ' here.
                                            .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)
                                        ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                            OrElse j = PoutresPlancher(i).ElementsEFAll.Count - 1) _
                                        AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' on prend la charge ponctuelle sur le noeud du fronton si elle existe

                                            .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                        ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                        AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' The fraction is computed as for the other members,
                                            ' from the floor beam's NoeudsClef(0).
                                            MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            ' x is a fraction strictly between 0 and 1 here, for
                                            ' the same ZERO bands as on the columns.
                                            .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                        End If
                                    End If
                                Next


                                '************************************
                                'CHARGES REPARTIES SUR POUTRES SUR PLANCHER
                                '*************************************
                                If l = 1 Then
                                    For I_CC = 0 To PoutresPlancher(i).ChargesReparties.Count - 1

                                        ' This is the same strict overlap test as for columns, on
                                        ' unprojected distances.
                                        If PoutresPlancher(i).ChargesReparties(I_CC).lActive _
                                            AndAlso PoutresPlancher(i).ChargesReparties(I_CC).iCasDeCharges = k _
                                            AndAlso PoutresPlancher(i).ChargesReparties(I_CC).x1 < ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                            AndAlso PoutresPlancher(i).ChargesReparties(I_CC).x2 > ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then

                                            Dim ch1 As Double
                                            MyCR = New Cls_ChargesReparties(PoutresPlancher(i).ChargesReparties(I_CC))

                                            ' on prend la charge sur la barre si elle existe
                                            If MyCR.x1 <= ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then
                                                MyCR.x1 = 0
                                                ' The column formula is used on unprojected
                                                ' distances. A load from 2 to 10 cut at node 1 = 4
                                                ' gives ch1 = (10 - 4) / 8 = 0.75.
                                                ch1 = (PoutresPlancher(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (PoutresPlancher(i).ChargesReparties(I_CC).x2 - PoutresPlancher(i).ChargesReparties(I_CC).x1)
                                                ' Both components are interpolated as given. Repere
                                                ' is not read for floor beams.
                                                MyCR.qh1 = ch1 * (PoutresPlancher(i).ChargesReparties(I_CC).qh1 - PoutresPlancher(i).ChargesReparties(I_CC).qh2) + PoutresPlancher(i).ChargesReparties(I_CC).qh2
                                                MyCR.qv1 = ch1 * (PoutresPlancher(i).ChargesReparties(I_CC).qv1 - PoutresPlancher(i).ChargesReparties(I_CC).qv2) + PoutresPlancher(i).ChargesReparties(I_CC).qv2
                                            Else
                                                ' Only the start position is rescaled, so qh1 and
                                                ' qv1 keep the values set by the constructor.
                                                MyCR.x1 = (PoutresPlancher(i).ChargesReparties(I_CC).x1 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            End If
                                            ' on prend la charge sur la barre si elle existe
                                            If MyCR.x2 > ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) Then
                                                ' The end clip mirrors the start. The piece ends at
                                                ' fraction 1, and both end intensities are
                                                ' interpolated at node 2 with no frame conversion.
                                                MyCR.x2 = 1
                                                ch1 = (PoutresPlancher(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2))) / (PoutresPlancher(i).ChargesReparties(I_CC).x2 - PoutresPlancher(i).ChargesReparties(I_CC).x1)
                                                MyCR.qh2 = ch1 * (PoutresPlancher(i).ChargesReparties(I_CC).qh1 - PoutresPlancher(i).ChargesReparties(I_CC).qh2) + PoutresPlancher(i).ChargesReparties(I_CC).qh2
                                                ' Continuing the example, with node 2 at 6, ch1 =
                                                ' (10 - 6) / 8 = 0.5, so the end intensity is the
                                                ' mean of the stored q1 and q2.
                                                MyCR.qv2 = ch1 * (PoutresPlancher(i).ChargesReparties(I_CC).qv1 - PoutresPlancher(i).ChargesReparties(I_CC).qv2) + PoutresPlancher(i).ChargesReparties(I_CC).qv2
                                            Else
                                                ' Inside the element the end intensities keep their
                                                ' constructor values, as on the start side. The
                                                ' piece then runs from the stored end to the
                                                ' computed fraction.
                                                MyCR.x2 = (PoutresPlancher(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoutresPlancher(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            End If
                                            ' Floor beam loads are never multiplied by
                                            ' ContinuityFactor.
                                            .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)

                                        End If
                                    Next
                                End If

                            Next j
                        ElseIf ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then

                            '************************************
                            'CHARGES SUR LES PETITS POTEAUX DE FAITAGE
                            '************************************

                            For j = 0 To PoteauxFaitage(i).ElementsEFAll.Count - 1

                                ' Ridge posts use the column conventions: quarter turn at nodes
                                ' when not Globale, the opposite turn in span when not Local, and
                                ' Local or swapped components for distributed loads.
                                nElem = PoteauxFaitage(i).ElementsEFAll(j)

                                '***************************************
                                ' CHARGES CONCENTREES 
                                '***************************************
                                For I_CC = 0 To PoteauxFaitage(i).ChargesConcentrees.Count - 1
                                    If PoteauxFaitage(i).ChargesConcentrees(I_CC).lActive _
                                        AndAlso PoteauxFaitage(i).ChargesConcentrees(I_CC).iCasDeCharges = k _
                                        AndAlso Math.Abs(PoteauxFaitage(i).ChargesConcentrees(I_CC).iCasSismique) = l Then
                                        MyCC = New Cls_ChargesConcentrees(PoteauxFaitage(i).ChargesConcentrees(I_CC))

                                        ' Positions are measured from NoeudsClef(0) of the post,
                                        ' while the gable beam block uses NoeudsClef(1) of the
                                        ' same post.
                                        If MyCC.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) _
                                        AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                            ' This is the same quarter turn as on the columns.
                                            ' Stored Fh = 4 and Fv = 0 give Fh = 0 and Fv = 4 at a
                                            ' node.
                                            If MyCC.Repere <> Enu_Reperes.Globale Then
                                                MyCC.Fh = -PoteauxFaitage(i).ChargesConcentrees(I_CC).Fv
                                                MyCC.Fv = PoteauxFaitage(i).ChargesConcentrees(I_CC).Fh
                                            End If

                                            .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                        ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                                OrElse j = PoteauxFaitage(i).ElementsEFAll.Count - 1) _
                                        AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                            If MyCC.Repere <> Enu_Reperes.Globale Then
                                                MyCC.Fh = -PoteauxFaitage(i).ChargesConcentrees(I_CC).Fv
                                                MyCC.Fv = PoteauxFaitage(i).ChargesConcentrees(I_CC).Fh
                                            End If

                                            .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                        ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                        AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                            ' In span the turn goes the other way. Stored Fh = 4
                                            ' and Fv = 0 give Fh = 0 and Fv = -4.
                                            If MyCC.Repere <> Enu_Reperes.Local Then
                                                MyCC.Fh = PoteauxFaitage(i).ChargesConcentrees(I_CC).Fv
                                                MyCC.Fv = -PoteauxFaitage(i).ChargesConcentrees(I_CC).Fh
                                            End If
                                            MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                            .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                        End If
                                    End If
                                Next


                                '*************************************
                                'CHARGES REPARTIES SUR POTEAU
                                '*************************************
                                If l = 1 Then
                                    ' Only the first sub-case, as for columns.
                                    For I_CC = 0 To PoteauxFaitage(i).ChargesReparties.Count - 1
                                        ' The overlap test uses unprojected distances from
                                        ' NoeudsClef(0) of the post, as the columns do, with no
                                        ' cosine factor.
                                        If PoteauxFaitage(i).ChargesReparties(I_CC).lActive _
                                            AndAlso PoteauxFaitage(i).ChargesReparties(I_CC).iCasDeCharges = k _
                                            AndAlso PoteauxFaitage(i).ChargesReparties(I_CC).x1 < ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) _
                                            AndAlso PoteauxFaitage(i).ChargesReparties(I_CC).x2 > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then
                                            Dim ch1 As Double
                                            MyCR = New Cls_ChargesReparties(PoteauxFaitage(i).ChargesReparties(I_CC))

                                            ' on prend la charge sur la barre si elle existe
                                            If MyCR.x1 <= ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)) Then
                                                MyCR.x1 = 0
                                                ' As an example, take a load from 0 to 3 with node 1
                                                ' at 1. Then ch1 = (3 - 1) / 3 = 0.667, and with q1
                                                ' = 3 and q2 = 6 the start intensity is 0.667 * (3 -
                                                ' 6) + 6 = 4.
                                                ch1 = (PoteauxFaitage(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (PoteauxFaitage(i).ChargesReparties(I_CC).x2 - PoteauxFaitage(i).ChargesReparties(I_CC).x1)
                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qh1 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qh1 - PoteauxFaitage(i).ChargesReparties(I_CC).qh2) + PoteauxFaitage(i).ChargesReparties(I_CC).qh2
                                                    Case Else
                                                        ' Every frame other than Local swaps the components
                                                        ' here, Globale and Projete alike. Projete gets no
                                                        ' cosine factor on posts.
                                                        MyCR.qh1 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qv1 - PoteauxFaitage(i).ChargesReparties(I_CC).qv2) + PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                End Select

                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qv1 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qv1 - PoteauxFaitage(i).ChargesReparties(I_CC).qv2) + PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                    Case Else
                                                        MyCR.qv1 = -(ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qh1 - PoteauxFaitage(i).ChargesReparties(I_CC).qh2) + PoteauxFaitage(i).ChargesReparties(I_CC).qh2)
                                                End Select


                                            Else
                                                MyCR.x1 = (PoteauxFaitage(i).ChargesReparties(I_CC).x1 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))
                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qh1 = PoteauxFaitage(i).ChargesReparties(I_CC).qh1
                                                    Case Else
                                                        MyCR.qh1 = PoteauxFaitage(i).ChargesReparties(I_CC).qv1
                                                End Select
                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qv1 = PoteauxFaitage(i).ChargesReparties(I_CC).qv1
                                                    Case Else
                                                        MyCR.qv1 = -PoteauxFaitage(i).ChargesReparties(I_CC).qh1
                                                End Select
                                            End If
                                            ' on prend la charge sur la barre si elle existe
                                            If MyCR.x2 > ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) Then
                                                MyCR.x2 = 1
                                                ' The end clip measures ch1 from node 2. With the
                                                ' same load and node 2 at 2, ch1 = 1 / 3 and the end
                                                ' intensity is 5.
                                                ch1 = (PoteauxFaitage(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2))) / (PoteauxFaitage(i).ChargesReparties(I_CC).x2 - PoteauxFaitage(i).ChargesReparties(I_CC).x1)
                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qh2 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qh1 - PoteauxFaitage(i).ChargesReparties(I_CC).qh2) + PoteauxFaitage(i).ChargesReparties(I_CC).qh2
                                                    Case Else
                                                        MyCR.qh2 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qv1 - PoteauxFaitage(i).ChargesReparties(I_CC).qv2) + PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                End Select

                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qv2 = ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qv1 - PoteauxFaitage(i).ChargesReparties(I_CC).qv2) + PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                    Case Else
                                                        MyCR.qv2 = -(ch1 * (PoteauxFaitage(i).ChargesReparties(I_CC).qh1 - PoteauxFaitage(i).ChargesReparties(I_CC).qh2) + PoteauxFaitage(i).ChargesReparties(I_CC).qh2)
                                                End Select

                                            Else
                                                MyCR.x2 = (PoteauxFaitage(i).ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(PoteauxFaitage(i).NoeudsClef(0), ModeleEF.ConnecElem(nElem, 1)))

                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qh2 = PoteauxFaitage(i).ChargesReparties(I_CC).qh2
                                                    Case Else
                                                        MyCR.qh2 = PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                End Select
                                                Select Case MyCR.Repere
                                                    Case Enu_Reperes.Local
                                                        MyCR.qv2 = PoteauxFaitage(i).ChargesReparties(I_CC).qv2
                                                    Case Else
                                                        MyCR.qv2 = -PoteauxFaitage(i).ChargesReparties(I_CC).qh2
                                                End Select

                                            End If

                                            .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)

                                        End If
                                    Next
                                End If

                            Next j

                        End If
                    Next i


                    '*************************************
                    '  Charges sur l'acrotère
                    '************************************
                    If MylActorere = True Then
                        ' Parapets are loaded only when MylActorere is True. If it is False, their
                        ' loads are ignored in every case, whatever lActive says.
                        For j = 0 To AcrotereGauche.ElementsEFAll.Count - 1
                            ' Element numbers of the left parapet. AcrotereGauche is only read in
                            ' passes where MylActorere is True.
                            nElem = AcrotereGauche.ElementsEFAll(j)

                            '***************************************
                            ' CHARGES CONCENTREES 
                            '***************************************

                            For I_CC = 0 To AcrotereGauche.ChargesConcentrees.Count - 1
                                If AcrotereGauche.ChargesConcentrees(I_CC).lActive _
                                    AndAlso AcrotereGauche.ChargesConcentrees(I_CC).iCasDeCharges = k _
                                    AndAlso Math.Abs(AcrotereGauche.ChargesConcentrees(I_CC).iCasSismique) = l Then

                                    MyCC = New Cls_ChargesConcentrees(AcrotereGauche.ChargesConcentrees(I_CC))
                                    ' Left parapet positions are measured from NoeudsClef(1) of
                                    ' the first column. The conversions are the column ones.
                                    If MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) _
                                    AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            MyCC.Fh = -AcrotereGauche.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = AcrotereGauche.ChargesConcentrees(I_CC).Fh
                                        End If

                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                    ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) _
                                    OrElse j = AcrotereGauche.ElementsEFAll.Count - 1) _
                                    AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            MyCC.Fh = -AcrotereGauche.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = AcrotereGauche.ChargesConcentrees(I_CC).Fh
                                        End If
                                        ' On the parapet's last element, a load at or past the end
                                        ' of the parapet goes to that element's node 2.
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                    ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                    AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Local Then
                                            MyCC.Fh = AcrotereGauche.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = -AcrotereGauche.ChargesConcentrees(I_CC).Fh
                                        End If
                                        ' The fraction uses distances from
                                        ' Poteaux(0).NoeudsClef(1). Node 1 and node 2 of each
                                        ' parapet element must be at different distances from it.
                                        MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                        .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                    End If
                                End If
                            Next


                            ' Only the first sub-case, as for columns.
                            If l = 1 Then
                                ' Distributed loads on the left parapet follow the column rules:
                                ' strict overlap, clipping with ch1, and either Local or swapped
                                ' components.
                                For I_CC = 0 To AcrotereGauche.ChargesReparties.Count - 1
                                    If AcrotereGauche.ChargesReparties(I_CC).lActive _
                                        AndAlso AcrotereGauche.ChargesReparties(I_CC).iCasDeCharges = k _
                                        AndAlso AcrotereGauche.ChargesReparties(I_CC).x1 < ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) _
                                        AndAlso AcrotereGauche.ChargesReparties(I_CC).x2 > ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) Then

                                        Dim ch1 As Double

                                        MyCR = New Cls_ChargesReparties(AcrotereGauche.ChargesReparties(I_CC))

                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) Then
                                            MyCR.x1 = 0
                                            ' As an example, take a load from 0 to 1 with node 1
                                            ' at 0.5. Then ch1 = 0.5, so the start intensity is
                                            ' the mean of the stored q1 and q2.
                                            ch1 = (AcrotereGauche.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (AcrotereGauche.ChargesReparties(I_CC).x2 - AcrotereGauche.ChargesReparties(I_CC).x1)

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qh1 - AcrotereGauche.ChargesReparties(I_CC).qh2) + AcrotereGauche.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh1 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qv1 - AcrotereGauche.ChargesReparties(I_CC).qv2) + AcrotereGauche.ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qv1 - AcrotereGauche.ChargesReparties(I_CC).qv2) + AcrotereGauche.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv1 = -(ch1 * (AcrotereGauche.ChargesReparties(I_CC).qh1 - AcrotereGauche.ChargesReparties(I_CC).qh2) + AcrotereGauche.ChargesReparties(I_CC).qh2)
                                            End Select

                                        Else
                                            MyCR.x1 = (AcrotereGauche.ChargesReparties(I_CC).x1 - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = AcrotereGauche.ChargesReparties(I_CC).qh1
                                                Case Else
                                                    MyCR.qh1 = AcrotereGauche.ChargesReparties(I_CC).qv1
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = AcrotereGauche.ChargesReparties(I_CC).qv1
                                                Case Else
                                                    MyCR.qv1 = -AcrotereGauche.ChargesReparties(I_CC).qh1
                                            End Select
                                        End If
                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x2 > ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) Then
                                            MyCR.x2 = 1
                                            ch1 = (AcrotereGauche.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2))) / (AcrotereGauche.ChargesReparties(I_CC).x2 - AcrotereGauche.ChargesReparties(I_CC).x1)

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qh1 - AcrotereGauche.ChargesReparties(I_CC).qh2) + AcrotereGauche.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qv1 - AcrotereGauche.ChargesReparties(I_CC).qv2) + AcrotereGauche.ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = ch1 * (AcrotereGauche.ChargesReparties(I_CC).qv1 - AcrotereGauche.ChargesReparties(I_CC).qv2) + AcrotereGauche.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -(ch1 * (AcrotereGauche.ChargesReparties(I_CC).qh1 - AcrotereGauche.ChargesReparties(I_CC).qh2) + AcrotereGauche.ChargesReparties(I_CC).qh2)
                                            End Select

                                        Else
                                            MyCR.x2 = (AcrotereGauche.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(0).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = AcrotereGauche.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = AcrotereGauche.ChargesReparties(I_CC).qv2
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = AcrotereGauche.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -AcrotereGauche.ChargesReparties(I_CC).qh2
                                            End Select
                                        End If

                                        ' Parapet pieces go under the same NumCas as the frame
                                        ' members. Within one case they add to the column and
                                        ' rafter loads.
                                        .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)
                                    End If
                                Next
                            End If


                        Next j

                        '*************************************
                        ' Charges sur acrotere
                        '************************************
                        For j = 0 To AcrotereDroite.ElementsEFAll.Count - 1

                            ' The right parapet mirrors the left one, measured from the last
                            ' column, so Poteaux must not be empty when MylActorere is True.
                            nElem = AcrotereDroite.ElementsEFAll(j)

                            '***************************************
                            ' CHARGES CONCENTREES 
                            '***************************************


                            For I_CC = 0 To AcrotereDroite.ChargesConcentrees.Count - 1
                                If AcrotereDroite.ChargesConcentrees(I_CC).lActive _
                                    AndAlso AcrotereDroite.ChargesConcentrees(I_CC).iCasDeCharges = k _
                                    AndAlso Math.Abs(AcrotereDroite.ChargesConcentrees(I_CC).iCasSismique) = l Then

                                    MyCC = New Cls_ChargesConcentrees(AcrotereDroite.ChargesConcentrees(I_CC))
                                    ' Poteaux(NbPoteaux) is the last column, because NbPoteaux
                                    ' holds the last index.
                                    If MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) _
                                    AndAlso MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            MyCC.Fh = -AcrotereDroite.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = AcrotereDroite.ChargesConcentrees(I_CC).Fh
                                        End If

                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 1), MyCC)

                                    ElseIf (MyCC.x < ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) _
                                    OrElse j = AcrotereDroite.ElementsEFAll.Count - 1) _
                                    AndAlso MyCC.x > ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        ' on prend la charge ponctuelle sur le noeud du fronton si elle existe
                                        If MyCC.Repere <> Enu_Reperes.Globale Then
                                            MyCC.Fh = -AcrotereDroite.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = AcrotereDroite.ChargesConcentrees(I_CC).Fh
                                        End If
                                        .AppliquerChargesAuNoeud(NumCas, ModeleEF.ConnecElem(nElem, 2), MyCC)

                                    ElseIf MyCC.x >= ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) + Mod_Declarations.Constants.ZERO _
                                    AndAlso MyCC.x <= ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - Mod_Declarations.Constants.ZERO Then
                                        If MyCC.Repere <> Enu_Reperes.Local Then
                                            MyCC.Fh = AcrotereDroite.ChargesConcentrees(I_CC).Fv
                                            MyCC.Fv = -AcrotereDroite.ChargesConcentrees(I_CC).Fh
                                        End If
                                        ' This is the same fraction as for the left parapet, with
                                        ' NoeudsClef(1) of the last column as the origin.
                                        MyCC.x = (MyCC.x - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                        .AppliquerChargesConcentreesSurBarre(NumCas, nElem, MyCC)

                                    End If
                                End If
                            Next


                            ' Distributed loads on the right parapet are applied in the first
                            ' sub-case only, with the column rules.
                            If l = 1 Then
                                For I_CC = 0 To AcrotereDroite.ChargesReparties.Count - 1
                                    If AcrotereDroite.ChargesReparties(I_CC).lActive _
                                        AndAlso AcrotereDroite.ChargesReparties(I_CC).iCasDeCharges = k _
                                        AndAlso AcrotereDroite.ChargesReparties(I_CC).x1 < ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) _
                                        AndAlso AcrotereDroite.ChargesReparties(I_CC).x2 > ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) Then

                                        Dim ch1 As Double

                                        MyCR = New Cls_ChargesReparties(AcrotereDroite.ChargesReparties(I_CC))

                                        ' The clip and interpolation steps below repeat those of
                                        ' the left parapet, with distances from
                                        ' Poteaux(NbPoteaux).NoeudsClef(1).
                                        If MyCR.x1 <= ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)) Then
                                            MyCR.x1 = 0
                                            ch1 = (AcrotereDroite.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (AcrotereDroite.ChargesReparties(I_CC).x2 - AcrotereDroite.ChargesReparties(I_CC).x1)
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qh1 - AcrotereDroite.ChargesReparties(I_CC).qh2) + AcrotereDroite.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh1 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qv1 - AcrotereDroite.ChargesReparties(I_CC).qv2) + AcrotereDroite.ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qv1 - AcrotereDroite.ChargesReparties(I_CC).qv2) + AcrotereDroite.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv1 = -(ch1 * (AcrotereDroite.ChargesReparties(I_CC).qh1 - AcrotereDroite.ChargesReparties(I_CC).qh2) + AcrotereDroite.ChargesReparties(I_CC).qh2)
                                            End Select
                                        Else
                                            MyCR.x1 = (AcrotereDroite.ChargesReparties(I_CC).x1 - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh1 = AcrotereDroite.ChargesReparties(I_CC).qh1
                                                Case Else
                                                    MyCR.qh1 = AcrotereDroite.ChargesReparties(I_CC).qv1
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv1 = AcrotereDroite.ChargesReparties(I_CC).qv1
                                                Case Else
                                                    MyCR.qv1 = -AcrotereDroite.ChargesReparties(I_CC).qh1
                                            End Select
                                        End If
                                        ' on prend la charge sur la barre si elle existe
                                        If MyCR.x2 > ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) Then
                                            MyCR.x2 = 1
                                            ch1 = (AcrotereDroite.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2))) / (AcrotereDroite.ChargesReparties(I_CC).x2 - AcrotereDroite.ChargesReparties(I_CC).x1)
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qh1 - AcrotereDroite.ChargesReparties(I_CC).qh2) + AcrotereDroite.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qv1 - AcrotereDroite.ChargesReparties(I_CC).qv2) + AcrotereDroite.ChargesReparties(I_CC).qv2
                                            End Select

                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = ch1 * (AcrotereDroite.ChargesReparties(I_CC).qv1 - AcrotereDroite.ChargesReparties(I_CC).qv2) + AcrotereDroite.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -(ch1 * (AcrotereDroite.ChargesReparties(I_CC).qh1 - AcrotereDroite.ChargesReparties(I_CC).qh2) + AcrotereDroite.ChargesReparties(I_CC).qh2)
                                            End Select

                                        Else
                                            MyCR.x2 = (AcrotereDroite.ChargesReparties(I_CC).x2 - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1))) / (ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 2)) - ModeleEF.Distance2NoeudsEF(Poteaux(NbPoteaux).NoeudsClef(1), ModeleEF.ConnecElem(nElem, 1)))
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qh2 = AcrotereDroite.ChargesReparties(I_CC).qh2
                                                Case Else
                                                    MyCR.qh2 = AcrotereDroite.ChargesReparties(I_CC).qv2
                                            End Select
                                            Select Case MyCR.Repere
                                                Case Enu_Reperes.Local
                                                    MyCR.qv2 = AcrotereDroite.ChargesReparties(I_CC).qv2
                                                Case Else
                                                    MyCR.qv2 = -AcrotereDroite.ChargesReparties(I_CC).qh2
                                            End Select
                                        End If

                                        ' As for the other members, this gives one clipped piece
                                        ' per element the load overlaps, all under case NumCas.
                                        .AppliquerChargesRepartiesSurBarre(NumCas, nElem, MyCR)
                                    End If
                                Next
                            End If


                        Next
                    End If ' MylActorere

                Next l
            End If
        Next k

        End With
    End Sub



End Class
