' Holds the output of a 2D frame finite-element analysis: node displacements and reactions,
' internal forces at points along each bar, and per-case convergence data. It turns that output
' into values for a single FE case or for a load combination. The single-case readers
' (DeplacementNode, ReactionNode, Sollicitations) index the stored arrays directly. The
' combination readers loop over the active load cases and map each one to an FE case number. They
' weight each case by the absolute combination coefficient and sum the single-case results.
' SaveResultsFE and OpenResultsFE write and read the same fields in the same order, so a change to
' one must be mirrored in the other.
Imports DllNET_Analys2D

Public Class Cls_ResultatsEF

    ''' <summary>
    ''' DEPT and REACT are indexed as (FE case, component 1 to 3, node), where components 1, 2 and 3
    ''' are X, Y and rotation or moment Z. Every reader here uses cases and nodes from 1 upward.
    ''' </summary>
    Public OUT_NOEUDS As Analys2D.RES_NOEUDS 'résultats de la méthode FE
    ''' <summary>
    ''' The bar arrays are indexed per FE case and bar. NSINT gives the number of point slots,
    ''' NSINTRI the point index in each slot, XF the relative abscissa and SOLLIC the forces N, V
    ''' and M (components 1 to 3) at each point.
    ''' </summary>
    Public OUT_BARRES As Analys2D.RES_BARRES
    ''' <summary>
    ''' NCAS is the number of FE cases. The per-case arrays CONVERGEANA, CONVERGEACR and ALPHACR are
    ''' read from index 1 to NCAS.
    ''' </summary>
    Public TYPE_ANALYSE As Analys2D.TYPE_ANALYSE
    ''' <summary>
    ''' A value of 0 means no error, which is what AnalysisCompleted tests.
    ''' </summary>
    Public CodErr As Integer
    Public TextErr As String


    ''' <summary>
    ''' Starts with zero FE cases, so IsConvergent returns True and AnalysisCompleted depends only
    ''' on the error code until results are loaded.
    ''' </summary>
    Public Sub New()
        Me.TYPE_ANALYSE.NCAS = 0
    End Sub

    ''' <summary>
    ''' Builds an independent copy of another result set.
    ''' </summary>
    Public Sub New(MyModeleEF As Cls_ResultatsEF)
        Me.CodErr = MyModeleEF.CodErr
        Me.TextErr = MyModeleEF.TextErr

        ' Each array that exists is cloned into a new array, so the copy's results can be changed
        ' without touching the source. Arrays that are Nothing in the source are left unset here.
        If MyModeleEF.OUT_NOEUDS.REACT IsNot Nothing Then Me.OUT_NOEUDS.REACT = MyModeleEF.OUT_NOEUDS.REACT.Clone
        If MyModeleEF.OUT_NOEUDS.DEPT IsNot Nothing Then Me.OUT_NOEUDS.DEPT = MyModeleEF.OUT_NOEUDS.DEPT.Clone

        If MyModeleEF.OUT_BARRES.NSINT IsNot Nothing Then Me.OUT_BARRES.NSINT = MyModeleEF.OUT_BARRES.NSINT.Clone
        If MyModeleEF.OUT_BARRES.NSINTRI IsNot Nothing Then Me.OUT_BARRES.NSINTRI = MyModeleEF.OUT_BARRES.NSINTRI.Clone
        If MyModeleEF.OUT_BARRES.JSOLM IsNot Nothing Then Me.OUT_BARRES.JSOLM = MyModeleEF.OUT_BARRES.JSOLM.Clone
        If MyModeleEF.OUT_BARRES.SOLLIC IsNot Nothing Then Me.OUT_BARRES.SOLLIC = MyModeleEF.OUT_BARRES.SOLLIC.Clone
        If MyModeleEF.OUT_BARRES.XF IsNot Nothing Then Me.OUT_BARRES.XF = MyModeleEF.OUT_BARRES.XF.Clone
        If MyModeleEF.OUT_BARRES.ROTEX IsNot Nothing Then Me.OUT_BARRES.ROTEX = MyModeleEF.OUT_BARRES.ROTEX.Clone
        If MyModeleEF.OUT_BARRES.OMT IsNot Nothing Then Me.OUT_BARRES.OMT = MyModeleEF.OUT_BARRES.OMT.Clone

        ' NCAS and CONSTANTMATRIX are copied as plain values. The remaining analysis settings
        ' follow the same clone-if-present rule as the result arrays.
        Me.TYPE_ANALYSE.NCAS = MyModeleEF.TYPE_ANALYSE.NCAS
        If MyModeleEF.TYPE_ANALYSE.NBITERSOMAX IsNot Nothing Then Me.TYPE_ANALYSE.NBITERSOMAX = MyModeleEF.TYPE_ANALYSE.NBITERSOMAX.Clone
        If MyModeleEF.TYPE_ANALYSE.SECONDORDRE IsNot Nothing Then Me.TYPE_ANALYSE.SECONDORDRE = MyModeleEF.TYPE_ANALYSE.SECONDORDRE.Clone
        If MyModeleEF.TYPE_ANALYSE.TOLERSO IsNot Nothing Then Me.TYPE_ANALYSE.TOLERSO = MyModeleEF.TYPE_ANALYSE.TOLERSO.Clone
        Me.TYPE_ANALYSE.CONSTANTMATRIX = MyModeleEF.TYPE_ANALYSE.CONSTANTMATRIX
        If MyModeleEF.TYPE_ANALYSE.CONVERGEANA IsNot Nothing Then Me.TYPE_ANALYSE.CONVERGEANA = MyModeleEF.TYPE_ANALYSE.CONVERGEANA.Clone
        If MyModeleEF.TYPE_ANALYSE.CONVERGEACR IsNot Nothing Then Me.TYPE_ANALYSE.CONVERGEACR = MyModeleEF.TYPE_ANALYSE.CONVERGEACR.Clone
        If MyModeleEF.TYPE_ANALYSE.ALPHACR IsNot Nothing Then Me.TYPE_ANALYSE.ALPHACR = MyModeleEF.TYPE_ANALYSE.ALPHACR.Clone
    End Sub

    Public ReadOnly Property CodeErreur As Integer
        Get
            Return Me.CodErr
        End Get
    End Property
    Public ReadOnly Property TextErreur As String
        Get
            Return Me.TextErr
        End Get
    End Property
    ''' <summary>
    ''' Scans CONVERGEANA from case 1 to NCAS and stops at the first False; index 0 is never read.
    ''' With NCAS at 0 the loop does not run and the result is True. When NCAS is above 0,
    ''' CONVERGEANA must hold at least NCAS + 1 entries.
    ''' </summary>
    Public ReadOnly Property IsConvergent As Boolean
        Get
            Dim conv As Boolean = True
            For i As Integer = 1 To Me.TYPE_ANALYSE.NCAS
                If Me.TYPE_ANALYSE.CONVERGEANA(i) = False Then
                    conv = False
                    Exit For
                End If
            Next
            Return conv
        End Get
    End Property
    ''' <summary>
    ''' An analysis counts as complete only when the error code is 0 and every case converged.
    ''' SaveResultsFE uses this to decide whether the full result arrays are written.
    ''' </summary>
    Public Function AnalysisCompleted() As Boolean
        If Me.CodeErreur = 0 AndAlso Me.IsConvergent = True Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Permet de récupérer le déplacement réel d'un noeud EF
    ''' </summary>
    ''' <param name="iCas">Numéro du cas EF (n° chargement U, W ou iCombinaison + nbchargés)</param>
    ''' <param name="iNode">Numéro du noeud EF</param>
    ''' <param name="q">Facteur de longueur à appliquer</param>
    ''' <param name="dX">Déplacement suivant X</param>
    ''' <param name="dY">Déplacement suivant Y</param>
    ''' <param name="rZ">Rotation suivant Z</param>
    ''' <remarks></remarks>
    Public Sub DeplacementNode(iCas As Integer, iNode As Integer, q As Double, ByRef dX As Double, ByRef dY As Double, ByRef rZ As Double)
        ' Each component is multiplied by q, the rotation included. Any result whose magnitude
        ' falls below Constants.ZERO is snapped to exactly 0, so numerical residue does not reach
        ' the caller.
        dX = q * Me.OUT_NOEUDS.DEPT(iCas, 1, iNode) : If System.Math.Abs(dX) < Constants.ZERO Then dX = 0.0#
        dY = q * Me.OUT_NOEUDS.DEPT(iCas, 2, iNode) : If System.Math.Abs(dY) < Constants.ZERO Then dY = 0.0#
        rZ = q * Me.OUT_NOEUDS.DEPT(iCas, 3, iNode) : If System.Math.Abs(rZ) < Constants.ZERO Then rZ = 0.0#
    End Sub
    ''' <summary>
    ''' Permet de récupérer le déplacement réel d'un noeud EF depuis une combinaison
    ''' </summary>
    ''' <param name="MyCombinaisons"></param>
    ''' <param name="iCombinaison">Numéro de la combinaison à considérer</param>
    ''' <param name="MyCasCharges"></param>
    ''' <param name="iNode">Numéro du noeud EF</param>
    ''' <param name="q">Facteur de longueur à appliquer</param>
    ''' <param name="dX">Déplacement suivant X</param>
    ''' <param name="dY">Déplacement suivant Y</param>
    ''' <param name="rZ">Rotation suivant Z</param>
    ''' <remarks></remarks>
    Public Sub DeplacementNodeComb(MyCombinaisons As List(Of Cls_Combinaison), iCombinaison As Integer, MyCasCharges As List(Of Cls_CasDeCharges), iNode As Integer, q As Double, ByRef dX As Double, ByRef dY As Double, ByRef rZ As Double, Optional lQseul As Boolean = False)
        ' The outputs are reset because the loop below adds each case's contribution into them.
        dX = 0.0#
        dY = 0.0#
        rZ = 0.0#
        Dim coef As Double, dXT As Double, dYT As Double, rZT As Double
        Dim k As Integer = 0, j As Integer = 0, m As Integer = 0, nbSEISME As Integer = 0, iCb As Integer
        'phase 1 : On compte le nombre de séismes dans la combinaison
        For iCb = 0 To iCombinaison
            ' Counts the active seismic combinations from index 0 up to and including
            ' iCombinaison. This count is the position of the requested combination among the
            ' seismic FE cases. MyCombinaisons must contain index iCombinaison.
            If MyCombinaisons(iCb).lActive AndAlso MyCombinaisons(iCb).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then nbSEISME += 1
        Next
        'phase 2 : on récupère les resultats EF
        For iChCP = 0 To MyCasCharges.Count - 1
            If Not MyCasCharges(iChCP).lActive Then Continue For
            ' In a non-seismic combination, a seismic load case is dropped entirely and k is not
            ' advanced for it.
            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme AndAlso MyCombinaisons(iCombinaison).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then Continue For
            ' k is the FE case number: each active static case takes the next number, and a
            ' seismic case jumps by nbSEISME. Example: active cases G, Q, E (E seismic) and
            ' combinations 0 static, 1 and 2 seismic. For combination 2, nbSEISME is 2, so G reads
            ' case 1, Q case 2 and E case 2 + 2 = 4. For combination 1, E reads case 3.
            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme Then k += nbSEISME Else k += 1
            ' With lQseul, the first load case (index 0) is skipped only after k has counted it,
            ' so later cases still read their own FE case numbers.
            If lQseul = True AndAlso iChCP <= 0 Then Continue For
            ' Taking the absolute value means the sign of the combination factor is never applied
            ' to the results.
            coef = System.Math.Abs(CoefCombination(MyCombinaisons(iCombinaison), MyCasCharges, iChCP, False))
            ' In a seismic combination whose AlphaCr is at least 5 and below 10, the seismic
            ' contribution is amplified by 1 / (1 - 1/AlphaCr). For example, AlphaCr = 8 gives a
            ' divisor of 0.875, so a coefficient of 1.0 becomes about 1.143. The lower bound keeps
            ' the divisor at 0.8 or more, and an AlphaCr outside the range leaves the coefficient
            ' unchanged.
            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme AndAlso MyCombinaisons(iCombinaison).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME _
                AndAlso IsSmaller(MyCombinaisons(iCombinaison).AlphaCr, 10.0#) AndAlso IsGreaterOrEqual(MyCombinaisons(iCombinaison).AlphaCr, 5.0#) Then
                     coef = coef / (1.0# - 1.0# / MyCombinaisons(iCombinaison).AlphaCr)
            End If
            ' Scaling by q and zero snapping happen per case inside DeplacementNode, before the
            ' case is weighted by coef.
            Me.DeplacementNode(k, iNode, q, dXT, dYT, rZT)
            dX += dXT * coef
            dY += dYT * coef
            rZ += rZT * coef
        Next
    End Sub
    ''' <summary>
    ''' Permet de récupérer les réactions réelles appliquées à un noeud Fe
    ''' </summary>
    ''' <param name="iCasEF">Numéro de cas EF</param>
    ''' <param name="iNode">Numéro du noeud EF</param>
    ''' <param name="RX">Effort suivant X</param>
    ''' <param name="RY">Effort suivant Y</param>
    ''' <param name="MZ">Moment suivant Z</param>
    ''' <remarks></remarks>
    Public Sub ReactionNode(iCasEF As Integer, iNode As Integer, ByRef RX As Double, ByRef RY As Double, ByRef MZ As Double)
        ' Uses the same layout as DEPT, with force X, force Y and moment Z as components 1 to 3,
        ' each snapped to 0 below Constants.ZERO. No scale factor is applied, unlike
        ' DeplacementNode.
        RX = Me.OUT_NOEUDS.REACT(iCasEF, 1, iNode) : If System.Math.Abs(RX) < Constants.ZERO Then RX = 0.0#
        RY = Me.OUT_NOEUDS.REACT(iCasEF, 2, iNode) : If System.Math.Abs(RY) < Constants.ZERO Then RY = 0.0#
        MZ = Me.OUT_NOEUDS.REACT(iCasEF, 3, iNode) : If System.Math.Abs(MZ) < Constants.ZERO Then MZ = 0.0#
    End Sub
    ''' <summary>
    ''' Permet de récupérer les réactions réelles appliquées à un noeud Fe Pour une combinaison
    ''' </summary>
    ''' <param name="MyCombinaisons"></param>
    ''' <param name="iCombinaison">Numéro de la combinaison à considérer</param>
    ''' <param name="MyCasCharges"></param>
    ''' <param name="iNode">Numéro du noeud EF</param>
    ''' <param name="RX">Effort suivant X</param>
    ''' <param name="RY">Effort suivant Y</param>
    ''' <param name="MZ">Moment suivant Z</param>
    ''' <remarks></remarks>
    Public Sub ReactionNodeComb(MyCombinaisons As List(Of Cls_Combinaison), iCombinaison As Integer, MyCasCharges As List(Of Cls_CasDeCharges), iNode As Integer, ByRef RX As Double, ByRef RY As Double, ByRef MZ As Double)
        ' The outputs are reset because the loop accumulates weighted reactions into them.
        RX = 0.0#
        RY = 0.0#
        MZ = 0.0#
        Dim coef As Double, RXT As Double, RYT As Double, MZT As Double, k As Integer = 0, j As Integer = 0, m As Integer = 0, nbSEISME As Integer = 0, iCb As Integer
        'phase 1 : On compte le nombre de séismes dans la combinaison
        For iCb = 0 To iCombinaison
            ' Counts the active seismic combinations up to iCombinaison, the same count
            ' DeplacementNodeComb uses to place seismic FE cases.
            If MyCombinaisons(iCb).lActive AndAlso MyCombinaisons(iCb).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then nbSEISME += 1
        Next
        'phase 2 : on récupère les resultats EF
        For iChCP = 0 To MyCasCharges.Count - 1
            If Not MyCasCharges(iChCP).lActive Then Continue For
            ' A seismic load case contributes nothing to a non-seismic combination and does not
            ' advance m.
            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme AndAlso MyCombinaisons(iCombinaison).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then Continue For
            coef = System.Math.Abs(CoefCombination(MyCombinaisons(iCombinaison), MyCasCharges, iChCP, False))
            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme Then
                ' m follows the same FE case numbering as k in DeplacementNodeComb. There is no
                ' lQseul option here, so every active case that passes the filters contributes.
                m += nbSEISME
                If IsSmaller(MyCombinaisons(iCombinaison).AlphaCr, 10.0#) AndAlso IsGreaterOrEqual(MyCombinaisons(iCombinaison).AlphaCr, 5.0#) Then _
                        coef = coef / (1.0# - 1.0# / MyCombinaisons(iCombinaison).AlphaCr)
            Else
                m += 1
            End If
            Me.ReactionNode(m, iNode, RXT, RYT, MZT)
            RX += RXT * coef
            RY += RYT * coef
            MZ += MZT * coef
        Next
    End Sub
    ''' <summary>
    ''' Permet de récupérer l'angle de rotation de la plastification
    ''' </summary>
    ''' <param name="iCasEF">Numéro de cas EF</param>
    ''' <param name="iBarreEF">Numéro de la poutre EF</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PhiBarre(iCasEF As Integer, iBarreEF As Integer) As Double
        ' Returns the stored OMT value for the case and bar as is, with no zero snapping.
        Return Me.OUT_BARRES.OMT(iCasEF, iBarreEF)
    End Function
    ''' <summary>
    ''' Permet de relever les sollicitations réelles le long d'un élément Fe
    ''' </summary>
    ''' <param name="MyModeleEF">Instance du modèle EF</param>
    ''' <param name="iCasEF">Numéro de cas EF</param>
    ''' <param name="iBarre">Numéro de la barre EF</param>
    ''' <param name="Nodes">Liste des noeuds le long de la barre EF</param>
    ''' <param name="XF">Abscisse de chaque noued sur la poutre</param>
    ''' <param name="NEd">Effort normal</param>
    ''' <param name="VEd">Effort tranchant</param>
    ''' <param name="MEd">Moment fléchissant</param>
    ''' <param name="U">Flèche transversale locale (propre à la poutre)</param>
    ''' <param name="V">Flèche axiale locale (propre à la poutre)</param>
    ''' <param name="VP">Rotation de la poutre</param>
    ''' <param name="Rmax">Effort maximums sur la barre</param>
    ''' <remarks></remarks>
    Public Sub Sollicitations(MyModeleEF As Cls_ModeleEF, iCasEF As Integer, iBarre As Integer, ByRef Nodes As PointD(), ByRef XF As Double(), ByRef NEd As Double(), ByRef VEd As Double(), ByRef MEd As Double(), ByRef U As Double(), ByRef V As Double(), ByRef VP As Double(), ByRef Rmax As Double())
        Dim alpha As Double, nbNode As Integer = 0, l As Double, Ti As Double, Tj As Double
        Dim UT As Double(), VT As Double(), VPT As Double()
        Dim list As List(Of Integer), i As Integer

        ' The bar angle alpha is used both to place points in global coordinates and to project
        ' displacements between global and local axes.
        alpha = MyModeleEF.AngleBarre(iBarre)
        list = New List(Of Integer)
        ' Rmax is reallocated to zeros on every call. Slots 1 to 4 are filled below and slot 0 is
        ' unused.
        ReDim Rmax(4)
        ' Walks the NSINT stored slots of the bar. Only positive point indices not yet seen
        ' produce an output point, so each distinct point appears once, in storage order. The
        ' output arrays are 1-based with slot 0 unused. If no slot qualifies, the ByRef arrays are
        ' left as the caller passed them.
        For i = 1 To Me.OUT_BARRES.NSINT(iCasEF, iBarre)

            If Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre) > 0 AndAlso Not list.Contains(Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre)) Then
                nbNode += 1
                list.Add(Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre))
                ' The first accepted point allocates fresh arrays, discarding whatever the caller
                ' passed in. Each later point grows every array by one and keeps the earlier
                ' values.
                If nbNode = 1 Then
                    ReDim Nodes(1)
                    ReDim XF(1)
                    ReDim NEd(1)
                    ReDim VEd(1)
                    ReDim MEd(1)
                    ReDim U(1)
                    ReDim V(1)
                    ReDim VP(1)
                    ReDim UT(1)
                    ReDim VT(1)
                    ReDim VPT(1)
                Else
                    ReDim Preserve Nodes(nbNode)
                    ReDim Preserve XF(nbNode)
                    ReDim Preserve NEd(nbNode)
                    ReDim Preserve VEd(nbNode)
                    ReDim Preserve MEd(nbNode)
                    ReDim Preserve U(nbNode)
                    ReDim Preserve V(nbNode)
                    ReDim Preserve VP(nbNode)
                    ReDim Preserve UT(nbNode)
                    ReDim Preserve VT(nbNode)
                    ReDim Preserve VPT(nbNode)

                End If

                ' The abscissa from the bar's first node is the stored relative value times the
                ' bar length. For example, a length of 5 and a stored 0.4 give 2.0.
                XF(nbNode) = MyModeleEF.LongueurBarre(iBarre) * Me.OUT_BARRES.XF(iCasEF, Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre), iBarre)

                ' Point coordinates are found by moving XF along the bar direction alpha from the
                ' bar's first connected node.
                Nodes(nbNode).X = MyModeleEF(MyModeleEF.ConnecElem(iBarre, 1)) + System.Math.Cos(alpha) * XF(nbNode)
                Nodes(nbNode).Y = MyModeleEF.yNode(MyModeleEF.ConnecElem(iBarre, 1)) + System.Math.Sin(alpha) * XF(nbNode)

                ' The axial force is stored with the opposite sign and is negated here; shear and
                ' moment are taken as stored.
                NEd(nbNode) = -Me.OUT_BARRES.SOLLIC(iCasEF, 1, Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre), iBarre)
                VEd(nbNode) = Me.OUT_BARRES.SOLLIC(iCasEF, 2, Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre), iBarre)
                MEd(nbNode) = Me.OUT_BARRES.SOLLIC(iCasEF, 3, Me.OUT_BARRES.NSINTRI(iCasEF, i, iBarre), iBarre)

                If nbNode = 1 Then
                    ' At the first point, the local axial (UT) and transverse (VT) displacements
                    ' are the first node's global displacement rotated by -alpha. The rotation VPT
                    ' is the node rotation.
                    UT(nbNode) = Me.OUT_NOEUDS.DEPT(iCasEF, 2, MyModeleEF.ConnecElem(iBarre, 1)) * System.Math.Sin(alpha) + Me.OUT_NOEUDS.DEPT(iCasEF, 1, MyModeleEF.ConnecElem(iBarre, 1)) * System.Math.Cos(alpha)
                    VT(nbNode) = Me.OUT_NOEUDS.DEPT(iCasEF, 2, MyModeleEF.ConnecElem(iBarre, 1)) * System.Math.Cos(alpha) + Me.OUT_NOEUDS.DEPT(iCasEF, 1, MyModeleEF.ConnecElem(iBarre, 1)) * System.Math.Sin(-alpha)
                    VPT(nbNode) = Me.OUT_NOEUDS.DEPT(iCasEF, 3, MyModeleEF.ConnecElem(iBarre, 1))

                    ' Rotating back by alpha means that, at the first point, U and V equal the
                    ' node's global X and Y displacements.
                    U(nbNode) = UT(nbNode) * System.Math.Cos(alpha) + VT(nbNode) * System.Math.Sin(-alpha)
                    V(nbNode) = UT(nbNode) * System.Math.Sin(alpha) + VT(nbNode) * System.Math.Cos(alpha)
                    VP(nbNode) = VPT(nbNode)
                Else
                    ' Each later point is integrated from the previous point over the segment
                    ' length l, assuming N and V vary linearly. Ti and Tj are the negated slopes
                    ' of N and V over the segment.
                    l = XF(nbNode) - XF(nbNode - 1)

                    Ti = -(NEd(nbNode) - NEd(nbNode - 1)) / l
                    ' The axial increment is the integral of N over the segment divided by E*A.
                    ' For example, l = 2 with N going from 10 to 6 gives Ti = 2 and a numerator of
                    ' 2*4/2 + 10*2 = 24.
                    UT(nbNode) = (Ti * l ^ 2 / 2 + NEd(nbNode - 1) * l) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.SECT(iBarre)) + UT(nbNode - 1)

                    Tj = -(VEd(nbNode) - VEd(nbNode - 1)) / l
                    ' Transverse deflection uses bending stiffness E*XIN. The l^4/24, l^3/6 and
                    ' l^2/2 terms integrate the linear load, the shear and the moment, and the
                    ' previous rotation adds VPT*l. VPT(nbNode) is computed after VT because the
                    ' deflection needs the previous rotation.
                    VT(nbNode) = (Tj * l ^ 4 / 24 - VEd(nbNode - 1) * l ^ 3 / 6 + MEd(nbNode - 1) * l ^ 2 / 2) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarre)) + VPT(nbNode - 1) * l + VT(nbNode - 1)
                    VPT(nbNode) = (Tj * l ^ 3 / 6 - VEd(nbNode - 1) * l ^ 2 / 2 + MEd(nbNode - 1) * l) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarre)) + VPT(nbNode - 1)

                    ' Output values are rotated back to global X and Y, while UT, VT and VPT keep
                    ' local values for the next segment.
                    U(nbNode) = UT(nbNode) * System.Math.Cos(alpha) + VT(nbNode) * System.Math.Sin(-alpha)
                    V(nbNode) = UT(nbNode) * System.Math.Sin(alpha) + VT(nbNode) * System.Math.Cos(alpha)
                    VP(nbNode) = VPT(nbNode)

                End If
                'Rmax
                If Math.Abs(NEd(nbNode)) > Math.Abs(Rmax(1)) OrElse nbNode = 1 Then Rmax(1) = NEd(nbNode)
                ' Each slot keeps the signed value of largest magnitude: 1 for N, 2 for V, 3 for M
                ' and 4 for displacement. The nbNode = 1 test seeds every slot from the first
                ' point.
                If Math.Abs(VEd(nbNode)) > Math.Abs(Rmax(2)) OrElse nbNode = 1 Then Rmax(2) = VEd(nbNode)
                If Math.Abs(MEd(nbNode)) > Math.Abs(Rmax(3)) OrElse nbNode = 1 Then Rmax(3) = MEd(nbNode)
                If Math.Abs(U(nbNode)) > Math.Abs(Rmax(4)) OrElse nbNode = 1 Then Rmax(4) = U(nbNode)
                If Math.Abs(V(nbNode)) > Math.Abs(Rmax(4)) OrElse nbNode = 1 Then Rmax(4) = V(nbNode)
            End If
        Next
    End Sub

    ''' <summary>Permet de relever les sollicitations réelles le long d'un élément Fe pour une combinaison </summary>
    ''' <param name="MyModeleEF">Instance du modèle EF</param>
    ''' <param name="MyCombinaisons">Liste de combinaison</param>
    ''' <param name="iCombinaison">Permet de récupérer l'indice de la combinaison</param>
    ''' <param name="MyCasCharges">Liste des Cas de charge </param>
    ''' <param name="iBarreEF">Numéro de la barre EF</param>
    ''' <param name="Nodes">Liste des noeuds le long de la barre EF</param>
    ''' <param name="XF">Abscisse de chaque noued sur la poutre</param>
    ''' <param name="NEd">Effort normal</param>
    ''' <param name="VEd">Effort tranchant</param>
    ''' <param name="MEd">Moment fléchissant</param>
    ''' <param name="U">Flèche transversale déplacement globale</param>
    ''' <param name="V">Flèche axiale déplacement globale</param>
    ''' <param name="VP">Rotation de la poutre</param>
    ''' <remarks></remarks>
    Public Sub SollicitationsComb(MyModeleEF As Cls_ModeleEF, MyCombinaisons As List(Of Cls_Combinaison), iCombinaison As Integer, MyCasCharges As List(Of Cls_CasDeCharges), iBarreEF As Integer, ByRef Nodes As PointD(), ByRef XF As Double(), ByRef NEd As Double(), ByRef VEd As Double(), ByRef MEd As Double(), ByRef U As Double(), ByRef V As Double(), ByRef VP As Double(), ByRef Rmax As Double(), Optional lQSeul As Boolean = False)

        Dim alpha As Double, coef As Double, k As Integer
        Dim dX As Double, l As Double, Ti As Double
        Dim i As Integer, j As Integer, nbNode0 As Integer
        Dim XFT() As Double, NEdT() As Double, VEdT() As Double, MEdT() As Double, RmaxT() As Double
        Dim UT As Double, VT As Double, VPT As Double
        Dim NodesT() As PointD
        Dim Tyi As Double
        Dim UFB() As Double, VFB() As Double, VPFB() As Double
        Dim iCasEF As Integer = 0, debI As Short = 0, iCb As Integer, nbSEISME As Integer, iChCP As Integer

        'récupération des résultats EF
        XFT = Nothing : NodesT = Nothing : NEdT = Nothing : VEdT = Nothing : MEdT = Nothing : VPFB = Nothing : UFB = Nothing : VFB = Nothing : RmaxT = Nothing

        ' i is the upper bound of the accumulated arrays; 0 means no load case has contributed
        ' yet.
        i = 0
        alpha = MyModeleEF.AngleBarre(iBarreEF)

        ' With lQSeul, load cases below debI are skipped after iCasEF has been advanced, so
        ' later cases keep their numbers.
        iCasEF = 0 : debI = 0 : If lQSeul = True Then debI = 1
        'phase 1 : On compte le nombre de séismes dans la combinaison
        nbSEISME = 0
        ' Counts the active seismic combinations up to iCombinaison, as the other combination
        ' readers do.
        For iCb = 0 To iCombinaison
            If MyCombinaisons(iCb).lActive AndAlso MyCombinaisons(iCb).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then nbSEISME += 1
        Next
        'phase 2 : on récupère les resultats EF
        For iChCP = 0 To MyCasCharges.Count - 1
            If Not MyCasCharges(iChCP).lActive Then Continue For
            coef = System.Math.Abs(CoefCombination(MyCombinaisons(iCombinaison), MyCasCharges, iChCP, False))
            ' Every active load case advances iCasEF by one. A seismic case in a seismic
            ' combination advances it by nbSEISME in total, which matches the numbering of
            ' DeplacementNodeComb. In a non-seismic combination a seismic case advances it by one
            ' like any other case.
            iCasEF += 1

            If MyCasCharges(iChCP).Type = Enu_TypeCasCharges.Seisme AndAlso MyCombinaisons(iCombinaison).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                iCasEF += nbSEISME - 1
                ' Applies the same AlphaCr amplification, 1 / (1 - 1/AlphaCr) for AlphaCr from 5
                ' up to below 10, as the other combination readers.
                If IsSmaller(MyCombinaisons(iCombinaison).AlphaCr, 10.0#) AndAlso IsGreaterOrEqual(MyCombinaisons(iCombinaison).AlphaCr, 5.0#) Then _
                  coef = coef / (1.0# - 1.0# / MyCombinaisons(iCombinaison).AlphaCr)
            End If
            If iChCP < debI Then Continue For
            ' Cases with a zero coefficient are skipped before any result is read. The Not (coef >
            ' 0) form also skips a NaN coefficient.
            If Not (coef > 0.0#) Then Continue For
            ' Single-case values for this bar land in the temporary arrays, which Sollicitations
            ' reallocates on each call.
            Me.Sollicitations(MyModeleEF, iCasEF, iBarreEF, NodesT, XFT, NEdT, VEdT, MEdT, UFB, VFB, VPFB, RmaxT)

            ' The first contributing case fixes the point count and allocates zeroed accumulators,
            ' which the summing loop below then fills with this case's weighted values.
            If i = 0 Then
                i = NEdT.GetUpperBound(0)

                ReDim Nodes(i)
                ReDim XF(i)
                ReDim NEd(i)
                ReDim VEd(i)
                ReDim MEd(i)
                ReDim U(i)
                ReDim V(i)
                ReDim VP(i)
            Else
                ' For later cases, both point lists are walked together by abscissa. Where they
                ' differ, a point is inserted into whichever list lacks it, with values derived
                ' from the point before it. Both lists are meant to carry the same abscissae
                ' before they are summed.
                j = 0
                Do While j <= i
                    If Math.Abs(XFT(j) - XF(j)) > 0.0# Then
                        ' Recherche du noeud associé à ajouter
                        If XFT(j) < XF(j) Then ' Add before
                            ' The case point comes first, so the accumulated arrays grow by one
                            ' and the entries from j upward shift one slot to make room.
                            nbNode0 = NEd.GetUpperBound(0) + 1
                            ReDim Preserve Nodes(nbNode0)
                            ReDim Preserve XF(nbNode0)
                            ReDim Preserve NEd(nbNode0)
                            ReDim Preserve VEd(nbNode0)
                            ReDim Preserve MEd(nbNode0)
                            ReDim Preserve U(nbNode0)
                            ReDim Preserve V(nbNode0)
                            ReDim Preserve VP(nbNode0)

                            For k = nbNode0 To j + 1 Step -1
                                Nodes(k) = Nodes(k - 1)
                                XF(k) = XF(k - 1)
                                NEd(k) = NEd(k - 1)
                                VEd(k) = VEd(k - 1)
                                MEd(k) = MEd(k - 1)
                                U(k) = U(k - 1)
                                V(k) = V(k - 1)
                                VP(k) = VP(k - 1)
                            Next
                            ' The inserted point takes its position from the case results.
                            Nodes(j) = NodesT(j)

                            ' Integration starts from the accumulated values at j - 1, rotated
                            ' back into local axial and transverse displacement.
                            UT = V(j - 1) * System.Math.Sin(alpha) + U(j - 1) * System.Math.Cos(alpha)
                            VT = V(j - 1) * System.Math.Cos(alpha) + U(j - 1) * System.Math.Sin(-alpha)
                            VPT = VP(j - 1)

                            ' dX is the distance from the previous point to the inserted one. l is
                            ' the length of the segment being split, measured to the entry now
                            ' sitting at j. The slopes use l and the integrals use dX.
                            dX = XFT(j) - XF(j - 1)

                            l = XF(j) - XF(j - 1)

                            Ti = -(NEd(j) - NEd(j - 1)) / l
                            Tyi = -(VEd(j) - VEd(j - 1)) / l
                            ' Translation selon x
                            NEd(j) = Ti * dX + NEd(j - 1)
                            ' Effort tranchant
                            VEd(j) = -Tyi * dX + VEd(j - 1)
                            ' Rotation Y
                            MEd(j) = Tyi * dX ^ 2 / 2 - VEd(j - 1) * dX + MEd(j - 1)

                            ' Displacements at the inserted point use the same integrals as
                            ' Sollicitations, taken over dX from the previous point.
                            UT = (Ti * dX ^ 2 / 2 + NEd(j - 1) * dX) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.SECT(iBarreEF)) + UT
                            VT = (Tyi * dX ^ 4 / 24 - VEd(j - 1) * dX ^ 3 / 6 + MEd(j - 1) * dX ^ 2 / 2) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarreEF)) + VPT * dX + VT
                            VPT = (Tyi * dX ^ 3 / 6 - VEd(j - 1) * dX ^ 2 / 2 + MEd(j - 1) * dX) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarreEF)) + VPT

                            U(j) = UT * System.Math.Cos(alpha) + VT * System.Math.Sin(-alpha)
                            V(j) = UT * System.Math.Sin(alpha) + VT * System.Math.Cos(alpha)
                            VP(j) = VPT

                            ' The inserted point takes the case abscissa, and i becomes the new
                            ' upper bound of the accumulated arrays.
                            XF(j) = XFT(j)
                            i = nbNode0
                        ElseIf XFT(j) > XF(j) Then ' add after
                            ' The accumulated point comes first, so the mirror operation inserts
                            ' it into the temporary case arrays, deriving the case values at the
                            ' accumulated abscissa.
                            nbNode0 = NEdT.GetUpperBound(0) + 1

                            ReDim Preserve NodesT(nbNode0)
                            ReDim Preserve XFT(nbNode0)

                            ReDim Preserve NEdT(nbNode0)
                            ReDim Preserve VEdT(nbNode0)
                            ReDim Preserve MEdT(nbNode0)
                            ReDim Preserve UFB(nbNode0)
                            ReDim Preserve VFB(nbNode0)
                            ReDim Preserve VPFB(nbNode0)

                            For k = nbNode0 To j + 1 Step -1
                                NodesT(k) = NodesT(k - 1)
                                XFT(k) = XFT(k - 1)

                                NEdT(k) = NEdT(k - 1)
                                VEdT(k) = VEdT(k - 1)
                                MEdT(k) = MEdT(k - 1)
                                UFB(k) = UFB(k - 1)
                                VFB(k) = VFB(k - 1)
                                VPFB(k) = VPFB(k - 1)
                            Next
                            NodesT(j) = Nodes(j)

                            UT = VFB(j - 1) * System.Math.Sin(alpha) + UFB(j - 1) * System.Math.Cos(alpha)
                            VT = VFB(j - 1) * System.Math.Cos(alpha) + UFB(j - 1) * System.Math.Sin(-alpha)
                            VPT = VPFB(j - 1)

                            ' In this branch l is the distance to the inserted point and dX is the
                            ' original segment length, the reverse of the roles in the branch
                            ' above.
                            l = XF(j) - XFT(j - 1)
                            dX = XFT(j) - XFT(j - 1)

                            Ti = -(NEdT(j) - NEdT(j - 1)) / dX
                            Tyi = -(VEdT(j) - VEdT(j - 1)) / dX
                            ' Translation selon x
                            UT = (Ti * l ^ 2 / 2 + NEdT(j - 1) * l) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.SECT(iBarreEF)) + UT
                            ' Rotation Y
                            VT = (Tyi * l ^ 4 / 24 - VEdT(j - 1) * l ^ 3 / 6 + MEdT(j - 1) * l ^ 2 / 2) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarreEF)) + VPT * l + VT
                            VPT = (Tyi * l ^ 3 / 6 - VEdT(j - 1) * l ^ 2 / 2 + MEdT(j - 1) * l) / (MyModeleEF.MAT.E * MyModeleEF.BARRES.XIN(iBarreEF)) + VPT

                            NEdT(j) = Ti * l + NEdT(j - 1)
                            VEdT(j) = -Tyi * l + VEdT(j - 1)
                            MEdT(j) = Tyi * l ^ 2 / 2 - VEdT(j - 1) * l + MEdT(j - 1)

                            UFB(j) = UT * System.Math.Cos(alpha) + VT * System.Math.Sin(-alpha)
                            VFB(j) = UT * System.Math.Sin(alpha) + VT * System.Math.Cos(alpha)
                            VPFB(j) = VPT

                            XFT(j) = XF(j)
                        End If
                        ' i is refreshed after either insertion so that the walk covers any array
                        ' that has grown.
                        i = NEd.GetUpperBound(0)
                    End If
                    j += 1
                Loop
            End If ' i=0

            ' Adds this case weighted by coef. Abscissae and positions are taken from the case
            ' arrays, which after merging share the accumulated abscissae.
            For j = 1 To i
                NEd(j) += NEdT(j) * coef
                VEd(j) += VEdT(j) * coef
                MEd(j) += MEdT(j) * coef
                U(j) += UFB(j) * coef
                V(j) += VFB(j) * coef
                VP(j) += VPFB(j) * coef

                XF(j) = XFT(j)
                Nodes(j) = NodesT(j)

            Next

        Next iChCP
        ' Rmax is computed once from the summed values, using the same signed largest-magnitude
        ' rule as Sollicitations.
        ReDim Rmax(4)
        For j = 1 To NEd.GetUpperBound(0)
            If Math.Abs(NEd(j)) > Math.Abs(Rmax(1)) OrElse j = 1 Then Rmax(1) = NEd(j)
            If Math.Abs(VEd(j)) > Math.Abs(Rmax(2)) OrElse j = 1 Then Rmax(2) = VEd(j)
            If Math.Abs(MEd(j)) > Math.Abs(Rmax(3)) OrElse j = 1 Then Rmax(3) = MEd(j)
            If Math.Abs(U(j)) > Math.Abs(Rmax(4)) OrElse j = 1 Then Rmax(4) = U(j)
            If Math.Abs(V(j)) > Math.Abs(Rmax(4)) OrElse j = 1 Then Rmax(4) = V(j)
        Next
    End Sub

    ''' <summary>
    ''' Pour sauvegarder le résultats EF dans un Flux binaire
    ''' </summary>
    ''' <param name="BinaryStream">FLux binaire d'ecriture (sérialisation)</param>
    ''' <param name="lOK">code de validation de l'écriture</param>
    ''' <remarks>utilisé pour sauvegarder le projet dans une seule instructio;)</remarks>
    Public Sub SaveResultsFE(ByVal BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)
        Dim nmaxbar As Integer, nmaxnodes As Integer
        Dim nmaxInterNodes As Integer
        Dim i As Integer, j As Integer, k As Integer, l As Integer
        Dim lEF_OK As Boolean
        ' The write order is the file format: NCAS, error code, error text, completion flag,
        ' inter-point bound (only when complete), node bound and bar bound. Then, for each case,
        ' come the convergence flags and AlphaCr, followed by the result arrays only when
        ' complete. OpenResultsFE reads in exactly this order.
        Try
            BinaryStream.Write(Me.TYPE_ANALYSE.NCAS)
            BinaryStream.Write(Me.CodeErreur)
            BinaryStream.Write(Me.TextErr)
            lEF_OK = Me.AnalysisCompleted
            BinaryStream.Write(lEF_OK)
            If lEF_OK Then
                ' The bounds written are array upper bounds, which the reader uses both as
                ' allocation size and as loop limit. Index 0 of each dimension is therefore
                ' allocated on reading but never written.
                nmaxInterNodes = Me.OUT_BARRES.NSINTRI.GetUpperBound(1)
                BinaryStream.Write(nmaxInterNodes)
            End If
            nmaxnodes = Me.OUT_NOEUDS.DEPT.GetUpperBound(2)
            BinaryStream.Write(nmaxnodes)
            nmaxbar = Me.OUT_BARRES.NSINT.GetUpperBound(1)
            BinaryStream.Write(nmaxbar)
            For i = 1 To Me.TYPE_ANALYSE.NCAS
                BinaryStream.Write(Me.TYPE_ANALYSE.CONVERGEANA(i))
                BinaryStream.Write(Me.TYPE_ANALYSE.CONVERGEACR(i))
                BinaryStream.Write(Me.TYPE_ANALYSE.ALPHACR(i))
                If lEF_OK Then
                    ' Node results interleave DEPT and REACT, component by component and node by
                    ' node.
                    For j = 1 To 3
                        For k = 1 To nmaxnodes
                            BinaryStream.Write(Me.OUT_NOEUDS.DEPT(i, j, k))
                            BinaryStream.Write(Me.OUT_NOEUDS.REACT(i, j, k))
                        Next
                    Next
                    ' For each bar the order is: the point count; then, per point slot, its index,
                    ' abscissa and three forces; then two end records of three JSOLM values plus
                    ' ROTEX; then OMT.
                    For j = 1 To nmaxbar
                        BinaryStream.Write(Me.OUT_BARRES.NSINT(i, j))
                        For k = 1 To Me.OUT_BARRES.NSINTRI.GetUpperBound(1)
                            BinaryStream.Write(Me.OUT_BARRES.NSINTRI(i, k, j))
                            BinaryStream.Write(Me.OUT_BARRES.XF(i, k, j))
                            For l = 1 To 3
                                BinaryStream.Write(Me.OUT_BARRES.SOLLIC(i, l, k, j))
                            Next
                        Next
                        For k = 1 To 2
                            For l = 1 To 3
                                BinaryStream.Write(Me.OUT_BARRES.JSOLM(i, k, l, j))
                            Next
                            BinaryStream.Write(Me.OUT_BARRES.ROTEX(i, k, j))
                        Next
                        BinaryStream.Write(Me.OUT_BARRES.OMT(i, j))
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any exception ends writing and sets lOK to False. lOK is never set to True here, so
            ' on success it keeps the caller's value.
            lOK = False
        End Try

    End Sub

    ''' <summary>
    ''' Pour charger le résultats EF depuis un Flux binaire
    ''' </summary>
    ''' <param name="BinaryStream">FLux binaire de lecture (desérialisation)</param>
    ''' <param name="lOK">code de validation de la lecture</param>
    ''' <remarks>utilisé pour charger le projet dans une seule instructio;)</remarks>
    Public Sub OpenResultsFE(ByVal BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)
        ' lOK starts True and turns False on any read failure, such as a stream that ends early.
        lOK = True
        Dim lEF_OK As Boolean, nmaxnodes As Integer, nmaxbar As Integer, nmaxInterNodes As Integer
        Dim i As Integer, j As Integer, k As Integer, l As Integer, m As Integer
        Try
            Me.TYPE_ANALYSE.NCAS = BinaryStream.ReadInt32
            Me.CodErr = BinaryStream.ReadInt32
            Me.TextErr = BinaryStream.ReadString
            lEF_OK = BinaryStream.ReadBoolean
            ' When the saved analysis was not complete, nmaxInterNodes stays 0 and no result
            ' values follow in the stream.
            If lEF_OK Then nmaxInterNodes = BinaryStream.ReadInt32
            nmaxnodes = BinaryStream.ReadInt32
            nmaxbar = BinaryStream.ReadInt32

            ' Every array is reallocated from the header sizes, replacing any existing results.
            ' When the analysis was not complete, the result arrays are allocated but left at
            ' zero.
            ReDim Me.TYPE_ANALYSE.CONVERGEANA(Me.TYPE_ANALYSE.NCAS)
            ReDim Me.TYPE_ANALYSE.CONVERGEACR(Me.TYPE_ANALYSE.NCAS)
            ReDim Me.TYPE_ANALYSE.ALPHACR(Me.TYPE_ANALYSE.NCAS)

            ReDim Me.OUT_NOEUDS.DEPT(Me.TYPE_ANALYSE.NCAS, 3, nmaxnodes)
            ReDim Me.OUT_NOEUDS.REACT(Me.TYPE_ANALYSE.NCAS, 3, nmaxnodes)

            ReDim Me.OUT_BARRES.NSINT(Me.TYPE_ANALYSE.NCAS, nmaxbar)
            ReDim Me.OUT_BARRES.NSINTRI(Me.TYPE_ANALYSE.NCAS, nmaxInterNodes, nmaxbar)
            ReDim Me.OUT_BARRES.XF(Me.TYPE_ANALYSE.NCAS, nmaxInterNodes, nmaxbar)
            ReDim Me.OUT_BARRES.SOLLIC(Me.TYPE_ANALYSE.NCAS, 3, nmaxInterNodes, nmaxbar)
            ReDim Me.OUT_BARRES.JSOLM(Me.TYPE_ANALYSE.NCAS, 2, 3, nmaxbar)
            ReDim Me.OUT_BARRES.OMT(Me.TYPE_ANALYSE.NCAS, nmaxbar)
            ReDim Me.OUT_BARRES.ROTEX(Me.TYPE_ANALYSE.NCAS, 2, nmaxbar)


            ' Reads each case in the same order SaveResultsFE wrote it: flags and AlphaCr first,
            ' then the node and bar results only when the completion flag was set.
            For i = 1 To Me.TYPE_ANALYSE.NCAS
                Me.TYPE_ANALYSE.CONVERGEANA(i) = BinaryStream.ReadBoolean
                Me.TYPE_ANALYSE.CONVERGEACR(i) = BinaryStream.ReadBoolean
                Me.TYPE_ANALYSE.ALPHACR(i) = BinaryStream.ReadDouble
                If lEF_OK Then
                    For j = 1 To 3

                        For k = 1 To nmaxnodes
                            Me.OUT_NOEUDS.DEPT(i, j, k) = BinaryStream.ReadDouble
                            Me.OUT_NOEUDS.REACT(i, j, k) = BinaryStream.ReadDouble
                        Next
                    Next


                    For k = 1 To nmaxbar
                        ' The bar loop runs in the same nesting SaveResultsFE uses, with the bar
                        ' outermost, then point slots, then force components, followed by the two
                        ' end records.
                        Me.OUT_BARRES.NSINT(i, k) = BinaryStream.ReadInt32
                        For l = 1 To nmaxInterNodes
                            Me.OUT_BARRES.NSINTRI(i, l, k) = BinaryStream.ReadInt32
                            Me.OUT_BARRES.XF(i, l, k) = BinaryStream.ReadDouble
                            For m = 1 To 3
                                Me.OUT_BARRES.SOLLIC(i, m, l, k) = BinaryStream.ReadDouble
                            Next
                        Next
                        For l = 1 To 2
                            For m = 1 To 3
                                Me.OUT_BARRES.JSOLM(i, l, m, k) = BinaryStream.ReadInt32
                            Next
                            Me.OUT_BARRES.ROTEX(i, l, k) = BinaryStream.ReadDouble
                        Next
                        Me.OUT_BARRES.OMT(i, k) = BinaryStream.ReadDouble
                    Next
                End If
            Next


        Catch ex As Exception
            lOK = False
        End Try
    End Sub

End Class
