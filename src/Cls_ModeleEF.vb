' Builds and queries a 2D node-and-element model held in the public NOEUDS, BARRES and MAT
' structures of the Analys2D library. Arrays are first grown by DimNodes or DimElements and then
' filled by AddNodeAt or AddElementAt, so a slot must be sized before it is written; AddNode,
' AddElement and VentileNode do both steps. These three write from slot 1 upward, so slot 0 is
' allocated but not filled by them. The geometry functions reach node coordinates through
' ConnecElem, and the chain functions treat a list of element numbers as one continuous member
' measured from its first element.
Imports DllNET_Analys2D.Analys2D

Public Class Cls_ModeleEF

    Private Const NDDL As Integer = 3       ' Nombre de dégrés de libertés par noeud
    ''' <summary>
    ''' Restraint codes written into RESN and RESB; RigiditeBarre and RessortNoeud store a computed
    ''' stiffness in those same arrays instead of a code.
    ''' </summary>
    Private Const ENCASTRE As Double = -1.0 ' Valeur codée pour noeud encastre
    Private Const FREE As Double = 0.0      ' Valeur codée sans ressort

#Region "Constructeurs"
    ''' <summary>
    ''' Constructeur par défaut
    ''' </summary>
    Sub New()
        ' Both counts start at 0, so the first DimNodes or DimElements call allocates fresh arrays
        ' rather than preserving any.
        MAT.E = 210000000000.0
        MAT.ALPHAT = 0.0
        NOEUDS.NNT = 0
        BARRES.NBT = 0
    End Sub
    ''' <summary>
    ''' Each array is cloned, so the copy gets its own array instances; an array that is Nothing in
    ''' the source stays Nothing here.
    ''' </summary>
    Sub New(ByVal MyModeleEF As Cls_ModeleEF)

        MAT.E = MyModeleEF.MAT.E
        MAT.ALPHAT = MyModeleEF.MAT.ALPHAT
        NOEUDS.NNT = MyModeleEF.NOEUDS.NNT
        If MyModeleEF.NOEUDS.RESN IsNot Nothing Then NOEUDS.RESN = MyModeleEF.NOEUDS.RESN.Clone
        If MyModeleEF.NOEUDS.X IsNot Nothing Then NOEUDS.X = MyModeleEF.NOEUDS.X.Clone
        If MyModeleEF.NOEUDS.Y IsNot Nothing Then NOEUDS.Y = MyModeleEF.NOEUDS.Y.Clone
        BARRES.NBT = MyModeleEF.BARRES.NBT
        If MyModeleEF.BARRES.JEXB IsNot Nothing Then BARRES.JEXB = MyModeleEF.BARRES.JEXB.Clone
        If MyModeleEF.BARRES.SECT IsNot Nothing Then BARRES.SECT = MyModeleEF.BARRES.SECT.Clone
        If MyModeleEF.BARRES.XIN IsNot Nothing Then BARRES.XIN = MyModeleEF.BARRES.XIN.Clone
        If MyModeleEF.BARRES.RESB IsNot Nothing Then BARRES.RESB = MyModeleEF.BARRES.RESB.Clone
        If MyModeleEF.BARRES.OM0 IsNot Nothing Then BARRES.OM0 = MyModeleEF.BARRES.OM0.Clone
        If MyModeleEF.BARRES.NBTRONC IsNot Nothing Then BARRES.NBTRONC = MyModeleEF.BARRES.NBTRONC.Clone

    End Sub
#End Region

#Region "Accesseurs basiques"
    ''' <summary>
    ''' Default property, so model(i) gives the x coordinate of node i.
    ''' </summary>
    Default ReadOnly Property xNode(ByVal Index As Integer) As Double
        Get
            Return NOEUDS.X(Index)
        End Get
    End Property

    ReadOnly Property yNode(ByVal Index As Integer) As Double
        Get
            Return NOEUDS.Y(Index)
        End Get
    End Property

    ''' <summary>
    ''' Index is the element number and iEnd its end, 1 or 2, while JEXB stores them the other way
    ''' round, as (end, element).
    ''' </summary>
    ReadOnly Property ConnecElem(ByVal Index As Integer, ByVal iEnd As Integer) As Integer
        Get
            Return BARRES.JEXB(iEnd, Index)
        End Get
    End Property
#End Region

