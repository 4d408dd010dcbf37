' Holds a 2D node-and-element model in the structures of the Modal2D library, with MAT.E as the
' only material value set. The model is either built with the same size-then-fill calls as the
' analysis model, or taken over wholesale from a Cls_ModeleEF through CopyFromModelEF. Elements
' added here keep the lower node number at end 1, and no per-element segment count or OM0 array is
' kept. Length, angle and chain lookups read nodes through ConnecElem and measure distances along
' lists of element numbers.
Imports DllNET_Modal2D

Public Class Cls_ModeleModal

    Private Const NDDL As Integer = 3       ' Nombre de dégrés de libertés par noeud
    Private Const ENCASTRE As Double = -1.0 ' Valeur codée pour noeud encastre
    Private Const FREE As Double = 0.0      ' Valeur codée sans ressort

    ''' <summary>
    ''' Zero counts make the next DimNodes or DimElements allocate fresh arrays.
    ''' </summary>
    Sub New()
        MAT.E = 210000000000.0
        NOEUDS.NNT = 0
        BARRES.NBT = 0
    End Sub
    ''' <summary>
    ''' Arrays are cloned so the two models never share array instances; an array that is Nothing in
    ''' the source leaves this model's array as it was.
    ''' </summary>
    Sub New(ByVal MyModeleModal As Cls_ModeleModal)

        MAT.E = MyModeleModal.MAT.E
        NOEUDS.NNT = MyModeleModal.NOEUDS.NNT
        If MyModeleModal.NOEUDS.RESN IsNot Nothing Then NOEUDS.RESN = MyModeleModal.NOEUDS.RESN.Clone
        If MyModeleModal.NOEUDS.X IsNot Nothing Then NOEUDS.X = MyModeleModal.NOEUDS.X.Clone
        If MyModeleModal.NOEUDS.Y IsNot Nothing Then NOEUDS.Y = MyModeleModal.NOEUDS.Y.Clone
        BARRES.NBT = MyModeleModal.BARRES.NBT
        If MyModeleModal.BARRES.JEXB IsNot Nothing Then BARRES.JEXB = MyModeleModal.BARRES.JEXB.Clone
        If MyModeleModal.BARRES.SECT IsNot Nothing Then BARRES.SECT = MyModeleModal.BARRES.SECT.Clone
        If MyModeleModal.BARRES.XIN IsNot Nothing Then BARRES.XIN = MyModeleModal.BARRES.XIN.Clone
        If MyModeleModal.BARRES.RESB IsNot Nothing Then BARRES.RESB = MyModeleModal.BARRES.RESB.Clone

    End Sub

    ''' <summary>
    ''' Takes over what both models hold: E, node coordinates and restraints, connectivity,
    ''' sections, inertias and end restraints, each array cloned. ALPHAT, OM0 and NBTRONC of the
    ''' source are not carried over. Connectivity is copied as stored, so end 1 is not reordered to
    ''' the lower node the way AddElementAt here would do. A source array that is Nothing leaves
    ''' this model's array in place while the count is still overwritten.
    ''' </summary>
    Sub CopyFromModelEF(ByVal MyModeleEF As Cls_ModeleEF)

        MAT.E = MyModeleEF.MAT.E
        NOEUDS.NNT = MyModeleEF.NOEUDS.NNT
        If MyModeleEF.NOEUDS.RESN IsNot Nothing Then NOEUDS.RESN = MyModeleEF.NOEUDS.RESN.Clone
        If MyModeleEF.NOEUDS.X IsNot Nothing Then NOEUDS.X = MyModeleEF.NOEUDS.X.Clone
        If MyModeleEF.NOEUDS.Y IsNot Nothing Then NOEUDS.Y = MyModeleEF.NOEUDS.Y.Clone
        BARRES.NBT = MyModeleEF.BARRES.NBT
        If MyModeleEF.BARRES.JEXB IsNot Nothing Then BARRES.JEXB = MyModeleEF.BARRES.JEXB.Clone
        If MyModeleEF.BARRES.SECT IsNot Nothing Then BARRES.SECT = MyModeleEF.BARRES.SECT.Clone
        If MyModeleEF.BARRES.XIN IsNot Nothing Then BARRES.XIN = MyModeleEF.BARRES.XIN.Clone
        If MyModeleEF.BARRES.RESB IsNot Nothing Then BARRES.RESB = MyModeleEF.BARRES.RESB.Clone

    End Sub

