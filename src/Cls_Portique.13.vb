' Builds the finite-element meshes of the frame from its geometry: one global model (ModeleEF),
' two more global models meshed the same way with their own node counts (ModeleEF_AlphaCr and
' ModeleModal), and a separate local model for each member. CreationModeleEF runs four passes in a
' fixed order: columns, then the two rafters of each span up to the ridge, then each span's floor
' beam or ridge post, then the acrotères. Each pass lays nodes with VentileNode or AddNode and
' joins consecutive nodes with AddElement. It also writes the node numbers where members meet into
' NoeudsClef, NoeudsClefModal and NoeudsClefCr. Later passes read those key nodes to attach their
' end elements to nodes an earlier pass already created, so reordering the passes breaks the links
' between members. The arrays Poteaux, Poutres, PoutresPlancher, PoteauxFaitage, Jarrets,
' JarretsFaitage and the two acrotères are shared state that the method reads for geometry and
' fills with key nodes and element lists.
Partial Public Class Cls_Portique

#Region "Paramètres"
    'Creation du modele EF du portique (Poutres et poteaux)
    'en utilisant les données geometriques (longueur des poteaux, poutres, jarrets, acrotères)
    Public Sub CreationModeleEF(ByVal MylAcrotere As Boolean, ByVal MyParameters As struc_Parameters, ByVal MyHPoteaux As Double)
        ' i walks the columns and d the spans, and k is the node index inside every
        ' element-building loop. NoeudD and NoeudG are 0/1 selectors that pick a neighbouring
        ' member and one of its ends. With 0 they pick the member on the column's right
        ' (PoutresPlancher(i) or Poutres(2 * i)) and its end 0. With 1 they pick the member on its
        ' left (PoutresPlancher(i - 1) or Poutres(2 * i - 1)) and its end 1. That is why the code
        ' indexes them as i - NoeudD and 2 * (i - NoeudD) + NoeudD.
        Dim i, k, d As Integer
        Dim Longueur As Double
        Dim NoeudD, NoeudG As Integer
        Dim lTraveePlancher, lTraveePlancherPrec As Boolean

        ' Scratch coordinates that change meaning as the method goes on. Y3 and Y1 first hold
        ' floor-beam levels, then Y1 and Y5 hold rafter levels at a column, and X3/Y3 and X5/Y5
        ' later become segment end points in the rafter and acrotère passes. A value only holds
        ' until the next block overwrites it, so moving a block can change what it reads.
        Dim X3, Y3, X5, Y5, Y, Y1, Y4, Y12 As Double
        ' Start-node counters, one per model, because each model numbers its nodes on its own.
        ' Every mesh step keeps one counter for ModeleEF, one for the AlphaCr model, one for the
        ' modal model and one for the member's local model. The loops that add elements then run
        ' from that counter up to the model's current node count.
        Dim NoeudDebPoteauEF, NoeudDebPoteauCr, NoeudDebPoteauMo, NoeudDebPoteauLocal As Integer
        Dim NoeudDebPoutreEF, NoeudDebPoutreCr, NoeudDebPoutreMo, NoeudDebPoutreLocal As Integer
        ' Values saved for a later RigiditeBarre call or local link. NumEle, NumEle1Cr and NumEle2
        ' hold element numbers in the EF, AlphaCr and modal models. In the column pass, NumEle and
        ' NumEle3 hold local-model node numbers instead. NumEle0, NumEle0Cr and NumEle0Mo hold the
        ' last node of a column's lower region in each global model.
        Dim NumEle, NumEle1Cr, NumEle2, NumEle3 As Integer
        Dim NumEle0, NumEle0Cr, NumEle0Mo As Integer
        Dim AngleTemp As Double

        Dim AsPoteauxFaitage As struc_Assemblage
        Dim JarretTemp As struc_Jarret
        Dim AsPoutre As struc_Assemblage

        ' Last column index, which also equals the number of spans: the rafter and floor passes
        ' run d from 0 to this value minus 1. Each span has two rafters, Poutres(2 * d) and
        ' Poutres(2 * d + 1), and Jarrets uses the same numbering. So column i has Jarrets(2 * i)
        ' and Poutres(2 * i) on its right and Jarrets(2 * i - 1) and Poutres(2 * i - 1) on its
        ' left.
        Dim nbElementsPoteaux As Integer = Poteaux.Count - 1

        ' AsPoutre only gets the Articule type. It is reused for both ends of every local model
        ' this method meshes, for the two end links of each floor beam, and for one element of
        ' each ridge post.
        AsPoutre.Type = enu_TypeAssemblage.Articule

        'Creation des modeles de flambement et de longueur efficace de l'ossature
        ModeleEF = New Cls_ModeleEF
        ' All three global models are replaced by new instances on each call, and every member
        ' below clears its lists before filling them. Node and element numbers recorded in key
        ' nodes and lists therefore always refer to the models built in this call.
        ModeleEF_AlphaCr = New Cls_ModeleEF
        ModeleModal = New Cls_ModeleModal

        'Parcours des poteaux
        With ModeleEF
            ' Column pass. For each column it meshes, from bottom to top: an optional segment up
            ' to the floor-beam levels, a lower region up to Y3, a zone holding the rafter
            ' connection nodes, an optional acrotère offset node, and a final stub up to
            ' MyHPoteaux. The same steps run on the four models so their key nodes correspond. The
            ' loop needs at least two columns, because the last column reads Jarrets(2 * i - 1)
            ' and Poutres(2 * i - 1).
            For i = 0 To nbElementsPoteaux

                'Type d'element = poteau
                Poteaux(i).lModeleEFCreated = True

                'Init modele EF
                Poteaux(i).ModeleEF = New Cls_ModeleEF

                'RAZ elements EF
                'Raz des elements
                Poteaux(i).ElementsEF.Clear()
                ' The three ...All lists gather every element of the member in the EF, modal and
                ' AlphaCr models. ElementsEF only receives elements built with nbTroncons in
                ' ModeleEF; the ones built with a 0 last argument go to ElementsEFAll alone, or to
                ' no list at all.
                Poteaux(i).ElementsEFAll.Clear()
                Poteaux(i).ElementsModalAll.Clear()
                Poteaux(i).ElementsEFAlphaCrAll.Clear()


                'Choix du modele EF
                NoeudDebPoteauEF = .nbNodes + 1
                NoeudDebPoteauLocal = Poteaux(i).ModeleEF.nbNodes + 1
                NoeudDebPoteauMo = ModeleModal.nbNodes + 1
                NoeudDebPoteauCr = ModeleEF_AlphaCr.nbNodes + 1
                ' The column foot is the next node each model will create, so nbNodes + 1 is
                ' stored as key node 0 before any mesh call. The first VentileNode call for this
                ' column uses start flag True (in the floor-beam block or in the lower-region
                ' call), and that call creates this node. The foot spring RessortNoeud with
                ' AssPiedsPoteaux(i) attaches to it at the end of the step.
                Poteaux(i).NoeudsClef(0) = NoeudDebPoteauEF
                Poteaux(i).NoeudsClefModal(0) = NoeudDebPoteauMo
                Poteaux(i).NoeudsClefCr(0) = NoeudDebPoteauCr

                'Verification si le poteau est en travee avec une poutre plancher

                'Poteau precedent
                If i = 0 Then
                    lTraveePlancherPrec = False
                Else
                    ' The left span is only tested for inner and last columns, because the first
                    ' column has no span on its left. When that span holds a floor beam, Y3 gets
                    ' the beam's Position minus half its Section.H, and that level is later used
                    ' to split the column.
                    lTraveePlancherPrec = (ElementEnTravee(i - 1) = enu_ElementEnTravee.PoutrePlancher)
                End If
                'Position de la poutre
                If lTraveePlancherPrec Then
                    Y3 = PoutresPlancher(i - 1).Position - PoutresPlancher(i - 1).Section.H / 2
                End If

                'Poteau courant
                If i = nbElementsPoteaux Then
                    lTraveePlancher = False
                Else
                    ' Same test for the span on the right; the last column has none. Y1 receives
                    ' the right floor beam's level. Both Y1 and Y3 are overwritten further down
                    ' with rafter values, so the floor-beam block must use them before that
                    ' happens.
                    lTraveePlancher = (ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher)
                End If
                'Position de la poutre
                If lTraveePlancher Then
                    Y1 = PoutresPlancher(i).Position - PoutresPlancher(i).Section.H / 2
                End If

                'Cas avec une poutre plancher
                'Config des poutresplancher
                If lTraveePlancher And lTraveePlancherPrec Then
                    ' With floor beams on both sides, Y is the lower beam level and Y12 the upper
                    ' one. NoeudD points at the beam that is met at Y, and NoeudG at the beam met
                    ' at Y12. Example: left beam at 3.0 and right beam at 3.5 give NoeudD = 1 and
                    ' NoeudG = 0. PoutresPlancher(i - 1) end 1 then attaches at 3.0, and
                    ' PoutresPlancher(i) end 0 at 3.5.
                    If Y3 < Y1 Then
                        NoeudD = 1
                        NoeudG = 0
                        Y = Y3
                        Y12 = Y1
                    Else
                        NoeudD = 0
                        NoeudG = 1
                        Y = Y1
                        Y12 = Y3
                    End If
                    'Config ou il n'y a qu'une poutre plancher
                ElseIf lTraveePlancherPrec Or lTraveePlancher Then
                    ' With a single floor beam, Y and Y12 are equal and NoeudD equals NoeudG. Both
                    ' key-node writes below then land on that beam's end facing this column: end 1
                    ' of PoutresPlancher(i - 1) or end 0 of PoutresPlancher(i).
                    If lTraveePlancherPrec Then
                        Y12 = Y3
                        NoeudG = 1
                        Y = Y3
                        NoeudD = 1
                    Else
                        Y12 = Y1
                        NoeudG = 0
                        Y = Y1
                        NoeudD = 0
                    End If
                Else
                    ' Without any floor beam, the lower region below starts at the foot level
                    ' zPiedsPoteaux(i). Its start flag then becomes True, so that call creates the
                    ' foot node recorded as key node 0.
                    Y12 = zPiedsPoteaux(i)
                End If

                ' Floor-beam block. It meshes the column from its foot to the lower beam level Y
                ' with start flag True, which creates the foot node. It then builds elements
                ' between the new nodes in each model, records the NoeudD beam key node,
                ' optionally meshes up to Y12, and records the NoeudG beam key node.
                If lTraveePlancherPrec Or lTraveePlancher Then

                    ' VentileNode receives the column Longueur, a node count, two flags and the
                    ' two end points. The count for ModeleEF comes from
                    ' nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements). The other models
                    ' take theirs from FE.nbNodesAlphaCr, FE.nbNodesModal and FE.nbNodesLocal at
                    ' index 0, the index every column call in this method uses.
                    .VentileNode(Poteaux(i).Longueur, _
                                 nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements), True, True, _
                                 Poteaux(i).Noeud(0).X, Poteaux(i).Noeud(0).Y, Poteaux(i).Noeud(0).X, Y)

                    ModeleEF_AlphaCr.VentileNode(Poteaux(i).Longueur, _
                                 FE.nbNodesAlphaCr(0), True, True, _
                                 Poteaux(i).Noeud(0).X, Poteaux(i).Noeud(0).Y, Poteaux(i).Noeud(0).X, Y)

                    ModeleModal.VentileNode(Poteaux(i).Longueur, _
                                 FE.nbNodesModal(0), True, True, _
                                 Poteaux(i).Noeud(0).X, Poteaux(i).Noeud(0).Y, Poteaux(i).Noeud(0).X, Y)

                    Poteaux(i).ModeleEF.VentileNode(Poteaux(i).Longueur, _
                                 FE.nbNodesLocal(0), True, True, _
                                 Poteaux(i).Noeud(0).X, Poteaux(i).Noeud(0).Y, Poteaux(i).Noeud(0).X, Y)
                    'Pour eviter d'avoir pas d'element entre le noeud de struct et le 1er noeud de l'element
                    PoutresPlancher(i - NoeudD).NoeudsClef(NoeudD) = .nbNodes
                    PoutresPlancher(i - NoeudD).NoeudsClefModal(NoeudD) = ModeleModal.nbNodes
                    PoutresPlancher(i - NoeudD).NoeudsClefCr(NoeudD) = ModeleEF_AlphaCr.nbNodes

                    ' k runs from the segment's first node to the one before last, so each pass
                    ' builds the element k to k + 1. The last AddElement argument comes from
                    ' nbTroncons with Y divided by the same node count passed to VentileNode for
                    ' this model. Each element joins both ElementsEF and ElementsEFAll.
                    For k = NoeudDebPoteauEF To .nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        .AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                   nbTroncons(enu_Elements.Poteaux, False, _
                                   Poteaux(i).Longueur, Y / nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements)))
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        Poteaux(i).ElementsEF.Add(.nbElem)
                        Poteaux(i).ElementsEFAll.Add(.nbElem)
                    Next k
                    ' The AlphaCr and modal models repeat the same elements with their own node
                    ' counts. They each keep only an ...All list and have no counterpart to
                    ' ElementsEF.
                    For k = NoeudDebPoteauCr To ModeleEF_AlphaCr.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                   nbTroncons(enu_Elements.Poteaux, False, _
                                   Poteaux(i).Longueur, Y / FE.nbNodesAlphaCr(0)))
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoteauMo To ModeleModal.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        ModeleModal.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                   nbTroncons(enu_Elements.Poteaux, False, _
                                   Poteaux(i).Longueur, Y / FE.nbNodesModal(0)))
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k
                    ' The local model gets the same geometry, but its elements carry 0 as last
                    ' argument and go into no list. Its first and last nodes are pinned with
                    ' AsPoutre at the end of the column step.
                    For k = NoeudDebPoteauLocal To Poteaux(i).ModeleEF.nbNodes - 1
                        Poteaux(i).ModeleEF.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    Next k

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    NoeudDebPoteauEF = .nbNodes
                    ' Counters are reset to each model's last node, not last + 1, because the next
                    ' VentileNode call uses start flag False and continues from that node. The
                    ' next loop's first element then starts from it.
                    NoeudDebPoteauLocal = Poteaux(i).ModeleEF.nbNodes
                    NoeudDebPoteauMo = ModeleModal.nbNodes
                    NoeudDebPoteauCr = ModeleEF_AlphaCr.nbNodes

                    'Ajout entre les 2 pF
                    If Math.Abs(Y12 - Y) >= MyParameters.dmin2nodes Then
                        ' The segment between the two floor-beam levels is only meshed when they
                        ' are at least dmin2nodes apart. Otherwise no node is added, the node at Y
                        ' serves both beams, and the NoeudG key node written below equals the
                        ' NoeudD one. With a single beam, Y12 - Y is 0, so this block runs only if
                        ' dmin2nodes is 0 or less.
                        .VentileNode(Poteaux(i).Longueur, _
                                     nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements), False, True, _
                                     Poteaux(i).Noeud(0).X, Y, Poteaux(i).Noeud(0).X, Y12)
                        ModeleEF_AlphaCr.VentileNode(Poteaux(i).Longueur, _
                                     FE.nbNodesAlphaCr(0), False, True, _
                                     Poteaux(i).Noeud(0).X, Y, Poteaux(i).Noeud(0).X, Y12)
                        ModeleModal.VentileNode(Poteaux(i).Longueur, _
                                     FE.nbNodesModal(0), False, True, _
                                     Poteaux(i).Noeud(0).X, Y, Poteaux(i).Noeud(0).X, Y12)
                        Poteaux(i).ModeleEF.VentileNode(Poteaux(i).Longueur, _
                                     FE.nbNodesLocal(0), False, True, _
                                     Poteaux(i).Noeud(0).X, Y, Poteaux(i).Noeud(0).X, Y12)

                        ' Elements over the gap pass (Y12 - Y) divided by the node count to
                        ' nbTroncons, and they join the same lists as the lower floor segment.
                        For k = NoeudDebPoteauEF To .nbNodes - 1
                            'Long / Nb elements FE * Angle de la poutre
                            .AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                       nbTroncons(enu_Elements.Poteaux, False, _
                                       Poteaux(i).Longueur, (Y12 - Y) / nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements)))
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            Poteaux(i).ElementsEF.Add(.nbElem)
                            Poteaux(i).ElementsEFAll.Add(.nbElem)
                        Next k

                        For k = NoeudDebPoteauCr To ModeleEF_AlphaCr.nbNodes - 1
                            'Long / Nb elements FE * Angle de la poutre
                            ModeleEF_AlphaCr.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                       nbTroncons(enu_Elements.Poteaux, False, _
                                       Poteaux(i).Longueur, (Y12 - Y) / FE.nbNodesAlphaCr(0)))
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                        Next k

                        For k = NoeudDebPoteauMo To ModeleModal.nbNodes - 1
                            'Long / Nb elements FE * Angle de la poutre
                            ModeleModal.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                       nbTroncons(enu_Elements.Poteaux, False, _
                                       Poteaux(i).Longueur, (Y12 - Y) / FE.nbNodesModal(0)))
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                        Next k

                        For k = NoeudDebPoteauLocal To Poteaux(i).ModeleEF.nbNodes - 1
                            Poteaux(i).ModeleEF.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                        Next k

                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        NoeudDebPoteauEF = .nbNodes
                        NoeudDebPoteauLocal = Poteaux(i).ModeleEF.nbNodes
                        NoeudDebPoteauMo = ModeleModal.nbNodes
                        NoeudDebPoteauCr = ModeleEF_AlphaCr.nbNodes

                    End If

                    ' Key node for the beam met at the upper level Y12. It is the last node laid:
                    ' the top of the gap segment, or the node at Y when the gap was skipped.
                    PoutresPlancher(i - NoeudG).NoeudsClef(NoeudG) = .nbNodes
                    PoutresPlancher(i - NoeudG).NoeudsClefModal(NoeudG) = ModeleModal.nbNodes
                    PoutresPlancher(i - NoeudG).NoeudsClefCr(NoeudG) = ModeleEF_AlphaCr.nbNodes

                End If


                'Ajout d'un noeud travee suivante avec les variables adequates (boucle)
                'Prend en compte les poutres a l'extremité des poteaux.
                'Correction pour le jarret d'extremité (pas de jarret)
                'Condition supplémentaire pour vérifier la présence d'un jarret d'extremité
                '   detection du jarret.
                If i < Poteaux.Count - 1 Then
                    ' Y1 is the right rafter's level at this column and is computed for every
                    ' column but the last; it replaces the floor-beam level. With a haunch it is
                    ' MyHPoteaux minus half Jarrets Dh, less half the column Section.H times
                    ' tan(AngleJarret). Without one, the first term is half of Section.H /
                    ' cos(Angle) of the rafter. Example without haunch: MyHPoteaux 6, rafter
                    ' Section.H 0.4, Angle 0 give Y1 = 6 - 0.2 - 0 = 5.8.
                    If Jarrets(2 * i).lJarret Then
                        Y1 = MyHPoteaux - (Jarrets(2 * i).Dh / 2) - (Poteaux(i).Section.H / 2) * Math.Tan(Poutres(2 * i).AngleJarret)
                    Else
                        Y1 = MyHPoteaux - (Poutres(2 * i).Section.H / Math.Cos(Poutres(2 * i).Angle) / 2) _
                                - (Poteaux(i).Section.H / 2) * Math.Tan(Poutres(2 * i).Angle)
                    End If
                End If
                ' Y5 is the left rafter's level and is computed for every column but the first. It
                ' uses the same formula on Poutres(2 * i - 1) and Jarrets(2 * i - 1), with Angle
                ' and AngleJarret negated, as the method does in every trig call on an
                ' odd-numbered rafter.
                If i = Poteaux.Count - 1 Then
                    If Jarrets(2 * i - 1).lJarret Then
                        Y5 = MyHPoteaux - (Jarrets(2 * i - 1).Dh / 2) - (Poteaux(i).Section.H / 2) * Math.Tan(-Poutres(2 * i - 1).AngleJarret)
                    Else
                        Y5 = MyHPoteaux - (Poutres(2 * i - 1).Section.H / Math.Cos(-Poutres(2 * i - 1).Angle) / 2) _
                                - (Poteaux(i).Section.H / 2) * Math.Tan(-Poutres(2 * i - 1).Angle)
                    End If
                ElseIf i > 0 Then
                    If Jarrets(2 * i - 1).lJarret Then
                        ' Inner columns keep the axis height of the left rafter in Y5, while Y1
                        ' holds the right one.
                        Y5 = MyHPoteaux - (Jarrets(2 * i - 1).Dh / 2) - (Poteaux(i).Section.H / 2) * Math.Tan(-Poutres(2 * i - 1).AngleJarret)
                    Else
                        Y5 = MyHPoteaux - (Poutres(2 * i - 1).Section.H / Math.Cos(-Poutres(2 * i - 1).Angle) / 2) _
                                - (Poteaux(i).Section.H / 2) * Math.Tan(-Poutres(2 * i - 1).Angle)
                    End If
                End If

                ' End columns have a single rafter, so Y equals Y4 and NoeudG equals NoeudD. The
                ' value 0 selects Poutres(0) end 0 for the first column, and 1 selects Poutres(2 *
                ' i - 1) end 1 for the last. Because Y equals Y4, the second rafter node below is
                ' not added unless dmin2nodes is 0 or less, and both key-node writes give the same
                ' node.
                If i = 0 Then
                    Y = Y1
                    NoeudG = 0
                    Y4 = Y1
                    NoeudD = 0
                ElseIf i = Poteaux.Count - 1 Then
                    Y = Y5
                    NoeudG = 1
                    Y4 = Y5
                    NoeudD = 1
                Else
                    ' For an inner column Y5 and Y1 may come in either order. The Else branch
                    ' runs when the right rafter axis is at least as high as the left one. Y is
                    ' the higher axis level and Y4 the lower one. NoeudG
                    ' marks the rafter end that gets Y, and NoeudD the end that gets Y4.
                    If Y1 < Y5 Then
                        Y = Y5
                        NoeudG = 1
                        Y4 = Y1
                        NoeudD = 0
                    Else
                        Y = Y1
                        NoeudG = 0
                        Y4 = Y5
                        NoeudD = 1
                    End If
                End If


                'Position des noeuds du poteau
                X3 = Poteaux(i).Noeud(0).X
                ' Y3 becomes the top of the column's lower region. The code first takes the
                ' largest vertical depth among the connections at this column: Jarrets Dh with a
                ' haunch, or Section.H / cos(Angle) of the rafter without one. Y3 then becomes
                ' MyHPoteaux minus that depth. Starting at 0 lets Math.Max below compare only
                ' depths set for this column.
                Y3 = 0
                If i < nbElementsPoteaux Then
                    If Jarrets(2 * i).lJarret Then
                        Y3 = Jarrets(2 * i).Dh
                    Else
                        Y3 = Poutres(2 * i).Section.H / Math.Cos(Poutres(2 * i).Angle)
                    End If
                End If
                ' For the last column, the right-side branch above left Y3 at 0, so the left-side
                ' value is set outright. Example for an inner column: right rafter Section.H 0.4
                ' at Angle 0, left haunch Dh 0.6 and MyHPoteaux 6 give Y3 = 6 - max(0.4, 0.6) =
                ' 5.4.
                If i = nbElementsPoteaux Then
                    If Jarrets(2 * i - 1).lJarret Then
                        Y3 = Jarrets(2 * i - 1).Dh
                    Else
                        Y3 = Poutres(2 * i - 1).Section.H / Math.Cos(-Poutres(2 * i - 1).Angle)
                    End If
                ElseIf i > 0 Then
                    If Jarrets(2 * i - 1).lJarret Then
                        Y3 = Math.Max(Y3, Jarrets(2 * i - 1).Dh)
                    Else
                        Y3 = Math.Max(Y3, Poutres(2 * i - 1).Section.H / Math.Cos(-Poutres(2 * i - 1).Angle))
                    End If
                End If
                ' Here Y3 turns from a depth into a level. The lower region is then meshed from
                ' Y12 to Y3. Its start flag is True only when no floor-beam segment was laid: the
                ' call then creates the foot node. Otherwise it continues from the node at Y12.
                Y3 = MyHPoteaux - (Y3)

                'Noeud centre poteaux
                .VentileNode(Poteaux(i).Longueur, _
                                nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements), (Not (lTraveePlancherPrec Or lTraveePlancher)), True, _
                                X3, Y12, X3, Y3)
                ' NumEle0 marks the last node of the lower region in ModeleEF. In the element
                ' loops below, elements that start before it get nbTroncons with (Y3 - Y12), and
                ' elements from it upward get 0.
                NumEle0 = .nbNodes

                ModeleEF_AlphaCr.VentileNode(Poteaux(i).Longueur, _
                                FE.nbNodesAlphaCr(0), (Not (lTraveePlancherPrec Or lTraveePlancher)), True, _
                                X3, Y12, X3, Y3)
                NumEle0Cr = ModeleEF_AlphaCr.nbNodes

                ModeleModal.VentileNode(Poteaux(i).Longueur, _
                                FE.nbNodesModal(0), (Not (lTraveePlancherPrec Or lTraveePlancher)), True, _
                                X3, Y12, X3, Y3)

                NumEle0Mo = ModeleModal.nbNodes

                ' The local model receives the same lower region. Then each of the four models
                ' gets a node on the column line at Y4, the lower of the two rafter levels.
                Poteaux(i).ModeleEF.VentileNode(Poteaux(i).Longueur, _
                                FE.nbNodesLocal(0), (Not (lTraveePlancherPrec Or lTraveePlancher)), True, _
                                X3, Y12, X3, Y3)

                'Noeud centre poutre
                'Dans le cas l'aile entre les 2 jarrets du poteau de decomposent les éléments, sinon un seul noeud est créé.

                .AddNode(X3, Y4)
                ModeleEF_AlphaCr.AddNode(X3, Y4)
                ModeleModal.AddNode(X3, Y4)
                Poteaux(i).ModeleEF.AddNode(X3, Y4)

                ' The Y4 node is the key node of the rafter end that NoeudD picks, in each global
                ' model. NumEle or NumEle3 keeps the node's local-model number (for NoeudD 0 or
                ' 1). The acrotère link below uses that number for the first and last columns.
                Poutres(2 * (i - NoeudD) + NoeudD).NoeudsClef(NoeudD) = .nbNodes
                Poutres(2 * (i - NoeudD) + NoeudD).NoeudsClefModal(NoeudD) = ModeleModal.nbNodes
                Poutres(2 * (i - NoeudD) + NoeudD).NoeudsClefCr(NoeudD) = ModeleEF_AlphaCr.nbNodes

                If NoeudD = 0 Then
                    NumEle = Poteaux(i).ModeleEF.nbNodes
                Else
                    NumEle3 = Poteaux(i).ModeleEF.nbNodes
                End If

                'Noeud du bas du poteau si la distance haut et bas est trop petite
                If Math.Abs(Y - Y4) >= MyParameters.dmin2nodes Then
                    ' A second node at the higher rafter level Y is added only when the two levels
                    ' are at least dmin2nodes apart, which in practice means an inner column with
                    ' differing rafters. Otherwise both rafters share the Y4 node.
                    .AddNode(Poteaux(i).Noeud(0).X, Y) 'sous la poutre longrine (milieu du poteau)
                    ModeleEF_AlphaCr.AddNode(Poteaux(i).Noeud(0).X, Y)
                    ModeleModal.AddNode(Poteaux(i).Noeud(0).X, Y)
                    Poteaux(i).ModeleEF.AddNode(Poteaux(i).Noeud(0).X, Y)
                End If

                ' Key node for the rafter end that NoeudG picks: the node at Y if it was added,
                ' otherwise the same Y4 node. For end columns NumEle or NumEle3 is set again to
                ' the same local node.
                Poutres(2 * (i - NoeudG) + NoeudG).NoeudsClef(NoeudG) = .nbNodes
                Poutres(2 * (i - NoeudG) + NoeudG).NoeudsClefModal(NoeudG) = ModeleModal.nbNodes
                Poutres(2 * (i - NoeudG) + NoeudG).NoeudsClefCr(NoeudG) = ModeleEF_AlphaCr.nbNodes

                If NoeudG = 0 Then
                    NumEle = Poteaux(i).ModeleEF.nbNodes
                Else
                    NumEle3 = Poteaux(i).ModeleEF.nbNodes
                End If

                ' These elements span every node laid in this column step since the last counter
                ' reset. Below NumEle0 they are the lower region: nbTroncons, and added to
                ' ElementsEF. From NumEle0 up they get 0 and only join ElementsEFAll. Example:
                ' region nodes 10 to 14, Y4 node 15, Y node 16 give 10-11 to 13-14 with
                ' nbTroncons, then 14-15 and 15-16 with 0.
                For k = NoeudDebPoteauEF To .nbNodes - 1
                    If k < NumEle0 Then
                        .AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                    nbTroncons(enu_Elements.Poteaux, False, _
                                    Poteaux(i).Longueur, (Y3 - Y12) / nbNodesFE(enu_Elements.Poteaux, MyParameters.nbElements)))
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        Poteaux(i).ElementsEF.Add(.nbElem)
                    Else
                        .AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    End If
                    Poteaux(i).ElementsEFAll.Add(.nbElem)
                Next k

                ' The AlphaCr and modal models split their elements the same way at NumEle0Cr and
                ' NumEle0Mo, and use their own node counts in the nbTroncons call.
                For k = NoeudDebPoteauCr To ModeleEF_AlphaCr.nbNodes - 1
                    If k < NumEle0Cr Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                    nbTroncons(enu_Elements.Poteaux, False, _
                                    Poteaux(i).Longueur, (Y3 - Y12) / FE.nbNodesAlphaCr(0)))
                    Else
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    End If
                    Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                Next k

                For k = NoeudDebPoteauMo To ModeleModal.nbNodes - 1
                    If k < NumEle0Mo Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleModal.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, _
                                    nbTroncons(enu_Elements.Poteaux, False, _
                                    Poteaux(i).Longueur, (Y3 - Y12) / FE.nbNodesModal(0)))
                    Else
                        ModeleModal.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    End If
                    Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                Next k

                ' The local model runs the same range with 0 on every element, so the lower region
                ' and the rafter zone are not told apart there.
                For k = NoeudDebPoteauLocal To Poteaux(i).ModeleEF.nbNodes - 1
                    Poteaux(i).ModeleEF.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                Next k

                NoeudDebPoteauEF = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoteauLocal = Poteaux(i).ModeleEF.nbNodes
                NoeudDebPoteauMo = ModeleModal.nbNodes
                NoeudDebPoteauCr = ModeleEF_AlphaCr.nbNodes


                'Retrait des acroteres dans le calcul EF des poteaux
                If i = 0 Then
                    ' Acrotère offset at the first column. The stub start moves to X3 = top X -
                    ' column Section.H / 2 + acrotère Section.H / 2, at the level of the rafter
                    ' key node. Example: top X 0, column Section.H 0.4, acrotère Section.H 0.2
                    ' give X3 = -0.2 + 0.1 = -0.1. A node and a link to the rafter key node are
                    ' added only when X3 is at least dmin2nodes away in X.
                    If MylAcrotere Then
                        'Noeud centre poteaux decompose pour poser l'acrotere
                        X3 = Poteaux(i).Noeud(1).X - (Poteaux(i).Section.H / 2) + (AcrotereGauche.Section.H / 2)
                        Y3 = .yNode(Poutres(2 * i).NoeudsClef(0))
                        If System.Math.Abs(.xNode(Poutres(2 * i).NoeudsClef(0)) - X3) >= MyParameters.dmin2nodes Then
                            .AddNode(X3, Y3)
                            .AddElement(.nbNodes, Poutres(2 * i).NoeudsClef(0), Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ModeleEF.AddNode(X3, Y3)
                            ' The local link ends at NumEle, the rafter key node's local number
                            ' saved above, because global node numbers do not apply inside the
                            ' local model.
                            Poteaux(i).ModeleEF.AddElement(Poteaux(i).ModeleEF.nbNodes, NumEle, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                        End If
                        ' X3 and Y3 are recomputed from each model's own key node before that
                        ' model's distance test. The values left after the modal block are the
                        ' ones the stub mesh below uses for all four models.
                        X3 = Poteaux(i).Noeud(1).X - (Poteaux(i).Section.H / 2) + (AcrotereGauche.Section.H / 2)
                        Y3 = ModeleEF_AlphaCr.yNode(Poutres(2 * i).NoeudsClefCr(0))
                        If System.Math.Abs(ModeleEF_AlphaCr.xNode(Poutres(2 * i).NoeudsClefCr(0)) - X3) >= MyParameters.dmin2nodes Then
                            ModeleEF_AlphaCr.AddNode(X3, Y3)
                            ModeleEF_AlphaCr.AddElement(ModeleEF_AlphaCr.nbNodes, Poutres(2 * i).NoeudsClefCr(0), Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                        End If
                        X3 = Poteaux(i).Noeud(1).X - (Poteaux(i).Section.H / 2) + (AcrotereGauche.Section.H / 2)
                        Y3 = ModeleModal.yNode(Poutres(2 * i).NoeudsClefModal(0))
                        If System.Math.Abs(ModeleModal.xNode(Poutres(2 * i).NoeudsClefModal(0)) - X3) >= MyParameters.dmin2nodes Then
                            ModeleModal.AddNode(X3, Y3)
                            ModeleModal.AddElement(ModeleModal.nbNodes, Poutres(2 * i).NoeudsClefModal(0), Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                        End If
                    Else
                        ' Without an acrotère, the stub starts at the column's Noeud(1) X, at the
                        ' level of the rafter key node in ModeleEF.
                        X3 = Poteaux(i).Noeud(1).X
                        Y3 = .yNode(Poutres(2 * i).NoeudsClef(0))
                    End If
                ElseIf i = (Poteaux.Count - 1) Then
                    If MylAcrotere Then
                        'Extremité avec un acrotere
                        X3 = Poteaux(i).Noeud(1).X + (Poteaux(i).Section.H / 2) - (AcrotereDroite.Section.H / 2)
                        ' The last column mirrors the first column's offset, using + column
                        ' Section.H / 2 - acrotère Section.H / 2. The link runs from the left
                        ' rafter's end-1 key node to the new node. In the local model it starts
                        ' from NumEle3.
                        Y3 = .yNode(Poutres(2 * i - 1).NoeudsClef(1))
                        If System.Math.Abs(.xNode(Poutres(2 * i - 1).NoeudsClef(1)) - X3) >= MyParameters.dmin2nodes Then
                            .AddNode(X3, Y3)
                            .AddElement(Poutres(2 * i - 1).NoeudsClef(1), .nbNodes, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ModeleEF.AddNode(X3, Y3)
                            Poteaux(i).ModeleEF.AddElement(NumEle3, Poteaux(i).ModeleEF.nbNodes, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                        End If
                        X3 = Poteaux(i).Noeud(1).X + (Poteaux(i).Section.H / 2) - (AcrotereDroite.Section.H / 2)
                        Y3 = ModeleEF_AlphaCr.yNode(Poutres(2 * i - 1).NoeudsClefCr(1))
                        If System.Math.Abs(ModeleEF_AlphaCr.xNode(Poutres(2 * i - 1).NoeudsClefCr(1)) - X3) >= MyParameters.dmin2nodes Then
                            ModeleEF_AlphaCr.AddNode(X3, Y3)
                            ModeleEF_AlphaCr.AddElement(Poutres(2 * i - 1).NoeudsClefCr(1), ModeleEF_AlphaCr.nbNodes, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                        End If
                        X3 = Poteaux(i).Noeud(1).X + (Poteaux(i).Section.H / 2) - (AcrotereDroite.Section.H / 2)
                        Y3 = ModeleModal.yNode(Poutres(2 * i - 1).NoeudsClefModal(1))
                        If System.Math.Abs(ModeleModal.xNode(Poutres(2 * i - 1).NoeudsClefModal(1)) - X3) >= MyParameters.dmin2nodes Then
                            ModeleModal.AddNode(X3, Y3)
                            ModeleModal.AddElement(Poutres(2 * i - 1).NoeudsClefModal(1), ModeleModal.nbNodes, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                            Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                        End If
                    Else
                        ' Without an acrotère, the last column's stub starts at its Noeud(1) X and
                        ' at the level of the left rafter's end-1 key node.
                        X3 = Poteaux(i).Noeud(1).X
                        Y3 = .yNode(Poutres(2 * i - 1).NoeudsClef(1))
                    End If
                Else
                    'cas standard --> sous poutre du bas
                    X3 = Poteaux(i).Noeud(1).X
                    ' An inner column's stub starts at Y, the higher of its two rafter levels,
                    ' which is also where the last node of the rafter zone lies.
                    Y3 = Y
                End If


                'Redefinition des numéros de noeuds de debut 
                NoeudDebPoteauEF = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoteauLocal = Poteaux(i).ModeleEF.nbNodes
                ' Counters move to each model's last node so the stub loops start from it. That
                ' node is the new acrotère node if one was added, otherwise the last node laid in
                ' the rafter zone.
                NoeudDebPoteauMo = ModeleModal.nbNodes
                NoeudDebPoteauCr = ModeleEF_AlphaCr.nbNodes

                'Creation des elements
                .VentileNode(Poteaux(i).Longueur, 1, False, True, _
                         X3, Y3, X3, MyHPoteaux)

                'Creation des elements
                ModeleEF_AlphaCr.VentileNode(Poteaux(i).Longueur, 1, False, True, _
                         X3, Y3, X3, MyHPoteaux)

                'Creation des elements
                ModeleModal.VentileNode(Poteaux(i).Longueur, 1, False, True, _
                         X3, Y3, X3, MyHPoteaux)

                'Creation des elements
                Poteaux(i).ModeleEF.VentileNode(Poteaux(i).Longueur, 1, False, True, _
                         X3, Y3, X3, MyHPoteaux)

                ' The stub from (X3, Y3) up to MyHPoteaux was laid above with a node count of 1
                ' and start flag False in all four models. Its elements get 0 and only join the
                ' ...All lists.
                For k = NoeudDebPoteauEF To .nbNodes - 1
                    .AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    Poteaux(i).ElementsEFAll.Add(.nbElem)
                Next k
                For k = NoeudDebPoteauCr To ModeleEF_AlphaCr.nbNodes - 1
                    ModeleEF_AlphaCr.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    Poteaux(i).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                Next k
                For k = NoeudDebPoteauMo To ModeleModal.nbNodes - 1
                    ModeleModal.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                    Poteaux(i).ElementsModalAll.Add(ModeleModal.nbElem)
                Next k
                For k = NoeudDebPoteauLocal To Poteaux(i).ModeleEF.nbNodes - 1
                    Poteaux(i).ModeleEF.AddElement(k, k + 1, Poteaux(i).Section.A, Poteaux(i).Section.Iyy, 0)
                Next k

                'Noeuds clef du poteau
                Poteaux(i).NoeudsClef(1) = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                Poteaux(i).NoeudsClefModal(1) = ModeleModal.nbNodes
                ' The column's key node 1 is the top node of the stub in every model. The acrotère
                ' pass anchors its first element on it.
                Poteaux(i).NoeudsClefCr(1) = ModeleEF_AlphaCr.nbNodes

                'Noeuds clef des acroteres
                If i = 0 Then
                    ' The first and last columns hand their top node to AcrotereGauche and
                    ' AcrotereDroite as key node 0. This happens even when MylAcrotere is False.
                    AcrotereGauche.NoeudsClef(0) = .nbNodes
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    AcrotereGauche.NoeudsClefModal(0) = ModeleModal.nbNodes
                    AcrotereGauche.NoeudsClefCr(0) = ModeleEF_AlphaCr.nbNodes
                ElseIf i = Poteaux.Count - 1 Then
                    AcrotereDroite.NoeudsClef(0) = .nbNodes
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    AcrotereDroite.NoeudsClefModal(0) = ModeleModal.nbNodes
                    AcrotereDroite.NoeudsClefCr(0) = ModeleEF_AlphaCr.nbNodes

                End If

                'Assemblage poutre poteaux
                .RessortNoeud(Poteaux(i).NoeudsClef(0), AssPiedsPoteaux(i))
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                ModeleModal.RessortNoeud(Poteaux(i).NoeudsClefModal(0), AssPiedsPoteaux(i))
                ' The foot key node gets RessortNoeud with AssPiedsPoteaux(i) in the three global
                ' models. The local model is instead given AsPoutre at its node 1 and at its last
                ' node.
                ModeleEF_AlphaCr.RessortNoeud(Poteaux(i).NoeudsClefCr(0), AssPiedsPoteaux(i))
                'Sans jarret en extremité
                'Assemblage poutre poteaux
                Poteaux(i).ModeleEF.RessortNoeud(1, AsPoutre)
                Poteaux(i).ModeleEF.RessortNoeud(Poteaux(i).ModeleEF.nbNodes, AsPoutre)
            Next i

            'Parcours des poutres -> Jarret + partie inclinee d'arbaletrier
            '              / \
            '             /   \
            '         A1 /     \
            '               C1  \   C2
            '               A2  \
            '              _ .......
            For d = 0 To nbElementsPoteaux - 1
                'Type d'element = poutre
                Poutres(2 * d).lModeleEFCreated = True

                'Init modele EF
                Poutres(2 * d).ModeleEF = New Cls_ModeleEF

                'RAZ elements EF
                'Raz des elements
                Poutres(2 * d).ElementsEF.Clear()
                ' Rafter pass, one span d at a time. Poutres(2 * d) is meshed from column d up to
                ' the ridge, then Poutres(2 * d + 1) from the ridge down to column d + 1. Each
                ' rafter chains an optional column haunch, a straight part and an optional ridge
                ' haunch (JarretsFaitage(d)). Every segment after the first continues from the
                ' last node laid, so the order of the blocks sets the node chain.
                Poutres(2 * d).ElementsEFAll.Clear()
                Poutres(2 * d).ElementsModalAll.Clear()
                Poutres(2 * d).ElementsEFAlphaCrAll.Clear()

                'Config des poutres
                NoeudDebPoutreEF = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoutreMo = ModeleModal.nbNodes
                NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                ' Each rafter's local model starts empty. Numbering from 1 matches the first node
                ' its first VentileNode or AddNode call creates.
                NoeudDebPoutreLocal = 1


                ' These are the first element numbers this rafter will add in each model.
                ' RigiditeBarre after the rafter puts AssPoutrePoteau(2 * d) on the element after
                ' it, NumEle + 1.
                NumEle = .nbElem + 1
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NumEle2 = ModeleModal.nbElem + 1
                NumEle1Cr = ModeleEF_AlphaCr.nbElem + 1

                'Creation des elements pour la partie jarret -> poteaux + partie inclinee
                If Jarrets(2 * d).lJarret Then

                    'Position en X des noeuds
                    X3 = Poteaux(d).Noeud(1).X + (Poteaux(d).Section.H / 2)
                    ' Haunch case. First comes a node offset by half the column Section.H from
                    ' column d's Noeud(1) X, at MyHPoteaux minus half Jarrets Dh. The counters are
                    ' set to that node right after, so the haunch mesh starts there.
                    Y3 = MyHPoteaux - (Jarrets(2 * d).Dh / 2)

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .AddNode(X3, Y3)
                    ModeleEF_AlphaCr.AddNode(X3, Y3)
                    ModeleModal.AddNode(X3, Y3)
                    Poutres(2 * d).ModeleEF.AddNode(X3, Y3)

                    NoeudDebPoutreEF = .nbNodes
                    NoeudDebPoutreMo = ModeleModal.nbNodes
                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                    NoeudDebPoutreLocal = Poutres(2 * d).ModeleEF.nbNodes

                    ' X3 and Y3 give the far end of the haunch. Start at the offset point on the
                    ' rafter level, MyHPoteaux minus half Section.H / cos(Angle), then move Lh
                    ' along the slope with cos(Angle) for X and sin(Angle) for Y. The haunch is
                    ' meshed from the offset node to this point with start flag False.
                    X3 = Poteaux(d).Noeud(1).X + (Poteaux(d).Section.H / 2) + Jarrets(2 * d).Lh * Math.Cos(Poutres(2 * d).Angle)
                    Y3 = MyHPoteaux - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2 _
                        + Jarrets(2 * d).Lh * Math.Sin(Poutres(2 * d).Angle)

                    'Longueur/ Nb elements FE(Jarrets * Angle de la poutre
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d).Longueur, _
                                nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements), False, True, _
                                .xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), X3, Y3)

                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesAlphaCr(2), False, True, _
                                ModeleEF_AlphaCr.xNode(NoeudDebPoutreCr), ModeleEF_AlphaCr.yNode(NoeudDebPoutreCr), X3, Y3)

                    ModeleModal.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesModal(2), False, True, _
                                ModeleModal.xNode(NoeudDebPoutreMo), ModeleModal.yNode(NoeudDebPoutreMo), X3, Y3)

                    Poutres(2 * d).ModeleEF.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesLocal(2), False, True, _
                                Poutres(2 * d).ModeleEF.xNode(NoeudDebPoutreLocal), Poutres(2 * d).ModeleEF.yNode(NoeudDebPoutreLocal), X3, Y3)

                    'Longueur entre premier et dernier noeud
                    'Longueur entre les 2 noeuds espaces de la longueur FE
                    Longueur = Distance2points(.xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), .xNode(.nbNodes), .yNode(.nbNodes))

                    'Stockage des noeuds du Jarret
                    JarretTemp.lJarret = True
                    JarretTemp.TypeJarret = Jarrets(2 * d).TypeJarret

                    ' AngleTemp is computed once per haunch and reused for all models. It is the
                    ' arctangent of (Dh - Section.H / cos(Angle) + d·sin(Angle)) over
                    ' d·cos(Angle), with d = Section.H / 2·tan(Angle) + Lh, minus the rafter
                    ' Angle.
                    AngleTemp = Math.Atan((Jarrets(2 * d).Dh - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) _
                                + ((Poutres(2 * d).Section.H / 2) * Math.Tan(Poutres(2 * d).Angle) + Jarrets(2 * d).Lh) * Math.Sin(Poutres(2 * d).Angle)) _
                            / ((Poutres(2 * d).Section.H / 2 * Math.Tan(Poutres(2 * d).Angle) + Jarrets(2 * d).Lh) * Math.Cos(Poutres(2 * d).Angle))) _
                            - Poutres(2 * d).Angle

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    JarretTemp.Dh = (1 + Poteaux(d).Section.H / 2 / (Jarrets(2 * d).Lh * Math.Cos(Poutres(2 * d).Angle))) _
                                * (Jarrets(2 * d).Lh + (Jarrets(2 * d).Dh / 2 - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2) * Math.Sin(Poutres(2 * d).Angle)) _
                                * Math.Tan(AngleTemp) _
                                + Poutres(2 * d).Section.H

                    'Ajout du premier element --> jarret
                    .AddElement(Poutres(2 * d).NoeudsClef(0), NoeudDebPoutreEF, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), 0)
                    ' The element just added links the column key node 0 to the offset node. It
                    ' uses a depth extrapolated past the haunch: the taper term times (1 + column
                    ' Section.H / 2 / (Lh·cos(Angle))), plus the rafter Section.H. Its last
                    ' argument is 0, so it only joins ElementsEFAll.
                    Poutres(2 * d).ElementsEFAll.Add(.nbElem)

                    'Creation des elements pour la partie jarret
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        ' Depth tapers linearly away from the column. The factor (nbNodes - k) /
                        ' (nbNodes - start) is 1, 0.75, 0.5, 0.25 for four elements, so the first
                        ' element gets the full taper term and the last a quarter, each added to
                        ' Section.H. JarretTemp is then passed to Section.HA and Section.HIyy in
                        ' place of A and Iyy.
                        JarretTemp.Dh = (.nbNodes - k) / (.nbNodes - NoeudDebPoutreEF) _
                                * (Jarrets(2 * d).Lh + (Jarrets(2 * d).Dh / 2 - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2) * Math.Sin(Poutres(2 * d).Angle)) _
                                * Math.Tan(AngleTemp) _
                                + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        .AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)))
                        Poutres(2 * d).ElementsEF.Add(.nbElem)
                        Poutres(2 * d).ElementsEFAll.Add(.nbElem)
                    Next k

                    'Longueur entre premier et dernier noeud
                    Longueur = Distance2points(ModeleEF_AlphaCr.xNode(NoeudDebPoutreCr), ModeleEF_AlphaCr.yNode(NoeudDebPoutreCr), _
                         ModeleEF_AlphaCr.xNode(ModeleEF_AlphaCr.nbNodes), ModeleEF_AlphaCr.yNode(ModeleEF_AlphaCr.nbNodes))

                    'Assemblage poutre jarret
                    'Renumerotation si bibliothèque Modelite
                    ModeleEF_AlphaCr.AddElement(Poutres(2 * d).NoeudsClefCr(0), NoeudDebPoutreCr, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), 0)
                    Poutres(2 * d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)

                    'Creation des elements pour la partie jarret
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        ' The AlphaCr model uses the same taper, with the factor built from its
                        ' own node numbers. Its Longueur was measured again between its own first
                        ' and last haunch nodes just above.
                        JarretTemp.Dh = (ModeleEF_AlphaCr.nbNodes - k) / (ModeleEF_AlphaCr.nbNodes - NoeudDebPoutreCr) _
                                * (Jarrets(2 * d).Lh + (Jarrets(2 * d).Dh / 2 - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2) * Math.Sin(Poutres(2 * d).Angle)) _
                                * Math.Tan(AngleTemp) _
                                + Poutres(2 * d).Section.H

                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesAlphaCr(2)))


                        Poutres(2 * d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k

                    'Longueur entre premier et dernier noeud
                    Longueur = Distance2points(ModeleModal.xNode(NoeudDebPoutreMo), ModeleModal.yNode(NoeudDebPoutreMo), _
                         ModeleModal.xNode(ModeleModal.nbNodes), ModeleModal.yNode(ModeleModal.nbNodes))

                    'Assemblage poutre jarret
                    ModeleModal.AddElement(Poutres(2 * d).NoeudsClefModal(0), NoeudDebPoutreMo, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), 0)
                    Poutres(2 * d).ElementsModalAll.Add(ModeleModal.nbElem)

                    'Creation des elements pour la partie jarret
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        JarretTemp.Dh = (ModeleModal.nbNodes - k) / (ModeleModal.nbNodes - NoeudDebPoutreMo) _
                                * (Jarrets(2 * d).Lh + (Jarrets(2 * d).Dh / 2 - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2) * Math.Sin(Poutres(2 * d).Angle)) _
                                * Math.Tan(AngleTemp) _
                                + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesModal(2)))
                        Poutres(2 * d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k

                    'Creation des elements pour la partie jarret
                    For k = NoeudDebPoutreLocal To Poutres(2 * d).ModeleEF.nbNodes - 1
                        ' The local model also gets the tapered sections, with 0 as last argument
                        ' and no list. It has no connector element, because its first node is
                        ' already the offset node.
                        JarretTemp.Dh = (Poutres(2 * d).ModeleEF.nbNodes - k) / (Poutres(2 * d).ModeleEF.nbNodes - NoeudDebPoutreLocal) _
                                * (Jarrets(2 * d).Lh + (Jarrets(2 * d).Dh / 2 - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2) * Math.Sin(Poutres(2 * d).Angle)) _
                                * Math.Tan(AngleTemp) _
                                + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        Poutres(2 * d).ModeleEF.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), 0)
                    Next k

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    NoeudDebPoutreEF = .nbNodes
                    NoeudDebPoutreMo = ModeleModal.nbNodes
                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                    NoeudDebPoutreLocal = Poutres(2 * d).ModeleEF.nbNodes

                    'Creation des elements pour la partie Arbaletrier
                    'Cas lJarretFaite = vrai --> arbaletrier de pente differente qui retombe et est horizontal pour accorcher le jarret du faitage.
                    'Cas lJarretFaite = faux --> arbaletrier unique de bas a haut.
                    'Position en X des noeuds d'extremité (Jarret + arbaletrier)
                    If JarretsFaitage(d).lJarret Then
                        ' With a ridge haunch, the straight part stops Lh short of the ridge along
                        ' the slope, at X5, Y5. Otherwise it runs all the way to the rafter's
                        ' Noeud(1).
                        X5 = Poutres(2 * d).Noeud(1).X - JarretsFaitage(d).Lh * Math.Cos(Poutres(2 * d).Angle)
                        Y5 = Poutres(2 * d).Noeud(1).Y - JarretsFaitage(d).Lh * Math.Sin(Poutres(2 * d).Angle)
                    Else
                        X5 = Poutres(2 * d).Noeud(1).X
                        Y5 = Poutres(2 * d).Noeud(1).Y
                    End If

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d).Longueur, _
                                nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements), False, True, _
                                X3, Y3, X5, Y5)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesAlphaCr(1), False, True, _
                                X3, Y3, X5, Y5)
                    ModeleModal.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesModal(1), False, True, _
                                X3, Y3, X5, Y5)
                    Poutres(2 * d).ModeleEF.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesLocal(1), False, True, _
                                X3, Y3, X5, Y5)

                    'Longueur entre 2 noeuds successifs = distance pour la longueur FE
                    Longueur = Distance2points(X3, Y3, X5, Y5)

                    ' The straight part from the haunch end X3, Y3 to X5, Y5 continues with start
                    ' flag False. Each element passes nbTroncons the chord length divided by the
                    ' node count and joins both lists.
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        .AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d).Longueur, Longueur / nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)))
                        Poutres(2 * d).ElementsEF.Add(.nbElem)
                        Poutres(2 * d).ElementsEFAll.Add(.nbElem)
                    Next k
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesAlphaCr(1)))
                        Poutres(2 * d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesModal(1)))
                        Poutres(2 * d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k

                    For k = NoeudDebPoutreLocal To Poutres(2 * d).ModeleEF.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        Poutres(2 * d).ModeleEF.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, 0)
                    Next k
                Else
                    'Distance entre les poteaux et les poutres
                    X3 = Poteaux(d).Noeud(1).X + (Poteaux(d).Section.H / 2)
                    ' Without a column haunch, the straight part starts at the offset point on the
                    ' rafter level, MyHPoteaux minus half Section.H / cos(Angle). Its VentileNode
                    ' calls use start flag True, so that point becomes a new node.
                    Y3 = MyHPoteaux - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) / 2
                    'Position en X des noeuds
                    If JarretsFaitage(d).lJarret Then
                        X5 = Poutres(2 * d).Noeud(1).X - JarretsFaitage(d).Lh * Math.Cos(Poutres(2 * d).Angle)
                        Y5 = Poutres(2 * d).Noeud(1).Y - JarretsFaitage(d).Lh * Math.Sin(Poutres(2 * d).Angle)
                    Else
                        X5 = Poutres(2 * d).Noeud(1).X
                        Y5 = Poutres(2 * d).Noeud(1).Y
                    End If

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d).Longueur, _
                                nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements), True, True, _
                                X3, Y3, X5, Y5)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesAlphaCr(1), True, True, _
                                X3, Y3, X5, Y5)
                    ModeleModal.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesModal(1), True, True, _
                                X3, Y3, X5, Y5)

                    Poutres(2 * d).ModeleEF.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesLocal(1), True, True, _
                                X3, Y3, X5, Y5)

                    'Longueur entre 2 noeuds successifs = distance pour la longueur FE
                    Longueur = Distance2points(X3, Y3, X5, Y5)

                    ' The counter sits at the node count before the call, one short of the new
                    ' offset node. The first pass (k = start) therefore builds an element from the
                    ' column key node to node k + 1, not from the previous last node; it gets 0
                    ' and stays out of ElementsEF. Example: counter 50 and new nodes 51 to 55 give
                    ' key-51, then 51-52 up to 54-55.
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        If k = NoeudDebPoutreEF Then
                            .AddElement(Poutres(2 * d).NoeudsClef(0), k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, 0)
                        Else
                            .AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                       nbTroncons(enu_Elements.Arbaletriers, False, _
                                       Poutres(2 * d).Longueur, Longueur / nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)))
                        End If
                        If k > NoeudDebPoutreEF Then
                            Poutres(2 * d).ElementsEF.Add(.nbElem)
                        End If
                        Poutres(2 * d).ElementsEFAll.Add(.nbElem)
                    Next k
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        If k = NoeudDebPoutreCr Then
                            'Renumerotation si bibliothèque Modelite
                            ModeleEF_AlphaCr.AddElement(Poutres(2 * d).NoeudsClefCr(0), k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                       nbTroncons(enu_Elements.Arbaletriers, False, _
                                       Poutres(2 * d).Longueur, Longueur / FE.nbNodesAlphaCr(1)))
                        End If
                        Poutres(2 * d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        If k = NoeudDebPoutreMo Then
                            ModeleModal.AddElement(Poutres(2 * d).NoeudsClefModal(0), k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, 0)
                        Else
                            ModeleModal.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, _
                                       nbTroncons(enu_Elements.Arbaletriers, False, _
                                       Poutres(2 * d).Longueur, Longueur / FE.nbNodesModal(1)))
                        End If
                        Poutres(2 * d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k
                    ' The local model starts at node 1, the offset node, so it has no link to the
                    ' column.
                    For k = NoeudDebPoutreLocal To Poutres(2 * d).ModeleEF.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        Poutres(2 * d).ModeleEF.AddElement(k, k + 1, Poutres(2 * d).Section.A, Poutres(2 * d).Section.Iyy, 0)
                    Next k

                End If

                'Partie Arbaletrier qui retombe
                If JarretsFaitage(d).lJarret Then
                    'Position en X des noeuds
                    NoeudDebPoutreEF = .nbNodes
                    ' Ridge haunch of Poutres(2 * d). Counters move to the last straight-part
                    ' node, which lies at X5, Y5, and the haunch continues from it with start flag
                    ' False.
                    NoeudDebPoutreMo = ModeleModal.nbNodes
                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                    NoeudDebPoutreLocal = Poutres(2 * d).ModeleEF.nbNodes

                    X3 = Poutres(2 * d).Noeud(1).X
                    ' The haunch ends at the ridge X, at ridge Y + half Section.H / cos(Angle) -
                    ' half JarretsFaitage Dh. That end node becomes the ridge key node below.
                    Y3 = Poutres(2 * d).Noeud(1).Y + (Poutres(2 * d).Section.H / 2) / Math.Cos(Poutres(2 * d).Angle) - JarretsFaitage(d).Dh / 2

                    'Longueur FE = longueur * produit vectorielle(Elements jarret)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d).Longueur, _
                                nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesAlphaCr(2), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleModal.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesModal(2), False, True, _
                                X5, Y5, X3, Y3)
                    Poutres(2 * d).ModeleEF.VentileNode(Poutres(2 * d).Longueur, _
                                FE.nbNodesLocal(2), False, True, _
                                X5, Y5, X3, Y3)

                    'Stockage des noeuds du Jarret dans le cas LJarretFaite--> jarret de l'arbaletier
                    JarretTemp.lJarret = True
                    JarretTemp.TypeJarret = JarretsFaitage(d).TypeJarret

                    'Angle de rotation pour definir le haut de la Jarret
                    AngleTemp = Math.Atan((JarretsFaitage(d).Dh - Poutres(2 * d).Section.H / Math.Cos(Poutres(2 * d).Angle) _
                        - (JarretsFaitage(d).Lh - Poutres(2 * d).Section.H / 2 * Math.Tan(Poutres(2 * d).Angle)) * Math.Sin(Poutres(2 * d).Angle)) _
                        / (JarretsFaitage(d).Lh - Poutres(2 * d).Section.H / 2 * Math.Tan(Poutres(2 * d).Angle)) * Math.Cos(Poutres(2 * d).Angle)) _
                        + Poutres(2 * d).Angle

                    'Longueur entre premier et dernier noeud
                    Longueur = Distance2points(.xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), _
                                   .xNode(.nbNodes), .yNode(.nbNodes))

                    'Longueur FE = longueur * produit vectorielle(Elements jarret)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        ' Depth grows toward the ridge. The factor (k - start + 1) / (nbNodes -
                        ' start) runs 0.25, 0.5, 0.75, 1 for four elements and multiplies
                        ' Lh·tan(AngleTemp); Section.H is then added. AngleTemp here adds the
                        ' rafter Angle, while the column haunch subtracts it.
                        JarretTemp.Dh = (k - NoeudDebPoutreEF + 1) / (.nbNodes - NoeudDebPoutreEF) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d).Section.H
                        .AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)))
                        Poutres(2 * d).ElementsEF.Add(.nbElem)
                        Poutres(2 * d).ElementsEFAll.Add(.nbElem)
                    Next k
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreCr + 1) / (ModeleEF_AlphaCr.nbNodes - NoeudDebPoutreCr) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesAlphaCr(2)))
                        Poutres(2 * d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreMo + 1) / (ModeleModal.nbNodes - NoeudDebPoutreMo) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d).Longueur, Longueur / FE.nbNodesModal(2)))
                        Poutres(2 * d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k

                    For k = NoeudDebPoutreLocal To Poutres(2 * d).ModeleEF.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreLocal + 1) / (Poutres(2 * d).ModeleEF.nbNodes - NoeudDebPoutreLocal) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        Poutres(2 * d).ModeleEF.AddElement(k, k + 1, Poutres(2 * d).Section.HA(JarretTemp), Poutres(2 * d).Section.HIyy(JarretTemp), 0)
                    Next k
                End If

                'Noeud Clef
                .RigiditeBarre(NumEle + 1, 1, AssPoutrePoteau(2 * d))

                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                ModeleEF_AlphaCr.RigiditeBarre(NumEle1Cr + 1, 1, AssPoutrePoteau(2 * d))
                ' AssPoutrePoteau(2 * d) is applied with code 1 to element NumEle + 1 of each
                ' global model, counted from the first element this rafter added. With a haunch,
                ' that is the first tapered element after the connector. Without one, it is the
                ' first straight element after the column link.
                ModeleModal.RigiditeBarre(NumEle2 + 1, 1, AssPoutrePoteau(2 * d))

                'Ajout des Noeud clef des poteaux
                PoteauxFaitage(d).NoeudsClef(1) = .nbNodes
                ' The last node laid is the ridge node. It is shared by the ridge post (key 1),
                ' end 1 of this rafter and end 0 of the next rafter. The ridge-post pass and
                ' Poutres(2 * d + 1) link to it, so these writes must come first.
                Poutres(2 * d).NoeudsClef(1) = .nbNodes
                Poutres(2 * d + 1).NoeudsClef(0) = .nbNodes

                PoteauxFaitage(d).NoeudsClefCr(1) = ModeleEF_AlphaCr.nbNodes
                Poutres(2 * d).NoeudsClefCr(1) = ModeleEF_AlphaCr.nbNodes
                Poutres(2 * d + 1).NoeudsClefCr(0) = ModeleEF_AlphaCr.nbNodes

                PoteauxFaitage(d).NoeudsClefModal(1) = ModeleModal.nbNodes
                Poutres(2 * d).NoeudsClefModal(1) = ModeleModal.nbNodes
                Poutres(2 * d + 1).NoeudsClefModal(0) = ModeleModal.nbNodes

                'Rigidite partie horizontale = faitage des poutre
                .RigiditeBarre(.nbElem, 2, AssFaitage(d))
                ' The last element added, the one that ends at the ridge, gets AssFaitage(d) with
                ' code 2 in each global model.
                ModeleEF_AlphaCr.RigiditeBarre(ModeleEF_AlphaCr.nbElem, 2, AssFaitage(d))
                ModeleModal.RigiditeBarre(ModeleModal.nbElem, 2, AssFaitage(d))

                'Ressort d'extremité des poutres (lieu d'assemblage)

                Poutres(2 * d).ModeleEF.RessortNoeud(1, AsPoutre)
                Poutres(2 * d).ModeleEF.RessortNoeud(Poutres(2 * d).ModeleEF.nbNodes, AsPoutre)

                'Parcours des poutres vers le faitage
                'Cas l jarretfaite --> premier jarret pour accrocher la faite
                'Definition des Noeuds clef
                'Type d'element = poutre
                Poutres(2 * d + 1).lModeleEFCreated = True

                'Init modele EF
                Poutres(2 * d + 1).ModeleEF = New Cls_ModeleEF

                'RAZ elements EF
                'Raz des elements
                Poutres(2 * d + 1).ElementsEF.Clear()
                ' Poutres(2 * d + 1) is meshed from the ridge down to column d + 1. Its global
                ' meshes continue from the ridge node, which is the last node of every global
                ' model at this point.
                Poutres(2 * d + 1).ElementsEFAll.Clear()
                Poutres(2 * d + 1).ElementsModalAll.Clear()
                Poutres(2 * d + 1).ElementsEFAlphaCrAll.Clear()

                'Config des poutres
                NoeudDebPoutreEF = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoutreMo = ModeleModal.nbNodes
                NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                ' Local numbering starts at 1. The node added next is a copy of the ModeleEF ridge
                ' node's coordinates, and it becomes the local model's first node. The local
                ' haunch or straight part then continues from it with start flag False.
                NoeudDebPoutreLocal = 1

                'Direction de la partie incline = a -> l'autre poutre
                Poutres(2 * d + 1).ModeleEF.AddNode(.xNode(Poutres(2 * d).NoeudsClef(1)), .yNode(Poutres(2 * d).NoeudsClef(1)))

                ' Ridge haunch on this side. It runs from the ridge X, at ridge Y + half Section.H
                ' / cos(-Angle) - half JarretsFaitage Dh, down to X5, Y5, which lies Lh along the
                ' slope. Each trig call on this rafter uses -Angle.
                If JarretsFaitage(d).lJarret Then
                    X3 = Poutres(2 * d + 1).Noeud(0).X
                    Y3 = Poutres(2 * d + 1).Noeud(0).Y + (Poutres(2 * d + 1).Section.H / 2) / Math.Cos(-Poutres(2 * d + 1).Angle) - JarretsFaitage(d).Dh / 2
                    'Position en X des noeuds
                    X5 = Poutres(2 * d + 1).Noeud(0).X + JarretsFaitage(d).Lh * Math.Cos(-Poutres(2 * d + 1).Angle)
                    Y5 = Poutres(2 * d + 1).Noeud(0).Y - JarretsFaitage(d).Lh * Math.Sin(-Poutres(2 * d + 1).Angle)

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d + 1).Longueur, _
                                nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements), False, True, _
                                X3, Y3, X5, Y5)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesAlphaCr(2), False, True, _
                                X3, Y3, X5, Y5)
                    ModeleModal.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesModal(2), False, True, _
                                X3, Y3, X5, Y5)
                    Poutres(2 * d + 1).ModeleEF.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesLocal(2), False, True, _
                                X3, Y3, X5, Y5)

                    'Stockage de l'angle du jarret
                    AngleTemp = Math.Atan((JarretsFaitage(d).Dh - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) _
    - (JarretsFaitage(d).Lh - Poutres(2 * d + 1).Section.H / 2 * Math.Tan(-Poutres(2 * d + 1).Angle)) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                        / (JarretsFaitage(d).Lh - Poutres(2 * d + 1).Section.H / 2 * Math.Tan(-Poutres(2 * d + 1).Angle)) * Math.Cos(-Poutres(2 * d + 1).Angle)) _
                        - Poutres(2 * d + 1).Angle

                    'Stockage des noeuds du Jarret dans le cas LJarretFaite
                    JarretTemp.lJarret = True
                    JarretTemp.TypeJarret = JarretsFaitage(d).TypeJarret

                    'Longueur entre les 2 noeuds espaces de la longueur FE
                    Longueur = Distance2points(.xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), _
                                            .xNode(.nbNodes), .yNode(.nbNodes))

                    'Longueur FE = longueur * produit vectorielle(Elements jarret)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        ' Depth shrinks away from the ridge. The factor (nbNodes - k) / (nbNodes -
                        ' start) is 1 for the element at the ridge and 1/n for the last, the
                        ' reverse of the growth on Poutres(2 * d).
                        JarretTemp.Dh = (.nbNodes - k) / (.nbNodes - NoeudDebPoutreEF) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d + 1).Section.H
                        .AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)))
                        Poutres(2 * d + 1).ElementsEF.Add(.nbElem)
                        Poutres(2 * d + 1).ElementsEFAll.Add(.nbElem)
                    Next k


                    'Longueur entre premier et dernier noeud
                    Longueur = Distance2points(ModeleEF_AlphaCr.xNode(NoeudDebPoutreCr), ModeleEF_AlphaCr.yNode(NoeudDebPoutreCr), _
                         ModeleEF_AlphaCr.xNode(ModeleEF_AlphaCr.nbNodes), ModeleEF_AlphaCr.yNode(ModeleEF_AlphaCr.nbNodes))

                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        JarretTemp.Dh = (ModeleEF_AlphaCr.nbNodes - k) / (ModeleEF_AlphaCr.nbNodes - NoeudDebPoutreCr) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d + 1).Section.H
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesAlphaCr(2)))
                        Poutres(2 * d + 1).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)

                    Next k

                    'Longueur entre premier et dernier noeud
                    Longueur = Distance2points(ModeleModal.xNode(NoeudDebPoutreMo), ModeleModal.yNode(NoeudDebPoutreMo), _
                         ModeleModal.xNode(ModeleModal.nbNodes), ModeleModal.yNode(ModeleModal.nbNodes))

                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        JarretTemp.Dh = (ModeleModal.nbNodes - k) / (ModeleModal.nbNodes - NoeudDebPoutreMo) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d + 1).Section.H
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesModal(2)))
                        Poutres(2 * d + 1).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k


                    For k = NoeudDebPoutreLocal To Poutres(2 * d + 1).ModeleEF.nbNodes - 1
                        JarretTemp.Dh = (Poutres(2 * d + 1).ModeleEF.nbNodes - k) / (Poutres(2 * d + 1).ModeleEF.nbNodes - NoeudDebPoutreLocal) * JarretsFaitage(d).Lh * Math.Tan(AngleTemp) + Poutres(2 * d + 1).Section.H
                        Poutres(2 * d + 1).ModeleEF.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), 0)
                    Next k
                Else
                    'lJarretFaite--> pas de premier jarret. 
                    Y5 = Poutres(2 * d + 1).Noeud(0).Y
                    ' Without a ridge haunch, the straight part starts at this rafter's Noeud(0).
                    ' With start flag False it continues from the last node laid, the ridge node.
                    X5 = Poutres(2 * d + 1).Noeud(0).X
                End If


                'Definition des Noeuds clef
                NoeudDebPoutreEF = .nbNodes
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoutreMo = ModeleModal.nbNodes
                NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                NoeudDebPoutreLocal = Poutres(2 * d + 1).ModeleEF.nbNodes

                ' Column haunch at the lower end. The straight part stops at X3, Y3, Lh back along
                ' the slope from the offset point of column d + 1. The haunch then runs to an
                ' offset node at MyHPoteaux minus half Jarrets Dh. One last element joins that
                ' node to NoeudsClef(1), set during the column pass.
                If Jarrets(2 * d + 1).lJarret Then
                    X3 = Poteaux(d + 1).Noeud(1).X - Poteaux(d + 1).Section.H / 2 - Jarrets(2 * d + 1).Lh * Math.Cos(-Poutres(2 * d + 1).Angle)
                    Y3 = MyHPoteaux - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2 _
                        + Jarrets(2 * d + 1).Lh * Math.Sin(-Poutres(2 * d + 1).Angle)

                    'Longueur FE = longueur * produit vectorielle(Elements jarret)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d + 1).Longueur, _
                                nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesAlphaCr(1), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleModal.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesModal(1), False, True, _
                                X5, Y5, X3, Y3)
                    Poutres(2 * d + 1).ModeleEF.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesLocal(1), False, True, _
                                X5, Y5, X3, Y3)

                    'Longueur entre les 2 noeuds espaces de la longueur FE
                    Longueur = Distance2points(X5, Y5, X3, Y3)

                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        .AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)))
                        Poutres(2 * d + 1).ElementsEF.Add(.nbElem)
                        Poutres(2 * d + 1).ElementsEFAll.Add(.nbElem)
                    Next k
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesAlphaCr(1)))
                        Poutres(2 * d + 1).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesModal(1)))
                        Poutres(2 * d + 1).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k
                    For k = NoeudDebPoutreLocal To Poutres(2 * d + 1).ModeleEF.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        Poutres(2 * d + 1).ModeleEF.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, 0)
                    Next k

                    'Definition des Noeuds clef
                    NoeudDebPoutreEF = .nbNodes
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    NoeudDebPoutreMo = ModeleModal.nbNodes
                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                    NoeudDebPoutreLocal = Poutres(2 * d + 1).ModeleEF.nbNodes

                    ' X3, Y3 now give the offset node at column d + 1. The haunch VentileNode
                    ' starts from the last straight-part node, whose position it reads back
                    ' through xNode and yNode.
                    X3 = Poteaux(d + 1).Noeud(1).X - Poteaux(d + 1).Section.H / 2
                    Y3 = MyHPoteaux - Jarrets(2 * d + 1).Dh / 2

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d + 1).Longueur, _
                                nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements), False, True, _
                                .xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), X3, Y3)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesAlphaCr(2), False, True, _
                                ModeleEF_AlphaCr.xNode(NoeudDebPoutreCr), ModeleEF_AlphaCr.yNode(NoeudDebPoutreCr), X3, Y3)
                    ModeleModal.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesModal(2), False, True, _
                                ModeleModal.xNode(NoeudDebPoutreMo), ModeleModal.yNode(NoeudDebPoutreMo), X3, Y3)

                    Poutres(2 * d + 1).ModeleEF.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesLocal(2), False, True, _
                                Poutres(2 * d + 1).ModeleEF.xNode(NoeudDebPoutreLocal), Poutres(2 * d + 1).ModeleEF.yNode(NoeudDebPoutreLocal), X3, Y3)

                    'Stockage de l'angle du jarret
                    AngleTemp = Math.Atan((Jarrets(2 * d + 1).Dh - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) _
                        + ((Poutres(2 * d + 1).Section.H / 2 * Math.Tan(-Poutres(2 * d + 1).Angle) + Jarrets(2 * d + 1).Lh) * Math.Sin(-Poutres(2 * d + 1).Angle))) _
                        / ((Poutres(2 * d + 1).Section.H / 2 * Math.Tan(-Poutres(2 * d + 1).Angle) + Jarrets(2 * d + 1).Lh) * Math.Cos(-Poutres(2 * d + 1).Angle))) _
                        - -Poutres(2 * d + 1).Angle

                    'Stockage des noeuds du Jarret dans le cas LJarretFaite
                    JarretTemp.lJarret = True
                    ' AngleTemp above uses the column-haunch formula of Poutres(2 * d) with
                    ' -Angle. Its final "- -Angle" adds Angle, which is the same as subtracting
                    ' the negated angle, just as the left side subtracts its own Angle.
                    JarretTemp.TypeJarret = Jarrets(2 * d + 1).TypeJarret

                    'Longueur espacee du modele FE
                    Longueur = Distance2points(.xNode(NoeudDebPoutreEF), .yNode(NoeudDebPoutreEF), X3, Y3)

                    'Longueur FE = longueur * produit vectorielle(Elements jarret)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    For k = NoeudDebPoutreEF To .nbNodes - 1
                        ' Depth grows toward the column. The factor (k - start + 1) / (nbNodes -
                        ' start) goes 0.25 to 1 for four elements. Longueur here is measured from
                        ' the haunch start to X3, Y3.
                        JarretTemp.Dh = (k - NoeudDebPoutreEF + 1) / (.nbNodes - NoeudDebPoutreEF) _
                            * (Jarrets(2 * d + 1).Lh + (Jarrets(2 * d + 1).Dh / 2 - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                            * Math.Tan(AngleTemp) _
                            + Poutres(2 * d + 1).Section.H
                        .AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / nbNodesFE(enu_Elements.Jarrets, MyParameters.nbElements)))
                        Poutres(2 * d + 1).ElementsEF.Add(.nbElem)
                        Poutres(2 * d + 1).ElementsEFAll.Add(.nbElem)
                    Next k

                    'Longueur espacee du modele FE
                    Longueur = Distance2points(ModeleEF_AlphaCr.xNode(NoeudDebPoutreCr), ModeleEF_AlphaCr.yNode(NoeudDebPoutreCr), X3, Y3)

                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreCr + 1) / (ModeleEF_AlphaCr.nbNodes - NoeudDebPoutreCr) _
                            * (Jarrets(2 * d + 1).Lh + (Jarrets(2 * d + 1).Dh / 2 - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                            * Math.Tan(AngleTemp) _
                            + Poutres(2 * d + 1).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesAlphaCr(2)))
                        Poutres(2 * d + 1).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k

                    'Longueur espacee du modele FE
                    Longueur = Distance2points(ModeleModal.xNode(NoeudDebPoutreMo), ModeleModal.yNode(NoeudDebPoutreMo), X3, Y3)

                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreMo + 1) / (ModeleModal.nbNodes - NoeudDebPoutreMo) _
                            * (Jarrets(2 * d + 1).Lh + (Jarrets(2 * d + 1).Dh / 2 - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                            * Math.Tan(AngleTemp) _
                            + Poutres(2 * d + 1).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        ModeleModal.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), _
                                   nbTroncons(enu_Elements.Jarrets, False, _
                                   Poutres(2 * d + 1).Longueur, Longueur / FE.nbNodesModal(2)))
                        Poutres(2 * d + 1).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k
                    For k = NoeudDebPoutreLocal To Poutres(2 * d + 1).ModeleEF.nbNodes - 1
                        JarretTemp.Dh = (k - NoeudDebPoutreLocal + 1) / (Poutres(2 * d + 1).ModeleEF.nbNodes - NoeudDebPoutreLocal) _
                            * (Jarrets(2 * d + 1).Lh + (Jarrets(2 * d + 1).Dh / 2 - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                            * Math.Tan(AngleTemp) _
                            + Poutres(2 * d + 1).Section.H
                        'Long / Nb elements FE * Angle de la poutre
                        'Renumerotation si bibliothèque Modelite
                        Poutres(2 * d + 1).ModeleEF.AddElement(k, k + 1, Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), 0)
                    Next k

                    'Dernier element du jarret --> noeud clef du poteau
                    JarretTemp.Dh = (1 + Poteaux(d + 1).Section.H / 2 / (Jarrets(2 * d + 1).Lh * Math.Cos(-Poutres(2 * d + 1).Angle))) _
                            * (Jarrets(2 * d + 1).Lh + (Jarrets(2 * d + 1).Dh / 2 - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2) * Math.Sin(-Poutres(2 * d + 1).Angle)) _
                            * Math.Tan(AngleTemp) _
                            + Poutres(2 * d + 1).Section.H
                    ' A closing link runs from the offset node (the last node) to the column key
                    ' node in the three global models. Its depth is extrapolated over half the
                    ' column Section.H, as for the connector of Poutres(2 * d). Its 0 argument
                    ' keeps it out of ElementsEF, and the local model gets no such link.
                    .AddElement(.nbNodes, Poutres(2 * d + 1).NoeudsClef(1), Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), 0)
                    ModeleEF_AlphaCr.AddElement(ModeleEF_AlphaCr.nbNodes, Poutres(2 * d + 1).NoeudsClefCr(1), Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), 0)
                    ModeleModal.AddElement(ModeleModal.nbNodes, Poutres(2 * d + 1).NoeudsClefModal(1), Poutres(2 * d + 1).Section.HA(JarretTemp), Poutres(2 * d + 1).Section.HIyy(JarretTemp), 0)
                    Poutres(2 * d + 1).ElementsEFAll.Add(.nbElem)
                    Poutres(2 * d + 1).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Poutres(2 * d + 1).ElementsModalAll.Add(ModeleModal.nbElem)
                Else
                    ' Offset point of column d + 1: its Noeud(1) X minus half its Section.H.
                    X3 = Poteaux(d + 1).Noeud(1).X - Poteaux(d + 1).Section.H / 2
                    ' Without a haunch the rafter ends on the column face at its axis height. The
                    ' segment continues from the last node laid, at X5, Y5, with the start flag False.
                    Y3 = MyHPoteaux - Poutres(2 * d + 1).Section.H / Math.Cos(-Poutres(2 * d + 1).Angle) / 2
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(Poutres(2 * d + 1).Longueur, _
                                nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleEF_AlphaCr.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesAlphaCr(1), False, True, _
                                X5, Y5, X3, Y3)
                    ModeleModal.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesModal(1), False, True, _
                                X5, Y5, X3, Y3)
                    Poutres(2 * d + 1).ModeleEF.VentileNode(Poutres(2 * d + 1).Longueur, _
                                FE.nbNodesLocal(1), False, True, _
                                X5, Y5, X3, Y3)
                    ' This loop runs one pass past the last node. The final pass, k = nbNodes,
                    ' joins the offset node to the column key node with 0 and keeps it out of
                    ' ElementsEF. Earlier passes mesh X5, Y5 to X3, Y3, with nbTroncons over the
                    ' chord divided by the node count.
                    For k = NoeudDebPoutreEF To .nbNodes
                        If k = .nbNodes Then
                            .AddElement(k, Poutres(2 * d + 1).NoeudsClef(1), Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, 0)
                        Else
                            .AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                        nbTroncons(enu_Elements.Arbaletriers, False, Poutres(2 * d + 1).Longueur, _
                                                   Distance2points(X5, Y5, X3, Y3) / nbNodesFE(enu_Elements.Arbaletriers, MyParameters.nbElements)))
                        End If
                        If k < .nbNodes Then
                            Poutres(2 * d + 1).ElementsEF.Add(.nbElem)
                        End If
                        Poutres(2 * d + 1).ElementsEFAll.Add(.nbElem)
                    Next k
                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes
                        If k = ModeleEF_AlphaCr.nbNodes Then
                            'Renumeroation dans BiblothèqueModelite
                            ModeleEF_AlphaCr.AddElement(k, Poutres(2 * d + 1).NoeudsClefCr(1), Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, 0)
                        Else

                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                        nbTroncons(enu_Elements.Arbaletriers, False, Poutres(2 * d + 1).Longueur, _
                                                   Distance2points(X5, Y5, X3, Y3) / FE.nbNodesAlphaCr(1)))
                        End If
                        Poutres(2 * d + 1).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k
                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes
                        If k = ModeleModal.nbNodes Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, Poutres(2 * d + 1).NoeudsClefModal(1), Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, _
                                        nbTroncons(enu_Elements.Arbaletriers, False, Poutres(2 * d + 1).Longueur, _
                                                   Distance2points(X5, Y5, X3, Y3) / FE.nbNodesModal(1)))
                        End If
                        Poutres(2 * d + 1).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k
                    ' The local model stops at its last node and gets no link to the column.
                    For k = NoeudDebPoutreLocal To Poutres(2 * d + 1).ModeleEF.nbNodes - 1
                        'Long / Nb elements FE * Angle de la poutre
                        Poutres(2 * d + 1).ModeleEF.AddElement(k, k + 1, Poutres(2 * d + 1).Section.A, Poutres(2 * d + 1).Section.Iyy, 0)
                    Next k
                End If

                'Rigidite pout assemblage
                .RigiditeBarre(.nbElem - 1, 2, AssPoutrePoteau(2 * d + 1))
                ' AssPoutrePoteau(2 * d + 1) is applied with code 2 to the element before the last
                ' one added in each global model. In both branches the last element is the link to
                ' the column key node, so this is the last tapered or last straight element.
                ModeleEF_AlphaCr.RigiditeBarre(ModeleEF_AlphaCr.nbElem - 1, 2, AssPoutrePoteau(2 * d + 1))
                ModeleModal.RigiditeBarre(ModeleModal.nbElem - 1, 2, AssPoutrePoteau(2 * d + 1))

                Poutres(2 * d + 1).ModeleEF.RessortNoeud(1, AsPoutre)
                Poutres(2 * d + 1).ModeleEF.RessortNoeud(Poutres(2 * d + 1).ModeleEF.nbNodes, AsPoutre)
            Next d

            'Broken normal pour creer une decomposition en plein --> plus grande flexibilitee que
            'une continue

            'Parcours des elements
            For d = 0 To nbElementsPoteaux - 1


                'Type d'element = poutre
                PoutresPlancher(d).lModeleEFCreated = True

                'Init modele EF
                PoutresPlancher(d).ModeleEF = New Cls_ModeleEF


                'Type d'element = poteau Faitage
                PoteauxFaitage(d).lModeleEFCreated = True

                'Init modele EF
                PoteauxFaitage(d).ModeleEF = New Cls_ModeleEF

                'RAZ elements EF
                'Raz des elements
                PoutresPlancher(d).ElementsEF.Clear()
                ' Third pass, per span. The floor beam and the ridge post both get a new local
                ' model, empty lists and lModeleEFCreated set to True, whatever ElementEnTravee(d)
                ' says. Only the kind it names is then meshed, so a span with neither keeps empty
                ' lists.
                PoteauxFaitage(d).ElementsEF.Clear()

                PoutresPlancher(d).ElementsEFAll.Clear()
                PoteauxFaitage(d).ElementsEFAll.Clear()


                PoutresPlancher(d).ElementsModalAll.Clear()
                PoteauxFaitage(d).ElementsModalAll.Clear()


                PoutresPlancher(d).ElementsEFAlphaCrAll.Clear()
                PoteauxFaitage(d).ElementsEFAlphaCrAll.Clear()

                ' Floor beam. It is meshed between column d's Noeud X plus half that column's
                ' Section.H and column d + 1's minus half, at the beam's Noeud levels, with start
                ' flag True. Counters stay at the count before the call so the first pass can
                ' start at the column.
                If ElementEnTravee(d) = enu_ElementEnTravee.PoutrePlancher Then

                    'Config des poutres
                    NoeudDebPoutreEF = .nbNodes
                    ' NumEle and its AlphaCr and modal counterparts hold the first element each
                    ' model will add, so RigiditeBarre can reach the first end link afterwards.
                    NoeudDebPoutreLocal = 1
                    NumEle = .nbElem + 1

                    NoeudDebPoutreMo = ModeleModal.nbNodes
                    NumEle2 = ModeleModal.nbElem + 1

                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes
                    NumEle1Cr = ModeleEF_AlphaCr.nbElem + 1

                    'Creation des elements sous la poutre plancher
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(PoutresPlancher(d).Longueur, _
                                nbNodesFE(enu_Elements.Planchers, MyParameters.nbElements), True, True, _
                                PoutresPlancher(d).Noeud(0).X + (Poteaux(d).Section.H / 2), _
                                PoutresPlancher(d).Noeud(0).Y, _
                                PoutresPlancher(d).Noeud(1).X - (Poteaux(d + 1).Section.H / 2), _
                                PoutresPlancher(d).Noeud(1).Y)
                    ModeleEF_AlphaCr.VentileNode(PoutresPlancher(d).Longueur, _
                                FE.nbNodesAlphaCr(3), True, True, _
                                PoutresPlancher(d).Noeud(0).X + (Poteaux(d).Section.H / 2), _
                                PoutresPlancher(d).Noeud(0).Y, _
                                PoutresPlancher(d).Noeud(1).X - (Poteaux(d + 1).Section.H / 2), _
                                PoutresPlancher(d).Noeud(1).Y)
                    ModeleModal.VentileNode(PoutresPlancher(d).Longueur, _
                                FE.nbNodesModal(3), True, True, _
                                PoutresPlancher(d).Noeud(0).X + (Poteaux(d).Section.H / 2), _
                                PoutresPlancher(d).Noeud(0).Y, _
                                PoutresPlancher(d).Noeud(1).X - (Poteaux(d + 1).Section.H / 2), _
                                PoutresPlancher(d).Noeud(1).Y)
                    PoutresPlancher(d).ModeleEF.VentileNode(PoutresPlancher(d).Longueur, _
                                FE.nbNodesLocal(3), True, True, _
                                PoutresPlancher(d).Noeud(0).X + (Poteaux(d).Section.H / 2), _
                                PoutresPlancher(d).Noeud(0).Y, _
                                PoutresPlancher(d).Noeud(1).X - (Poteaux(d + 1).Section.H / 2), _
                                PoutresPlancher(d).Noeud(1).Y)

                    ' The loop runs one pass past each end. k = start joins key node 0 to the
                    ' first new node, and k = nbNodes joins the last new node to key node 1; both
                    ' get 0 and stay out of ElementsEF. Example: count 80 before, new nodes 81 to
                    ' 85 give key0-81, 81-82 up to 84-85, and 85-key1: six elements, four in
                    ' ElementsEF. Inner passes use the beam Longueur divided by the node count.
                    For k = NoeudDebPoutreEF To .nbNodes
                        If k = NoeudDebPoutreEF Then
                            .AddElement(PoutresPlancher(d).NoeudsClef(0), k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        ElseIf k = .nbNodes Then
                            .AddElement(k, PoutresPlancher(d).NoeudsClef(1), PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        Else
                            .AddElement(k, k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.Planchers, False, PoutresPlancher(d).Longueur, _
                                                   PoutresPlancher(d).Longueur / nbNodesFE(enu_Elements.Planchers, MyParameters.nbElements)))
                        End If

                        If k > NoeudDebPoutreEF And k < .nbNodes Then
                            PoutresPlancher(d).ElementsEF.Add(.nbElem)
                        End If
                        PoutresPlancher(d).ElementsEFAll.Add(.nbElem)
                    Next k


                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes
                        If k = NoeudDebPoutreCr Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(PoutresPlancher(d).NoeudsClefCr(0), k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        ElseIf k = ModeleEF_AlphaCr.nbNodes Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(k, PoutresPlancher(d).NoeudsClefCr(1), PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(k, k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.Planchers, False, PoutresPlancher(d).Longueur, _
                                                   PoutresPlancher(d).Longueur / FE.nbNodesAlphaCr(3)))
                        End If
                        PoutresPlancher(d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k


                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes
                        If k = NoeudDebPoutreMo Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(PoutresPlancher(d).NoeudsClefModal(0), k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        ElseIf k = ModeleModal.nbNodes Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, PoutresPlancher(d).NoeudsClefModal(1), PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.Planchers, False, PoutresPlancher(d).Longueur, _
                                                   PoutresPlancher(d).Longueur / FE.nbNodesModal(3)))
                        End If
                        PoutresPlancher(d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k

                    For k = NoeudDebPoutreLocal To PoutresPlancher(d).ModeleEF.nbNodes - 1
                        PoutresPlancher(d).ModeleEF.AddElement(k, k + 1, PoutresPlancher(d).Section.A, PoutresPlancher(d).Section.Iyy, 0)
                    Next k

                    'Rigidite articulee aux appuis de poteaux
                    .RigiditeBarre(NumEle, 2, AsPoutre)
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    ModeleEF_AlphaCr.RigiditeBarre(NumEle1Cr, 2, AsPoutre)
                    ' Both end links get AsPoutre in each global model: the first element with
                    ' code 2 and the last element, nbElem, with code 1.
                    ModeleModal.RigiditeBarre(NumEle2, 2, AsPoutre)

                    .RigiditeBarre(.nbElem, 1, AsPoutre)
                    ModeleEF_AlphaCr.RigiditeBarre(ModeleEF_AlphaCr.nbElem, 1, AsPoutre)
                    ModeleModal.RigiditeBarre(ModeleModal.nbElem, 1, AsPoutre)

                    PoutresPlancher(d).ModeleEF.RessortNoeud(1, AsPoutre)
                    PoutresPlancher(d).ModeleEF.RessortNoeud(PoutresPlancher(d).ModeleEF.nbNodes, AsPoutre)

                ElseIf ElementEnTravee(d) = enu_ElementEnTravee.PoteauFaitage Then

                    'Definition des Noeuds
                    NoeudDebPoutreEF = .nbNodes + 1
                    ' Ridge post. Unlike the other members, its counters start at nbNodes + 1, the
                    ' foot node its True start flag creates. That node becomes key node 0 and
                    ' later receives the Articule spring.
                    NoeudDebPoutreLocal = 1

                    NumEle = .nbElem + 1

                    NoeudDebPoutreMo = ModeleModal.nbNodes + 1
                    NumEle2 = ModeleModal.nbElem + 1

                    NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes + 1
                    NumEle1Cr = ModeleEF_AlphaCr.nbElem + 1

                    'Premier Noeud clef du poteau
                    PoteauxFaitage(d).NoeudsClef(0) = NoeudDebPoutreEF
                    PoteauxFaitage(d).NoeudsClefModal(0) = NoeudDebPoutreMo
                    ' The post is meshed from its Noeud(0) up to Noeud(1) lowered by half
                    ' Poutres(2 * d) Section.H / cos(Angle), so it stops below the ridge. The
                    ' loop's last pass links the top node to the ridge key node NoeudsClef(1), set
                    ' in the rafter pass.
                    PoteauxFaitage(d).NoeudsClefCr(0) = NoeudDebPoutreCr

                    'Creation des elements du poteau de faitage
                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .VentileNode(PoteauxFaitage(d).Longueur, _
                                nbNodesFE(enu_Elements.PoteauxFaitage, MyParameters.nbElements), True, True, _
                                PoteauxFaitage(d).Noeud(0).X, PoteauxFaitage(d).Noeud(0).Y, _
                                PoteauxFaitage(d).Noeud(1).X, PoteauxFaitage(d).Noeud(1).Y _
                                    - (Poutres(2 * d).Section.H / 2 / Math.Cos(Poutres(2 * d).Angle)))
                    ModeleEF_AlphaCr.VentileNode(PoteauxFaitage(d).Longueur, _
                                FE.nbNodesAlphaCr(4), True, True, _
                                PoteauxFaitage(d).Noeud(0).X, PoteauxFaitage(d).Noeud(0).Y, _
                                PoteauxFaitage(d).Noeud(1).X, PoteauxFaitage(d).Noeud(1).Y _
                                    - (Poutres(2 * d).Section.H / 2 / Math.Cos(Poutres(2 * d).Angle)))
                    ModeleModal.VentileNode(PoteauxFaitage(d).Longueur, _
                                FE.nbNodesModal(4), True, True, _
                                PoteauxFaitage(d).Noeud(0).X, PoteauxFaitage(d).Noeud(0).Y, _
                                PoteauxFaitage(d).Noeud(1).X, PoteauxFaitage(d).Noeud(1).Y _
                                    - (Poutres(2 * d).Section.H / 2 / Math.Cos(Poutres(2 * d).Angle)))

                    PoteauxFaitage(d).ModeleEF.VentileNode(PoteauxFaitage(d).Longueur, _
                        FE.nbNodesLocal(4), True, True, _
                        PoteauxFaitage(d).Noeud(0).X, PoteauxFaitage(d).Noeud(0).Y, _
                        PoteauxFaitage(d).Noeud(1).X, PoteauxFaitage(d).Noeud(1).Y _
                            - (Poutres(2 * d).Section.H / 2 / Math.Cos(Poutres(2 * d).Angle)))

                    ' k runs to nbNodes inclusive. Each earlier pass builds a meshed element and
                    ' moves NumEle to it, so after the loop NumEle is the last meshed element, not
                    ' the ridge link. Example: nodes 61 to 65 give 61-62 up to 64-65, then 65 to
                    ' the ridge key node with 0, outside ElementsEF.
                    For k = NoeudDebPoutreEF To .nbNodes
                        If k = .nbNodes Then
                            .AddElement(k, PoteauxFaitage(d).NoeudsClef(1), PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            .AddElement(k, k + 1, PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.PoteauxFaitage, False, PoteauxFaitage(d).Longueur, _
                                                   PoteauxFaitage(d).Longueur / nbNodesFE(enu_Elements.PoteauxFaitage, MyParameters.nbElements)))
                            NumEle = .nbElem
                        End If

                        If k < .nbNodes Then
                            PoteauxFaitage(d).ElementsEF.Add(.nbElem)
                        End If
                        PoteauxFaitage(d).ElementsEFAll.Add(.nbElem)
                    Next k


                    For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes
                        If k = ModeleEF_AlphaCr.nbNodes Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(k, PoteauxFaitage(d).NoeudsClefCr(1), PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleEF_AlphaCr.AddElement(k, k + 1, PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.PoteauxFaitage, False, PoteauxFaitage(d).Longueur, _
                                                   PoteauxFaitage(d).Longueur / FE.nbNodesAlphaCr(4)))
                            NumEle1Cr = ModeleEF_AlphaCr.nbElem

                        End If
                        PoteauxFaitage(d).ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                    Next k


                    For k = NoeudDebPoutreMo To ModeleModal.nbNodes
                        If k = ModeleModal.nbNodes Then
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, PoteauxFaitage(d).NoeudsClefModal(1), PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, 0)
                        Else
                            'Renumerotation si bibliothèque Modelite
                            'non utilisée pour ce projet
                            ModeleModal.AddElement(k, k + 1, PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, _
                                        nbTroncons(enu_Elements.PoteauxFaitage, False, PoteauxFaitage(d).Longueur, _
                                                   PoteauxFaitage(d).Longueur / FE.nbNodesModal(4)))
                            NumEle2 = ModeleModal.nbElem

                        End If
                        PoteauxFaitage(d).ElementsModalAll.Add(ModeleModal.nbElem)
                    Next k

                    For k = NoeudDebPoutreLocal To PoteauxFaitage(d).ModeleEF.nbNodes - 1
                        PoteauxFaitage(d).ModeleEF.AddElement(k, k + 1, PoteauxFaitage(d).Section.A, PoteauxFaitage(d).Section.Iyy, 0)
                    Next k

                    'Assemblage des poteaux faitage avec une rotule aux appuis
                    AsPoteauxFaitage.Type = enu_TypeAssemblage.Articule
                    ' The post foot gets an Articule assembly on key node 0 in the three global
                    ' models.
                    .RessortNoeud(PoteauxFaitage(d).NoeudsClef(0), AsPoteauxFaitage)
                    ModeleEF_AlphaCr.RessortNoeud(PoteauxFaitage(d).NoeudsClefCr(0), AsPoteauxFaitage)
                    ModeleModal.RessortNoeud(PoteauxFaitage(d).NoeudsClefModal(0), AsPoteauxFaitage)

                    'Renumerotation si bibliothèque Modelite
                    'non utilisée pour ce projet
                    .RigiditeBarre(NumEle, 2, AsPoutre)
                    ' AsPoutre goes with code 2 on NumEle, NumEle1Cr and NumEle2, each the last
                    ' meshed element below the ridge link in its model.
                    ModeleEF_AlphaCr.RigiditeBarre(NumEle1Cr, 2, AsPoutre)
                    ModeleModal.RigiditeBarre(NumEle2, 2, AsPoutre)

                    PoteauxFaitage(d).ModeleEF.RessortNoeud(1, AsPoutre)
                    PoteauxFaitage(d).ModeleEF.RessortNoeud(PoteauxFaitage(d).ModeleEF.nbNodes, AsPoutre)

                End If
            Next d


            'Creation du modele EF des acroteres
            AcrotereGauche.ModeleEF = New Cls_ModeleEF
            ' The acrotère models and lists are rebuilt on each call, so with MylAcrotere False
            ' they stay empty; lModeleEFCreated is only set to True when they are meshed.
            AcrotereGauche.ElementsEF.Clear()
            AcrotereGauche.ElementsEFAll.Clear()
            AcrotereGauche.ElementsModalAll.Clear()
            AcrotereGauche.ElementsEFAlphaCrAll.Clear()

            AcrotereDroite.ModeleEF = New Cls_ModeleEF
            AcrotereDroite.ElementsEF.Clear()
            AcrotereDroite.ElementsEFAll.Clear()
            AcrotereDroite.ElementsModalAll.Clear()
            AcrotereDroite.ElementsEFAlphaCrAll.Clear()

            If MylAcrotere Then

                'Definition des Noeuds
                AcrotereGauche.lModeleEFCreated = True
                ' Acrotère meshes use start flag False in the global models, continuing from the
                ' current last node. The new local model uses True. Key node 1 is the last node
                ' laid.
                NoeudDebPoutreEF = .nbNodes
                NoeudDebPoutreLocal = 1
                NoeudDebPoutreMo = ModeleModal.nbNodes
                NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes

                'creation des noeuds acrotere gauche
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                .VentileNode(AcrotereGauche.Longueur, _
                                    nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements), False, True, _
                                    AcrotereGauche.Noeud(0).X, AcrotereGauche.Noeud(0).Y, AcrotereGauche.Noeud(1).X, _
                                    AcrotereGauche.Noeud(1).Y)
                ModeleEF_AlphaCr.VentileNode(AcrotereGauche.Longueur, _
                                    FE.nbNodesAlphaCr(5), False, True, _
                                    AcrotereGauche.Noeud(0).X, AcrotereGauche.Noeud(0).Y, AcrotereGauche.Noeud(1).X, _
                                    AcrotereGauche.Noeud(1).Y)
                ModeleModal.VentileNode(AcrotereGauche.Longueur, _
                                    FE.nbNodesModal(5), False, True, _
                                    AcrotereGauche.Noeud(0).X, AcrotereGauche.Noeud(0).Y, AcrotereGauche.Noeud(1).X, _
                                    AcrotereGauche.Noeud(1).Y)
                AcrotereGauche.ModeleEF.VentileNode(AcrotereGauche.Longueur, _
                                    FE.nbNodesLocal(5), True, True, _
                                    AcrotereGauche.Noeud(0).X, AcrotereGauche.Noeud(0).Y, AcrotereGauche.Noeud(1).X, _
                                    AcrotereGauche.Noeud(1).Y)

                AcrotereGauche.NoeudsClef(1) = .nbNodes
                AcrotereGauche.NoeudsClefModal(1) = ModeleModal.nbNodes
                AcrotereGauche.NoeudsClefCr(1) = ModeleEF_AlphaCr.nbNodes


                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                For k = NoeudDebPoutreEF To .nbNodes - 1
                    ' The first pass replaces the element from the previous last node with one
                    ' from Poteaux(0).NoeudsClef(1), the top of the first column stub. This pass
                    ' passes enu_Elements.Acroteres to nbTroncons, the others pass
                    ' enu_Elements.Arbaletriers, and all use the acrotère Longueur divided by its
                    ' node count. Each element joins ElementsEF.
                    If k = NoeudDebPoutreEF Then
                        .AddElement(Poteaux(0).NoeudsClef(1), k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Acroteres, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements)))
                    Else
                        .AddElement(k, k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements)))
                    End If

                    AcrotereGauche.ElementsEF.Add(.nbElem)

                    AcrotereGauche.ElementsEFAll.Add(.nbElem)
                Next k

                For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                    If k = NoeudDebPoutreCr Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleEF_AlphaCr.AddElement(Poteaux(0).NoeudsClefCr(1), k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Acroteres, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / FE.nbNodesAlphaCr(5)))
                    Else
                        ModeleEF_AlphaCr.AddElement(k, k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / FE.nbNodesAlphaCr(5)))
                    End If
                    AcrotereGauche.ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                Next k

                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                    If k = NoeudDebPoutreMo Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleModal.AddElement(Poteaux(0).NoeudsClefModal(1), k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Acroteres, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / FE.nbNodesModal(5)))
                    Else
                        ModeleModal.AddElement(k, k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereGauche.Longueur, _
                                   AcrotereGauche.Longueur / FE.nbNodesModal(5)))
                    End If
                    AcrotereGauche.ElementsModalAll.Add(ModeleModal.nbElem)
                Next k


                For k = NoeudDebPoutreLocal To AcrotereGauche.ModeleEF.nbNodes - 1
                    AcrotereGauche.ModeleEF.AddElement(k, k + 1, AcrotereGauche.Section.A, AcrotereGauche.Section.Iyy, 0)
                Next k

                AcrotereGauche.ModeleEF.RessortNoeud(1, AsPoutre)
                AcrotereGauche.ModeleEF.RessortNoeud(AcrotereGauche.ModeleEF.nbNodes, AsPoutre)


                'Acrotere droit
                AcrotereDroite.lModeleEFCreated = True
                ' Right acrotère. It follows the same scheme, anchored on the last column's top
                ' key node.
                NoeudDebPoutreEF = .nbNodes
                NoeudDebPoutreLocal = 1
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                NoeudDebPoutreMo = ModeleModal.nbNodes
                NoeudDebPoutreCr = ModeleEF_AlphaCr.nbNodes

                'creation des noeuds acrotere droite
                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                .VentileNode(AcrotereDroite.Longueur, _
                                    nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements), False, True, _
                                    AcrotereDroite.Noeud(0).X, AcrotereDroite.Noeud(0).Y, AcrotereDroite.Noeud(1).X, _
                                    AcrotereDroite.Noeud(1).Y)
                ModeleEF_AlphaCr.VentileNode(AcrotereDroite.Longueur, _
                                    FE.nbNodesAlphaCr(5), False, True, _
                                    AcrotereDroite.Noeud(0).X, AcrotereDroite.Noeud(0).Y, AcrotereDroite.Noeud(1).X, _
                                    AcrotereDroite.Noeud(1).Y)
                ModeleModal.VentileNode(AcrotereDroite.Longueur, _
                                    FE.nbNodesModal(5), False, True, _
                                    AcrotereDroite.Noeud(0).X, AcrotereDroite.Noeud(0).Y, AcrotereDroite.Noeud(1).X, _
                                    AcrotereDroite.Noeud(1).Y)
                AcrotereDroite.ModeleEF.VentileNode(AcrotereDroite.Longueur, _
                                    FE.nbNodesLocal(5), True, True, _
                                    AcrotereDroite.Noeud(0).X, AcrotereDroite.Noeud(0).Y, AcrotereDroite.Noeud(1).X, _
                                    AcrotereDroite.Noeud(1).Y)

                AcrotereDroite.NoeudsClef(1) = .nbNodes
                AcrotereDroite.NoeudsClefModal(1) = ModeleModal.nbNodes
                AcrotereDroite.NoeudsClefCr(1) = ModeleEF_AlphaCr.nbNodes

                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                For k = NoeudDebPoutreEF To .nbNodes - 1
                    ' Here every nbTroncons call, the first one included, passes
                    ' enu_Elements.Arbaletriers with the right acrotère's Longueur divided by its
                    ' node count.
                    If k = NoeudDebPoutreEF Then
                        'Renumerotation si bibliothèque Modelite
                        .AddElement(Poteaux(Poteaux.Count - 1).NoeudsClef(1), k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements)))
                    Else
                        .AddElement(k, k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / nbNodesFE(enu_Elements.Acroteres, MyParameters.nbElements)))
                    End If

                    AcrotereDroite.ElementsEF.Add(.nbElem)

                    AcrotereDroite.ElementsEFAll.Add(.nbElem)
                Next k

                For k = NoeudDebPoutreCr To ModeleEF_AlphaCr.nbNodes - 1
                    If k = NoeudDebPoutreCr Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleEF_AlphaCr.AddElement(Poteaux(Poteaux.Count - 1).NoeudsClefCr(1), k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / FE.nbNodesAlphaCr(5)))
                    Else
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleEF_AlphaCr.AddElement(k, k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / FE.nbNodesAlphaCr(5)))
                    End If

                    AcrotereDroite.ElementsEFAlphaCrAll.Add(ModeleEF_AlphaCr.nbElem)
                Next k

                'Renumerotation si bibliothèque Modelite
                'non utilisée pour ce projet
                For k = NoeudDebPoutreMo To ModeleModal.nbNodes - 1
                    If k = NoeudDebPoutreMo Then
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleModal.AddElement(Poteaux(Poteaux.Count - 1).NoeudsClefModal(1), k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / FE.nbNodesModal(5)))
                    Else
                        'Renumerotation si bibliothèque Modelite
                        'non utilisée pour ce projet
                        ModeleModal.AddElement(k, k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, _
                                   nbTroncons(enu_Elements.Arbaletriers, False, AcrotereDroite.Longueur, _
                                   AcrotereDroite.Longueur / FE.nbNodesModal(5)))
                    End If

                    AcrotereDroite.ElementsModalAll.Add(ModeleModal.nbElem)
                Next k

                For k = NoeudDebPoutreLocal To AcrotereDroite.ModeleEF.nbNodes - 1
                    AcrotereDroite.ModeleEF.AddElement(k, k + 1, AcrotereDroite.Section.A, AcrotereDroite.Section.Iyy, 0)
                Next k
                ' The local acrotère models are pinned at both ends with AsPoutre, like every
                ' local model this method meshes.
                AcrotereDroite.ModeleEF.RessortNoeud(1, AsPoutre)
                AcrotereDroite.ModeleEF.RessortNoeud(AcrotereDroite.ModeleEF.nbNodes, AsPoutre)
            End If

        End With


    End Sub


#End Region

End Class