#Region "Ajout de noeud isolé"

    ReadOnly Property nbNodes() As Integer
        Get
            nbNodes = NOEUDS.NNT
        End Get
    End Property

    ''' <summary>
    ''' Adds Number nodes to the count, or restarts the count at Number when lRedim is set. The new
    ''' count equals Number only when the old count was 0 or was reset, and then the arrays are
    ''' allocated afresh and cleared; otherwise ReDim Preserve keeps existing nodes. Example: 10
    ''' nodes plus Number 5 gives NNT 15 and arrays 0 To 15 with nodes 1 to 10 intact.
    ''' </summary>
    Sub DimNodes(ByVal Number As Integer, ByVal lRedim As Boolean)
        If lRedim Then NOEUDS.NNT = 0
        NOEUDS.NNT += Number
        If NOEUDS.NNT = Number Then
            ReDim NOEUDS.X(0 To NOEUDS.NNT)
            ReDim NOEUDS.Y(0 To NOEUDS.NNT)
            ReDim NOEUDS.RESN(0 To 3, 0 To NOEUDS.NNT)
        Else
            ReDim Preserve NOEUDS.X(0 To NOEUDS.NNT)
            ReDim Preserve NOEUDS.Y(0 To NOEUDS.NNT)
            ' Only the last dimension of RESN grows, which is the one ReDim Preserve may change.
            ReDim Preserve NOEUDS.RESN(0 To 3, 0 To NOEUDS.NNT)
        End If
    End Sub
    ''' <summary>
    ''' Writes into an already sized slot and resets restraint entries 1 to 3 to FREE; entry 0 is
    ''' not touched.
    ''' </summary>
    Sub AddNodeAt(ByVal Index As Integer, ByVal xX As Double, ByVal yY As Double)
        NOEUDS.X(Index) = xX
        NOEUDS.Y(Index) = yY
        For i As Integer = 1 To 3
            NOEUDS.RESN(i, Index) = FREE
        Next i
    End Sub
    ''' <summary>
    ''' Adds nodes evenly spaced along the segment from (X1,Y1) to (X2,Y2), cut into nbElements
    ''' steps of (dx, dy). The nbElements - 1 interior points are created in every call, and the end
    ''' points only when lCreeFirst or lCreeLast is set; new nodes are numbered right after the
    ''' existing ones.
    ''' </summary>
    Sub VentileNode(ByVal Longueur As Double, ByVal nbElements As Integer, ByVal lCreeFirst As Boolean, ByVal lCreeLast As Boolean, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)

        Dim iddlNoeudA, iddlNoeudB As Integer
        Dim a As Double
        Dim dx, dy As Double
        Dim nbNoeudAv As Integer

        a = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
        ' With nbElements 0 these Double divisions give infinite or NaN steps rather than an
        ' exception.
        dx = (X2 - X1) / nbElements
        dy = (Y2 - Y1) / nbElements

        If lCreeFirst Then iddlNoeudA = 1 Else iddlNoeudA = 0
        If lCreeLast Then iddlNoeudB = 1 Else iddlNoeudB = 0

        nbNoeudAv = nbNodes

        ' Example: 10 existing nodes, nbElements 4 and both ends wanted gives 4 + 1 + 1 - 1 = 5
        ' new nodes, numbered 11 to 15.
        DimNodes(nbElements + iddlNoeudA + iddlNoeudB - 1, False)

        ' The loop variable counts steps from (X1,Y1) and starts at 0 only when the first point is
        ' wanted. In the example above it runs 0 to 4, putting node 11 at (X1,Y1) and node 15 at
        ' (X2,Y2); with neither end wanted it runs 1 to 3, giving nodes 11 to 13 at the interior
        ' points.
        For iNoeudAdd As Integer = 1 - iddlNoeudA To nbElements + iddlNoeudB - 1

            AddNodeAt(nbNoeudAv + iNoeudAdd + iddlNoeudA, X1 + dx * iNoeudAdd, Y1 + dy * iNoeudAdd)

        Next iNoeudAdd

    End Sub
    ''' <summary>
    ''' The new node takes number NNT, the count just raised by one.
    ''' </summary>
    Sub AddNode(ByVal xX As Double, ByVal yY As Double)
        DimNodes(1, False)
        AddNodeAt(NOEUDS.NNT, xX, yY)
    End Sub
#End Region

    Public NOEUDS As DllNET_Analys2D.Analys2D.STR_NOEUDS
    Public BARRES As DllNET_Analys2D.Analys2D.STR_BARRES

    Public MAT As DllNET_Analys2D.Analys2D.MATERIAU

#Region "Ajout de barre isolée"

    ReadOnly Property nbElem() As Integer
        Get
            nbElem = BARRES.NBT
        End Get
    End Property

    ''' <summary>
    ''' Same fresh-or-preserve rule as DimNodes over all six element arrays; JEXB and RESB keep rows
    ''' 0 To 2 so ends 1 and 2 index them directly.
    ''' </summary>
    Sub DimElements(ByVal Number As Integer, ByVal lRedim As Boolean)
        If lRedim Then BARRES.NBT = 0
        BARRES.NBT += Number
        If BARRES.NBT = Number Then
            ReDim BARRES.SECT(0 To BARRES.NBT)
            ReDim BARRES.XIN(0 To BARRES.NBT)
            ReDim BARRES.JEXB(0 To 2, 0 To BARRES.NBT)
            ReDim BARRES.RESB(0 To 2, 0 To BARRES.NBT)
            ReDim BARRES.OM0(0 To BARRES.NBT)
            ReDim BARRES.NBTRONC(0 To BARRES.NBT)
        Else
            ReDim Preserve BARRES.SECT(0 To BARRES.NBT)
            ReDim Preserve BARRES.XIN(0 To BARRES.NBT)
            ReDim Preserve BARRES.JEXB(0 To 2, 0 To BARRES.NBT)
            ReDim Preserve BARRES.RESB(0 To 2, 0 To BARRES.NBT)
            ReDim Preserve BARRES.OM0(0 To BARRES.NBT)
            ReDim Preserve BARRES.NBTRONC(0 To BARRES.NBT)
        End If
    End Sub
    ''' <summary>
    ''' Fills a sized slot with the end nodes in the order given, section, inertia and segment
    ''' count, and sets both ends to ENCASTRE until RigiditeBarre replaces one. OM0 is not written
    ''' here.
    ''' </summary>
    Sub AddElementAt(ByVal Index As Integer, ByVal iNode1 As Integer, ByVal iNode2 As Integer, ByVal Aire As Double, ByVal InertieY As Double, ByVal nbTroncons As Integer)
        BARRES.JEXB(1, Index) = iNode1
        BARRES.JEXB(2, Index) = iNode2
        BARRES.SECT(Index) = Aire
        BARRES.XIN(Index) = InertieY
        BARRES.RESB(1, Index) = ENCASTRE
        BARRES.RESB(2, Index) = ENCASTRE
        BARRES.NBTRONC(Index) = nbTroncons
    End Sub
    Sub AddElement(ByVal iNode1 As Integer, ByVal iNode2 As Integer, ByVal Aire As Double, ByVal InertieY As Double, ByVal nbTronçons As Integer)
        DimElements(1, False)
        AddElementAt(BARRES.NBT, iNode1, iNode2, Aire, InertieY, nbTronçons)
    End Sub