#Region "Accesseurs"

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
    ''' Element number first, end second, while JEXB is indexed (end, element).
    ''' </summary>
    ReadOnly Property ConnecElem(ByVal Index As Integer, ByVal iEnd As Integer) As Integer
        Get
            Return BARRES.JEXB(iEnd, Index)
        End Get
    End Property

    ReadOnly Property nbNodes() As Integer
        Get
            nbNodes = NOEUDS.NNT
        End Get
    End Property

    ReadOnly Property nbElem() As Integer
        Get
            nbElem = BARRES.NBT
        End Get
    End Property

    ''' <summary>
    ''' When the new count equals Number, meaning an empty or reset model, the arrays are allocated
    ''' fresh and zeroed; otherwise ReDim Preserve keeps existing data. Example: NNT 4 and Number 2
    ''' give arrays 0 To 6 with nodes 1 to 4 kept.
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
            ReDim Preserve NOEUDS.RESN(0 To 3, 0 To NOEUDS.NNT)
        End If
    End Sub
    ''' <summary>
    ''' Slot must already be sized; restraint entries 1 to 3 go back to FREE, entry 0 is left alone.
    ''' </summary>
    Sub AddNodeAt(ByVal Index As Integer, ByVal xX As Double, ByVal yY As Double)
        NOEUDS.X(Index) = xX
        NOEUDS.Y(Index) = yY
        For i As Integer = 1 To 3
            NOEUDS.RESN(i, Index) = FREE
        Next i
    End Sub

    ''' <summary>
    ''' Same spacing as in the analysis model. Example: no existing nodes, nbElements 3, lCreeFirst
    ''' False, lCreeLast True: 3 + 0 + 1 - 1 = 3 nodes are added, the loop runs 1 to 3 and writes
    ''' nodes 1, 2 and 3 at one, two and three thirds of the segment, the last being (X2,Y2).
    ''' </summary>
    Sub VentileNode(ByVal Longueur As Double, ByVal nbElements As Integer, ByVal lCreeFirst As Boolean, ByVal lCreeLast As Boolean, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)

        Dim iddlNoeudA, iddlNoeudB As Integer
        Dim a As Double
        Dim dx, dy As Double
        Dim nbNoeudAv As Integer

        a = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2)
        dx = (X2 - X1) / nbElements
        dy = (Y2 - Y1) / nbElements

        If lCreeFirst Then iddlNoeudA = 1 Else iddlNoeudA = 0
        If lCreeLast Then iddlNoeudB = 1 Else iddlNoeudB = 0

        nbNoeudAv = nbNodes

        DimNodes(nbElements + iddlNoeudA + iddlNoeudB - 1, False)

        For iNoeudAdd As Integer = 1 - iddlNoeudA To nbElements + iddlNoeudB - 1

            AddNodeAt(nbNoeudAv + iNoeudAdd + iddlNoeudA, X1 + dx * iNoeudAdd, Y1 + dy * iNoeudAdd)

        Next iNoeudAdd

    End Sub

    ''' <summary>
    ''' Grows by one and fills the new last slot, number NNT.
    ''' </summary>
    Sub AddNode(ByVal xX As Double, ByVal yY As Double)
        DimNodes(1, False)
        AddNodeAt(NOEUDS.NNT, xX, yY)
    End Sub

    ''' <summary>
    ''' Fresh-or-preserve rule of DimNodes, applied to the four element arrays kept in this model.
    ''' </summary>
    Sub DimElements(ByVal Number As Integer, ByVal lRedim As Boolean)
        If lRedim Then BARRES.NBT = 0
        BARRES.NBT += Number
        If BARRES.NBT = Number Then
            ReDim BARRES.SECT(0 To BARRES.NBT)
            ReDim BARRES.XIN(0 To BARRES.NBT)
            ReDim BARRES.JEXB(0 To 2, 0 To BARRES.NBT)
            ReDim BARRES.RESB(0 To 2, 0 To BARRES.NBT)
        Else
            ReDim Preserve BARRES.SECT(0 To BARRES.NBT)
            ReDim Preserve BARRES.XIN(0 To BARRES.NBT)
            ReDim Preserve BARRES.JEXB(0 To 2, 0 To BARRES.NBT)
            ReDim Preserve BARRES.RESB(0 To 2, 0 To BARRES.NBT)
        End If
    End Sub
    ''' <summary>
    ''' Sorts the ends so end 1 holds the lower node: iNode1 7 and iNode2 3 give JEXB(1) = 3 and
    ''' JEXB(2) = 7. iEnd in RigiditeBarre then refers to this sorted order, not the order passed
    ''' in. Sorting leaves AngleBarre unchanged for sloped elements, since dX and dY both flip sign,
    ''' but turns +π/2 into -π/2 for vertical ones. Both ends start as ENCASTRE.
    ''' </summary>
    Sub AddElementAt(ByVal Index As Integer, ByVal iNode1 As Integer, ByVal iNode2 As Integer, ByVal Aire As Double, ByVal InertieY As Double, ByVal nbTroncons As Integer)
        If iNode1 < iNode2 Then
            BARRES.JEXB(1, Index) = iNode1
            BARRES.JEXB(2, Index) = iNode2
        Else
            BARRES.JEXB(1, Index) = iNode2
            BARRES.JEXB(2, Index) = iNode1
        End If
        BARRES.SECT(Index) = Aire
        BARRES.XIN(Index) = InertieY
        BARRES.RESB(1, Index) = ENCASTRE
        BARRES.RESB(2, Index) = ENCASTRE
    End Sub
    ''' <summary>
    ''' The new element takes number NBT, the count just raised by one.
    ''' </summary>
    Sub AddElement(ByVal iNode1 As Integer, ByVal iNode2 As Integer, ByVal Aire As Double, ByVal InertieY As Double, ByVal nbTronçons As Integer)
        DimElements(1, False)
        AddElementAt(BARRES.NBT, iNode1, iNode2, Aire, InertieY, nbTronçons)
    End Sub

    ''' <summary>
    ''' Overwrites the ENCASTRE code on end iEnd of element iBarre with the stiffness computed from
    ''' the assembly.
    ''' </summary>
    Sub RigiditeBarre(ByVal iBarre As Integer, ByVal iEnd As Short, ByVal Assemblage As struc_Assemblage)
        BARRES.RESB(iEnd, iBarre) = Mod_Outils.RigiditeAssemblage(Assemblage)
    End Sub
    ''' <summary>
    ''' Fixes restraint entries 1 and 2 and gives entry 3 the assembly stiffness.
    ''' </summary>
    Sub RessortNoeud(ByVal iNode As Integer, ByVal Assemblage As struc_Assemblage)
        NOEUDS.RESN(1, iNode) = ENCASTRE
        NOEUDS.RESN(2, iNode) = ENCASTRE
        NOEUDS.RESN(3, iNode) = Mod_Outils.RigiditeAssemblage(Assemblage)
    End Sub