#End Region

    ''' <summary>
    ''' Replaces the code on end iEnd, 1 or 2, of element iBarre with the stiffness computed from
    ''' the assembly.
    ''' </summary>
    Sub RigiditeBarre(ByVal iBarre As Integer, ByVal iEnd As Short, ByVal Assemblage As struc_Assemblage)
        BARRES.RESB(iEnd, iBarre) = Mod_Outils.RigiditeAssemblage(Assemblage)
    End Sub
    ''' <summary>
    ''' Fixes the first two restraint entries of the node and puts the assembly stiffness on the
    ''' third, making the node a spring support for that degree of freedom.
    ''' </summary>
    Sub RessortNoeud(ByVal iNode As Integer, ByVal Assemblage As struc_Assemblage)
        NOEUDS.RESN(1, iNode) = ENCASTRE
        NOEUDS.RESN(2, iNode) = ENCASTRE
        NOEUDS.RESN(3, iNode) = Mod_Outils.RigiditeAssemblage(Assemblage)

    End Sub

#Region "Propriétés Distance"

    Function Distance2NoeudsEF(ByVal iNoeud1 As Integer, ByVal iNoeud2 As Integer)
        Return Math.Sqrt((NOEUDS.X(iNoeud1) - NOEUDS.X(iNoeud2)) ^ 2 + (NOEUDS.Y(iNoeud1) - NOEUDS.Y(iNoeud2)) ^ 2)
    End Function

    ''' <summary>
    ''' Distance between the two end nodes read through ConnecElem.
    ''' </summary>
    Function LongueurBarre(ByVal iBarre As Integer) As Double
        Return Mod_OutilsGraphiques.Distance2points(xNode(ConnecElem(iBarre, 1)), yNode(ConnecElem(iBarre, 1)), _
                              xNode(ConnecElem(iBarre, 2)), yNode(ConnecElem(iBarre, 2)))
    End Function

    ''' <summary>
    ''' Inclination from end 1 to end 2. Atan returns only values between -π/2 and π/2, so direction
    ''' is lost: ends (0,0) to (-1,-1) give π/4, the same as (0,0) to (1,1). When |dX| is within
    ''' Constants.ZERO the element counts as vertical and the sign of dY picks +π/2 or -π/2.
    ''' </summary>
    Function AngleBarre(ByVal iBarre As Integer) As Double
        Dim dY = yNode(ConnecElem(iBarre, 2)) - yNode(ConnecElem(iBarre, 1))
        Dim dX = xNode(ConnecElem(iBarre, 2)) - xNode(ConnecElem(iBarre, 1))

        If Math.Abs(dX) <= Constants.ZERO Then
            If dY >= 0 Then
                Return +Math.PI / 2
            Else
                Return -Math.PI / 2
            End If
        End If

        Return Math.Atan(dY / dX)
    End Function

    ''' <summary>
    ''' Adds the lengths of the elements listed before iBarre, giving the distance from the chain
    ''' start to its first end; if iBarre is not in the list the whole chain length comes back.
    ''' </summary>
    Function xLeftBarre(ByVal iBarre As Integer, ByVal IndElt As List(Of Integer)) As Double
        Dim DistanceBarre As Double = 0.0
        For Each iBarEF As Integer In IndElt
            If iBarEF = iBarre Then Exit For
            DistanceBarre += LongueurBarre(iBarEF)
        Next
        xLeftBarre = DistanceBarre
    End Function

    Function LongueurBarreEF(ByVal IndElt As List(Of Integer)) As Double
        Dim DistanceBarre As Double = 0.0
        For Each iBarEF As Integer In IndElt
            DistanceBarre += LongueurBarre(iBarEF)
        Next
        Return DistanceBarre
    End Function

    ''' <summary>
    ''' Finds the chain element holding abscissa x and sets xLocal to the distance from that
    ''' element's start. At a node shared by two elements, lLeftEnd picks the one starting there,
    ''' otherwise the one ending there. Example, lengths 2 and 3, x = 2: with lLeftEnd the third
    ''' test skips the first element and the second is returned with xLocal 0; without it the second
    ''' test returns the first element with xLocal 2.
    ''' </summary>
    Sub IndexBarreEF(ByVal x As Double, ByVal lLeftEnd As Boolean, ByVal IndElt As List(Of Integer), _
                     ByRef iBarreEF As Integer, ByRef xLocal As Double)
        Dim DistanceBarre As Double = 0.0
        For Each Elt As Integer In IndElt
            If lLeftEnd AndAlso Math.Abs(DistanceBarre - x) < Constants.ZERO Then
                iBarreEF = Elt
                Exit For
            ElseIf Not lLeftEnd AndAlso Math.Abs(DistanceBarre + LongueurBarre(Elt) - x) < Constants.ZERO Then
                iBarreEF = Elt
                Exit For
            ElseIf DistanceBarre <= x AndAlso x <= DistanceBarre + LongueurBarre(Elt) AndAlso _
                   Not (lLeftEnd AndAlso Math.Abs(DistanceBarre + LongueurBarre(Elt) - x) < Constants.ZERO AndAlso Elt <> IndElt(IndElt.Count - 1)) Then
                ' The Not clause keeps a left-end search from taking an element whose right end is
                ' at x, except the last element, which has no following element to hand over to.
                iBarreEF = Elt
                Exit For
            Else
                DistanceBarre += LongueurBarre(Elt)
            End If
        Next

        ' When nothing matched, as with an empty list or x past the chain end, iBarreEF keeps the
        ' caller's value and xLocal is x minus the whole chain length.
        xLocal = x - DistanceBarre
    End Sub

#End Region

End Class