#End Region

#Region "Modèle EF"

    ''' <summary>
    ''' Sum of the lengths of every listed element.
    ''' </summary>
    Function LongueurBarreEF(ByVal IndElt As List(Of Integer)) As Double
        Dim DistanceBarre As Double = 0.0
        For Each Elt As Integer In IndElt
            DistanceBarre += LongueurBarre(Elt)
        Next
        Return DistanceBarre
    End Function

    ''' <summary>
    ''' Locates x along the chain and returns the element and the offset from its start. Example,
    ''' three elements of length 4 and x = 8: with lLeftEnd the second element is passed over, since
    ''' its right end sits at x and it is not last, and the third is returned with xLocal 0; without
    ''' lLeftEnd the second is returned with xLocal 4. With x = 12 and lLeftEnd the third, being
    ''' last, is still returned, with xLocal 4.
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
                iBarreEF = Elt
                Exit For
            Else
                DistanceBarre += LongueurBarre(Elt)
            End If
        Next

        ' Without a match iBarreEF keeps the caller's value and xLocal is x minus the total chain
        ' length.
        xLocal = x - DistanceBarre
    End Sub

    ''' <summary>
    ''' Data handed to the Modal2D library; DimNodes and DimElements keep NNT and NBT equal to the
    ''' upper bound of the arrays they resize.
    ''' </summary>
    Public NOEUDS As DllNET_Modal2D.Modal2D.STR_NOEUDS
    Public BARRES As DllNET_Modal2D.Modal2D.STR_BARRES

    Public MAT As DllNET_Modal2D.Modal2D.MATERIAU

#Region "Propriétés Distance"

    ''' <summary>
    ''' Distance between the element's two end nodes, as computed by
    ''' Mod_OutilsGraphiques.Distance2points.
    ''' </summary>
    Function LongueurBarre(ByVal iBarre As Integer) As Double
        Return Mod_OutilsGraphiques.Distance2points(xNode(ConnecElem(iBarre, 1)), yNode(ConnecElem(iBarre, 1)), _
                              xNode(ConnecElem(iBarre, 2)), yNode(ConnecElem(iBarre, 2)))
    End Function

    ''' <summary>
    ''' Slope angle from end 1 to end 2, between -π/2 and π/2; dX 3 and dY -3 give -π/4. An element
    ''' with |dX| within Constants.ZERO counts as vertical.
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
    ''' Start abscissa of iBarre in the chain; for lengths 2, 3 and 5 with iBarre listed third it
    ''' returns 5.
    ''' </summary>
    Function xLeftBarre(ByVal iBarre As Integer, ByVal IndElt As List(Of Integer)) As Double
        Dim DistanceBarre As Double = 0.0
        For Each iBarEF As Integer In IndElt
            If iBarEF = iBarre Then Exit For
            DistanceBarre += LongueurBarre(iBarEF)
        Next
        Return DistanceBarre
    End Function

#End Region

#End Region

End Class
