' Draws a portal frame's loads, mode shapes and internal-force diagrams, and builds the text shown
' for each element's ULS and SLS checks. DrawLoads works out an offset reference line for each
' member and passes it, with a running element index, to DrawLoadsElement. The index follows a
' fixed order: columns, rafter pairs, ridge posts, floor beams, then parapets. The ElementInLists
' family gathers finite-element numbers from the same member collections. DrawDeformeeModale uses
' the modal list to scale and draw a mode shape. DrawDiagrams reads station results per bar and
' scales each quantity against the class-level peaks Nmax, Tmax, Mmax and Umax.
Partial Public Class Cls_Portique

#Region "Dessin des charges"
    ' ---------------------------------------------------------------------------
    ' draw loads
    ' ---------------------------------------------------------------------------
    Private Sub DrawLoads(ByRef MyGr As Graphics, _
                     ByVal MyBuilding As Cls_Batiment, _
                     ByVal MyParAff As struc_Affichage, _
                     ByVal dMax As Double, ByVal Fmax As Double, _
                     ByVal iSelectedElement As Integer, ByVal iSelectedLoadCase As Integer, _
                     ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer, _
                     ByVal lShowValue As Boolean, ByVal lShowCotation As Boolean, _
                     ByVal lFirstPlane As Boolean)

        'Local variables
        Dim MyFontCotHeight As Double
        Dim Position() As PointD
        Dim MaxTmp As Double
        ' Starts at -1 so the first increment gives 0; the index then rises by one per drawn
        ' member, and DrawLoadsElement matches loads by that number.
        Dim iElement As Integer = -1


        MyFontCotHeight = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed

        ' Number of spans: n+1 columns bound n spans, and span i owns rafters Poutres(2i) and
        ' Poutres(2i+1). For example, 3 columns give 2 spans with rafters 0 to 3.
        Dim nTraveeInt As Integer = Poteaux.Count - 1
        Dim HMax As Double = 0.0#

        For i = 0 To nTraveeInt - 1

            MaxTmp = Poutres((2 * i)).Noeud(1).Y + Poutres((2 * i)).Section.H / Math.Cos((Poutres((2 * i)).Angle)) / 2.0#
            If HMax < MaxTmp Then HMax = MaxTmp
            MaxTmp = Poutres((2 * i) + 1).Noeud(0).Y + Poutres((2 * i) + 1).Section.H / Math.Cos((-Poutres((2 * i) + 1).Angle)) / 2.0#
            If HMax < MaxTmp Then HMax = MaxTmp

        Next i

        'Draw poteaux
        Position = New PointD(1) {}
        ' Each column's load line sits beside it, half its section depth plus dMax away, so arrows
        ' do not overlap the member.
        For i = 0 To nTraveeInt

            iElement = iElement + 1

            ' The rightmost column is drawn on its right side, pushed out by EpLongpan as well.
            ' Every other column is drawn on its left side.
            If i = nTraveeInt Then

                Position(0).X = Poteaux(i).Noeud(0).X + Poteaux(i).Section.H / 2.0# + dMax + MyBuilding.EpLongpan
                Position(0).Y = Poteaux(i).Noeud(0).Y
                Position(1).X = Poteaux(i).Noeud(1).X + Poteaux(i).Section.H / 2.0# + dMax + MyBuilding.EpLongpan
                ' The top is the base Y plus the column length, not Noeud(1).Y, so the line is
                ' taken as vertical from the base.
                Position(1).Y = Poteaux(i).Noeud(0).Y + Poteaux(i).Longueur

            Else

                Position(0).X = Poteaux(i).Noeud(0).X - Poteaux(i).Section.H / 2.0# - dMax
                Position(0).Y = Poteaux(i).Noeud(0).Y
                Position(1).X = Poteaux(i).Noeud(1).X - Poteaux(i).Section.H / 2.0# - dMax
                Position(1).Y = Poteaux(i).Noeud(0).Y + Poteaux(i).Longueur

                ' Only the leftmost column gets the extra EpLongpan shift; interior columns stay
                ' at half depth plus dMax.
                If i = 0 Then
                    Position(0).X -= MyBuilding.EpLongpan
                    Position(1).X -= MyBuilding.EpLongpan
                End If

            End If

            ' The class fields FvMax, FhMax, qvMax and qhMax are passed for every member, so all
            ' arrows share one scale.
            DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

        Next

        'Draw poutres
        Position = New PointD(1) {}
        For i = 0 To nTraveeInt - 1

            iElement = iElement + 1
            ' Rafter lines keep the rafter's X ends and are raised by half the section depth plus
            ' dMax above the nodes.
            Position(0).X = Poutres(2 * i).Noeud(0).X
            Position(0).Y = Poutres(2 * i).Noeud(0).Y + Poutres(2 * i).Section.H / 2.0 + dMax
            Position(1).X = Poutres(2 * i).Noeud(1).X
            Position(1).Y = Poutres(2 * i).Noeud(1).Y + Poutres(2 * i).Section.H / 2.0 + dMax

            DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

            iElement = iElement + 1
            ' The second rafter of the span comes right after the first, so rafters are numbered
            ' in pairs from left to right.
            Position(0).X = Poutres(2 * i + 1).Noeud(0).X
            Position(0).Y = Poutres(2 * i + 1).Noeud(0).Y + Poutres(2 * i + 1).Section.H / 2.0 + dMax
            Position(1).X = Poutres(2 * i + 1).Noeud(1).X
            Position(1).Y = Poutres(2 * i + 1).Noeud(1).Y + Poutres(2 * i + 1).Section.H / 2.0 + dMax

            DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

        Next

        'Draw PoteauxFaitage
        Position = New PointD(1) {}
        For i = 0 To nTraveeInt - 1

            ' Ridge posts exist only in spans flagged PoteauFaitage, and iElement advances only
            ' for those spans, so later indices depend on how many are present.
            If (ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage) Then

                iElement = iElement + 1
                Position(0).X = PoteauxFaitage(i).Noeud(0).X - PoteauxFaitage(i).Section.H / 2.0 - dMax
                Position(0).Y = PoteauxFaitage(i).Noeud(0).Y
                Position(1).X = PoteauxFaitage(i).Noeud(1).X - PoteauxFaitage(i).Section.H / 2.0 - dMax
                ' The top stops under the rafter's underside at the post's left face. Take
                ' HFaitage 6, rafter H 0.4 with cos 0.8, post H 0.2 and tan 0.75: the top is 6 -
                ' 0.5 - 0.075 = 5.425.
                Position(1).Y = HFaitage(i) - Poutres(2 * i).Section.H / Math.Cos(Poutres(2 * i).Angle) - PoteauxFaitage(i).Section.H / 2.0 * Math.Tan(Poutres(2 * i).Angle)

                DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

            End If

        Next

        'Draw poutres au dessus du plancher 
        Position = New PointD(1) {}
        For i = 0 To nTraveeInt - 1

            ' Floor beams are drawn and numbered only in spans flagged PoutrePlancher.
            If (ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher) Then

                iElement = iElement + 1

                ' Each end is trimmed by half the adjacent column's depth, so the line spans the
                ' clear length between column faces. Nodes at 0 and 10 with columns of depth 0.3
                ' give a line from 0.15 to 9.85.
                Position(0).X = PoutresPlancher(i).Noeud(0).X + Poteaux(i).Section.H / 2.0#
                Position(0).Y = PoutresPlancher(i).Noeud(0).Y + PoutresPlancher(i).Section.H / 2.0# + dMax
                Position(1).X = PoutresPlancher(i).Noeud(1).X - Poteaux(i + 1).Section.H / 2.0#
                Position(1).Y = PoutresPlancher(i).Noeud(1).Y + PoutresPlancher(i).Section.H / 2.0# + dMax

                DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

            End If

        Next

        'Draw acrotère
        If MyBuilding.lAcrotere Then

            ' Parapets are numbered last, left then right, and only when lAcrotere is set.
            iElement = iElement + 1

            ' The left parapet is offset leftward like the leftmost column, including EpLongpan;
            ' the right one, below, mirrors it to the right.
            Position(0).X = AcrotereGauche.Noeud(0).X - AcrotereGauche.Section.H / 2.0 - dMax - MyBuilding.EpLongpan
            Position(0).Y = AcrotereGauche.Noeud(0).Y
            Position(1).X = AcrotereGauche.Noeud(1).X - AcrotereGauche.Section.H / 2.0 - dMax - MyBuilding.EpLongpan
            Position(1).Y = AcrotereGauche.Noeud(1).Y

            DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, _
                             lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

            iElement = iElement + 1

            Position(0).X = AcrotereDroite.Noeud(0).X + AcrotereDroite.Section.H / 2.0 + dMax + MyBuilding.EpLongpan
            Position(0).Y = AcrotereDroite.Noeud(0).Y
            Position(1).X = AcrotereDroite.Noeud(1).X + AcrotereDroite.Section.H / 2.0 + dMax + MyBuilding.EpLongpan
            Position(1).Y = AcrotereDroite.Noeud(1).Y

            DrawLoadsElement(MyGr, MyParAff, Fmax, Position, iElement, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, _
                              lShowValue, lShowCotation, lFirstPlane, FvMax, FhMax, qvMax, qhMax)

        End If

    End Sub
#End Region ' Dessin des charges

#Region "Sous-rotine privee de recuperation de tous les numeros d'elements"
    ' ---------------------------------------------------------------------------
    '     The internal function "ElementInLists" return a list with all 
    '     Frames element number in List Format (System.collections.generic.list(Of Integer))
    ' ---------------------------------------------------------------------------
    Private Function ElementInLists() As List(Of Integer)

        ' Collects finite-element numbers of every member in the DrawLoads order: columns,
        ' rafters, ridge posts and floor beams, then parapets. Lists are appended as they are, so
        ' nothing is de-duplicated.
        Dim ListReturned As List(Of Integer)
        Dim nTraveeInt As Integer

        nTraveeInt = Me.Poteaux.Count - 1

        'Create ListReturned
        ListReturned = New List(Of Integer)

        'Add  elements Poteaux & Poutres
        '-----------------------------------
        For i = 0 To nTraveeInt
            ListReturned.AddRange(Poteaux(i).ElementsEFAll)
        Next

        ' Uses Poutres.Count rather than the span count, so both rafters of every span are
        ' included.
        For i = 0 To Poutres.Count - 1
            ListReturned.AddRange(Poutres(i).ElementsEFAll)
        Next
        '-----------------------------------

        'Add  elements PoteauxFaitage & PoutresPlancher
        '-----------------------------------
        For i = 0 To nTraveeInt - 1
            ' PoteauxFaitage and PoutresPlancher are read for every span, not only for spans of
            ' the matching ElementEnTravee kind, so both collections need an entry for each span
            ' index.
            ListReturned.AddRange(PoteauxFaitage(i).ElementsEFAll)
            ListReturned.AddRange(PoutresPlancher(i).ElementsEFAll)
        Next

        ' Parapets are detected by the left one having elements; the right one's list is then
        ' added without its own check.
        If Me.AcrotereGauche.ElementsEFAll.Count > 0 Then

            ListReturned.AddRange(Me.AcrotereGauche.ElementsEFAll)
            ListReturned.AddRange(Me.AcrotereDroite.ElementsEFAll)

        End If

        'Return List
        '-----------------------------------
        Return ListReturned

    End Function
    ''' <summary>
    ''' Same walk as ElementInLists but over vertical members only (columns, ridge posts, parapets),
    ''' using each member's ElementsEFAlphaCrAll list.
    ''' </summary>
    Private Function VerticalElementCrInLists() As List(Of Integer)

        Dim ListReturned As List(Of Integer)
        Dim nTraveeInt As Integer

        nTraveeInt = Me.Poteaux.Count - 1

        'Create ListReturned
        ListReturned = New List(Of Integer)

        'Add  elements Poteaux
        '-----------------------------------
        For i = 0 To nTraveeInt
            ListReturned.AddRange(Me.Poteaux(i).ElementsEFAlphaCrAll)
        Next

        'Add  elements PoteauxFaitage
        '-----------------------------------
        For i = 0 To nTraveeInt - 1
            ListReturned.AddRange(Me.PoteauxFaitage(i).ElementsEFAlphaCrAll)
        Next

        If Me.AcrotereGauche.ElementsEFAlphaCrAll.Count > 0 Then

            ListReturned.AddRange(Me.AcrotereGauche.ElementsEFAlphaCrAll)
            ListReturned.AddRange(Me.AcrotereDroite.ElementsEFAlphaCrAll)

        End If

        'Return List
        '-----------------------------------
        Return ListReturned

    End Function
    ''' <summary>
    ''' Vertical-member variant built from ElementsEFAll; the order is columns, ridge posts, then
    ''' parapets.
    ''' </summary>
    Private Function VerticalElementInLists() As List(Of Integer)

        Dim ListReturned As List(Of Integer)
        Dim nTraveeInt As Integer

        nTraveeInt = Me.Poteaux.Count - 1

        'Create ListReturned
        ListReturned = New List(Of Integer)

        'Add  elements Poteaux
        '-----------------------------------
        For i = 0 To nTraveeInt
            ListReturned.AddRange(Me.Poteaux(i).ElementsEFAll)
        Next

        'Add  elements PoteauxFaitage
        '-----------------------------------
        For i = 0 To nTraveeInt - 1
            ListReturned.AddRange(Me.PoteauxFaitage(i).ElementsEFAll)
        Next

        If Me.AcrotereGauche.ElementsEFAll.Count > 0 Then

            ListReturned.AddRange(Me.AcrotereGauche.ElementsEFAll)
            ListReturned.AddRange(Me.AcrotereDroite.ElementsEFAll)

        End If

        'Return List
        '-----------------------------------
        Return ListReturned

    End Function
    ''' <summary>
    ''' Same member order as ElementInLists, but takes element numbers from the modal model's
    ''' ElementsModalAll lists, so they index ModeleModal.ConnecElem.
    ''' </summary>
    Private Function ElementModalInLists() As List(Of Integer)

        Dim ListReturned As List(Of Integer)
        Dim nTraveeInt As Integer

        nTraveeInt = Me.Poteaux.Count - 1

        'Create ListReturned
        ListReturned = New List(Of Integer)

        'Add  elements Poteaux & Poutres
        '-----------------------------------
        For i = 0 To nTraveeInt
            ListReturned.AddRange(Me.Poteaux(i).ElementsModalAll)
        Next

        For i = 0 To Me.Poutres.Count - 1
            ListReturned.AddRange(Me.Poutres(i).ElementsModalAll)
        Next

        'Add  elements PoteauxFaitage & PoutresPlancher
        '-----------------------------------
        For i = 0 To nTraveeInt - 1
            ListReturned.AddRange(Me.PoteauxFaitage(i).ElementsModalAll)
            ListReturned.AddRange(Me.PoutresPlancher(i).ElementsModalAll)
        Next

        If Me.AcrotereGauche.ElementsModalAll.Count > 0 Then

            ListReturned.AddRange(Me.AcrotereGauche.ElementsModalAll)
            ListReturned.AddRange(Me.AcrotereDroite.ElementsModalAll)

        End If

        'Return List
        '-----------------------------------
        Return ListReturned

    End Function
#End Region


#Region "Subroutine de dessin de la déformee modale"
    ' ---------------------------------------------------------------------------
    '   Draw deformee modale  (Mode = iMode)      
    ' ---------------------------------------------------------------------------
    Private Sub DrawDeformeeModale(ByRef MyGr As Graphics, _
                                   ByVal MyParAff As struc_Affichage, _
                                   ByVal iCasEF As Integer, ByVal iMode As Integer, _
                                   ByVal AmplifyDiagrams As Double)

        'Local variable
        Dim ULx As Double
        Dim Vsx As Double
        Dim UL As Double
        Dim Vs As Double
        Dim sngMax As Double
        Dim FontHeight As Double
        Dim AffCoef As Double
        Dim ListeElementCurrent As List(Of Integer)
        Dim MyPen As Pen
        Dim Tetax As Double
        Dim Teta As Double
        Dim i As Integer
        Dim j As Integer
        Dim Position As SizeF

        Dim MyModele As Cls_ModeleModal

        ' A mode index of -1 or below means no mode is selected, and nothing is drawn.
        If iMode <= -1 Then Exit Sub

        Position = MyGr.MeasureString("X", MyFontCotation)
        FontHeight = Position.Height / MyParAff.CRed
        ' The negative sign cancels the subtraction in the drawing loop, so nodes move along their
        ' displacement. With AmplifyDiagrams 3 and a text height of 0.2, AffCoef is -0.6, and a
        ' component equal to sngMax shifts its node by +0.6.
        AffCoef = -AmplifyDiagrams * FontHeight

        'Pen creation
        MyPen = New Pen(Color.Magenta, 1.0!)

        'Initialize list for compute Max elongation
        '------------------------------------------
        ListeElementCurrent = New List(Of Integer)

        ListeElementCurrent.AddRange(Me.ElementModalInLists())

        'Compute Max elongation for list
        '--------------------------------
        sngMax = 0

        'Get Modele modal
        MyModele = Me.ModeleModal


        ' sngMax is the largest absolute horizontal or vertical displacement found; rotations are
        ' ignored. Node 1 is read only for the first element, and node 2 for every element.
        For i = 0 To ListeElementCurrent.Count - 1

            If (i = 0) Then
                Call Me.ResultatsModal.DeplacementNodeMode(iCasEF, iMode, MyModele.ConnecElem(ListeElementCurrent(i), 1), ULx, Vsx, Tetax)
                sngMax = Math.Max(Math.Abs(ULx), Math.Abs(Vsx))

            End If

            Call Me.ResultatsModal.DeplacementNodeMode(iCasEF, iMode, MyModele.ConnecElem(ListeElementCurrent(i), 2), UL, Vs, Teta)

            sngMax = Math.Max(sngMax, _
                              Math.Max(Math.Abs(UL), Math.Abs(Vs)))

        Next
        '--------------------------------
        'End of compute Maximum elongation


        'Draw loop
        '-----------------------------------
        For Each j In ListeElementCurrent

            ' Each element is drawn as one straight segment between its two displaced end nodes;
            ' the end rotations read here do not bend it.
            Call Me.ResultatsModal.DeplacementNodeMode(iCasEF, iMode, MyModele.ConnecElem(j, 1), ULx, Vsx, Tetax)
            Call Me.ResultatsModal.DeplacementNodeMode(iCasEF, iMode, MyModele.ConnecElem(j, 2), UL, Vs, Teta)

            'Draw deformee
            Mod_OutilsGraphiques.AddLigne(MyGr, MyPen, _
                                          CType(MyModele.xNode(MyModele.ConnecElem(j, 1)) - ULx / sngMax * AffCoef, Single), _
                                          CType(MyModele.yNode(MyModele.ConnecElem(j, 1)) - Vsx / sngMax * AffCoef, Single), _
                                          CType(MyModele.xNode(MyModele.ConnecElem(j, 2)) - UL / sngMax * AffCoef, Single), _
                                          CType(MyModele.yNode(MyModele.ConnecElem(j, 2)) - Vs / sngMax * AffCoef, Single), _
                                          MyParAff)

        Next
        '-----------------------------------

        'Free object and return
        MyModele = Nothing
        ' The pen was created here, so it is disposed here once drawing ends.
        Call MyPen.Dispose()

    End Sub
#End Region

#Region "Subroutine de dessin des diagrammes et de la déformée"
    ' ---------------------------------------------------------------------------
    '   Draw diagrammes N, V, M et deformee du cas iCasEF
    ' ---------------------------------------------------------------------------
    Private Sub DrawDiagrams(ByRef MyGr As Graphics, _
                             ByVal MyParAff As struc_Affichage, _
                             ByVal TypeResultat As Enu_TypeResultats, ByVal iCasEF As Integer, _
                             ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections, _
                             ByVal lShowDiagramN As Boolean, ByVal lShowDiagramV As Boolean, ByVal lShowDiagramM As Boolean, _
                             ByVal lShowDeformedShape As Boolean, ByVal AmplifyDiagrams As Double, ByVal lShowValues As Boolean)

        'Local variable
        Dim Nodes() As PointD = Nothing
        Dim XF() As Double = Nothing
        Dim NEd() As Double = Nothing, VEd() As Double = Nothing, MEd() As Double = Nothing
        Dim U() As Double = Nothing, V() As Double = Nothing, VP() As Double = Nothing
        Dim Rmax() As Double = Nothing
        Dim Pts() As PointD
        Dim Valeur As Double, ValeurMax As Double
        Dim FontHeight As Double
        Dim AffCoef As Double
        Dim Alpha As Double
        Dim iBarre As Integer, iDiag As Integer, i As Integer, n As Integer, iMax As Integer

        ' Index 0 to 3: N, V, M, déformée, with the colours of the legend of the main window.
        Dim lShow() As Boolean = {lShowDiagramN, lShowDiagramV, lShowDiagramM, lShowDeformedShape}
        ' Peaks are the class fields, shared by all bars so diagrams stay comparable. A peak of 0
        ' or less makes the loop skip that quantity entirely.
        Dim Maxi() As Double = {Nmax, Tmax, Mmax, Umax}
        Dim Types() As enu_TypeVariable = {enu_TypeVariable.Force, enu_TypeVariable.Force, enu_TypeVariable.Moment, enu_TypeVariable.Dimension}
        Dim MyPens() As Pen = {New Pen(Color.Blue, 1.0!), New Pen(Color.Green, 1.0!), New Pen(Color.Red, 1.0!), New Pen(Color.Magenta, 1.0!)}
        Dim MyBrushes() As SolidBrush = {New SolidBrush(Color.Blue), New SolidBrush(Color.Green), New SolidBrush(Color.Red), New SolidBrush(Color.Magenta)}

        ' As for the mode shape, the peak of each quantity over all results (FindMaxDiagrams) is
        ' drawn AmplifyDiagrams text heights long.
        FontHeight = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed

        ' Bars are numbered 1 to NBT in the finite-element model, and Sollicitations refills the
        ' station arrays for each bar.
        For iBarre = 1 To ModeleEF.BARRES.NBT
            ' Station arrays are 1-based: Nodes(1..n) along the bar.
            Call Sollicitations(TypeResultat, TypeAnalyse, TypeImperfection, iCasEF, iBarre, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax, False)
            ' The upper bound is the last station index; index 0 is not a station.
            n = Nodes.GetUpperBound(0)
            Alpha = ModeleEF.AngleBarre(iBarre)
            For iDiag = 0 To 3
                If lShow(iDiag) AndAlso Maxi(iDiag) > 0 Then
                    ' Scale per quantity: Mmax 200, AmplifyDiagrams 3 and text height 0.2 give
                    ' AffCoef 0.003, so a moment of 100 is drawn 0.3 from the bar.
                    AffCoef = AmplifyDiagrams * FontHeight / Maxi(iDiag)
                    ' Two slots beyond the stations: Pts(0) and Pts(n+1) hold the end points set
                    ' after the loop.
                    ReDim Pts(n + 1)
                    ValeurMax = 0
                    iMax = 1
                    For i = 1 To n
                        If iDiag = 3 Then
                            ' Déformée: the station moves by its displacement (U, V)
                            Valeur = Math.Sqrt(U(i) ^ 2 + V(i) ^ 2)
                            Pts(i).X = Nodes(i).X + U(i) * AffCoef
                            Pts(i).Y = Nodes(i).Y + V(i) * AffCoef
                        Else
                            ' Diagramme: the value is drawn perpendicular to the bar
                            Valeur = If(iDiag = 0, NEd(i), If(iDiag = 1, VEd(i), MEd(i)))
                            ' (-sin α, cos α) is the normal to the bar direction (cos α, sin α).
                            ' For a horizontal bar (α = 0) a positive value is drawn along +Y.
                            Pts(i).X = Nodes(i).X - Math.Sin(Alpha) * Valeur * AffCoef
                            Pts(i).Y = Nodes(i).Y + Math.Cos(Alpha) * Valeur * AffCoef
                        End If
                        ' The peak keeps its sign while magnitudes are compared; on a tie the
                        ' earlier station wins. For the deformed shape, Valeur is the displacement
                        ' magnitude, so it is never negative.
                        If Math.Abs(Valeur) > Math.Abs(ValeurMax) Then ValeurMax = Valeur : iMax = i
                    Next i
                    ' A diagram is closed on the bar at both ends; the deformed shape is not.
                    If iDiag = 3 Then
                        ' Repeating the first and last displaced points adds nothing visible, so
                        ' the polyline just begins and ends on the deformed curve.
                        Pts(0) = Pts(1) : Pts(n + 1) = Pts(n)
                    Else
                        ' For N, V and M, the ends return to the first and last bar stations,
                        ' closing the diagram against the member axis.
                        Pts(0) = Nodes(1) : Pts(n + 1) = Nodes(n)
                    End If
                    AddLignes(MyGr, MyPens(iDiag), Pts, MyParAff)
                    ' The value printed is the peak of this bar, at its station.
                    If lShowValues AndAlso Math.Abs(ValeurMax) > Constants.ZERO Then
                        AddTexte(MyGr, MyBrushes(iDiag), GetStringWithUnit(ValeurMax, Types(iDiag), True), MyFontNormal, Pts(iMax).X, Pts(iMax).Y, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)
                    End If
                End If
            Next iDiag
        Next iBarre

        'Free object and return
        For iDiag = 0 To 3
            ' All four pens and brushes are created in this method, so each is disposed whatever
            ' was shown.
            MyPens(iDiag).Dispose()
            MyBrushes(iDiag).Dispose()
        Next iDiag

    End Sub
#End Region

#Region "Subroutine de Lecture des criteres maximum"
    ' ---------------------------------------------------------------------------
    '     Criterion Value in ULS 
    ' ---------------------------------------------------------------------------
    Private Sub ULSCriterionValue(ByVal MyElement As Cls_Element, ByVal Critere As Enu_CritereELU, ByRef str_Critere As String, ByRef lCritereMax As Boolean)
        Dim iComb As Integer
        Dim CritereMax As Double
        Dim TypeImperfection As Enu_TypeImperfections
        Dim Gamma As Double
        Dim str_ImpFormat As String
        'Name line
        Dim LineNameULS As String = "ULS"
        Dim LineNameULSUnstable As String = "Instable"
        'Object lines of file
        Dim LinesOfFile As cls_LinesOfFile
        Dim LinesOfFileDic As Dictionary(Of String, String)

        'Geometry line language.
        LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, "#CLSPORTIQUE")
        LinesOfFileDic = New Dictionary(Of String, String)
        LinesOfFile.CreationBloc(LinesOfFileDic)

        Try
            LineNameULS = LinesOfFileDic("ULS")
            LineNameULSUnstable = LinesOfFileDic("INSTABLE")
        Catch Ex As Exception
        Finally
            ' The dictionary is cleared in Finally, whether or not the lookups succeeded.
            LinesOfFileDic.Clear()
        End Try

        'CritereMax of the section.
        Gamma = -1.0#
        ' Gamma is set to -1 before the element's overall governing criterion is read into Gamma,
        ' iComb and TypeImperfection.
        MyElement.CriteresELU.CritereMax(Gamma, iComb, TypeImperfection)

        'Keep the maximum criterion.
        CritereMax = Gamma


        ' The requested criterion replaces Gamma, iComb and TypeImperfection. Section checks come
        ' from ResistancesSection; in-plane buckling and the general method have their own
        ' objects; bz, LT and the two MN interactions come from ResistanceBarre. A Critere not
        ' listed keeps the overall maximum.
        Select Case Critere

            Case Enu_CritereELU.N
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).TypeImperfection

            Case Enu_CritereELU.V
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).TypeImperfection

            Case Enu_CritereELU.M
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).TypeImperfection

            Case Enu_CritereELU.MN
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).TypeImperfection

            Case Enu_CritereELU.MV
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).TypeImperfection

            Case Enu_CritereELU.MNV
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).TypeImperfection

            Case Enu_CritereELU.Vb
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).TypeImperfection

            Case Enu_CritereELU.MNVb
                Gamma = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb
                iComb = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).iComb
                TypeImperfection = MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).TypeImperfection

            Case Enu_CritereELU.by
                Gamma = MyElement.CriteresELU.FlambementEnPlan.Gammaby
                iComb = MyElement.CriteresELU.FlambementEnPlan.iComb
                TypeImperfection = MyElement.CriteresELU.FlambementEnPlan.TypeImperfection

            Case Enu_CritereELU.bz
                Gamma = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz
                iComb = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).iComb
                TypeImperfection = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection

            Case Enu_CritereELU.LT
                Gamma = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT
                iComb = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).iComb
                TypeImperfection = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection

            Case Enu_CritereELU.bMN1
                Gamma = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1
                iComb = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).iComb
                TypeImperfection = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection

            Case Enu_CritereELU.bMN2
                Gamma = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2
                iComb = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).iComb
                TypeImperfection = MyElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection

            Case Enu_CritereELU.op
                Gamma = MyElement.CriteresELU.MethodeGenerale.Gammaop
                iComb = MyElement.CriteresELU.MethodeGenerale.iComb
                TypeImperfection = MyElement.CriteresELU.MethodeGenerale.TypeImperfection

        End Select

        ' -2 is the value treated here as an unstable result, shown with the unstable label rather
        ' than a number.
        If Gamma = -2.0# Then

            str_Critere = LineNameULSUnstable

        ElseIf Gamma <= Mod_Declarations.Constants.ZERO Then

            ' A ratio at or below ZERO, including the -1 start value, is shown as a dash.
            str_Critere = "-"

        Else

            'Create the string.
            str_ImpFormat = String.Empty
            Select Case TypeImperfection

                Case Enu_TypeImperfections.Sans
                    str_ImpFormat = String.Empty

                Case Enu_TypeImperfections.PlusPhi
                    str_ImpFormat = ", +ϕ"

                Case Enu_TypeImperfections.MoinsPhi
                    str_ImpFormat = ", -ϕ"

            End Select

            'Critere value
            str_Critere = " " & Format(Gamma, "0.000") & " (" & LineNameULS & Format(CombinaisonsELU(iComb).iName, "000") & str_ImpFormat & ")"


        End If

        'Critere MAx
        lCritereMax = (Gamma = CritereMax)


    End Sub
    ' ---------------------------------------------------------------------------
    '     Criterion Value in SLS 
    ' ---------------------------------------------------------------------------
    Private Sub SLSCriterionValue(ByVal MyElement As Cls_Element, ByVal Critere As Integer, ByRef str_Critere As String)

        'Name line
        Dim LineNameSLS As String = "SLS"
        'Object lines of file
        Dim LinesOfFile As cls_LinesOfFile
        ' Same label lookup as the ULS routine, with "SLS" kept if the key is missing.
        Dim LinesOfFileDic As Dictionary(Of String, String)

        'Geometry line language.
        LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, "#CLSPORTIQUE")
        LinesOfFileDic = New Dictionary(Of String, String)
        LinesOfFile.CreationBloc(LinesOfFileDic)

        Try
            LineNameSLS = LinesOfFileDic("SLS")
        Catch Ex As Exception
        Finally
            LinesOfFileDic.Clear()
        End Try


        'Criteres in strings
        Select Case Critere
            Case 1
                ' Criterion 1 shows the span-to-deflection ratio for u_wmax, rounded to a whole
                ' number. A length of 6000 and a deflection of -20 in combination 4 give "300
                ' (SLS004)".
                str_Critere = Format(MyElement.Longueur / Math.Abs(MyElement.u_wmax.Valeur), "0") & " (" & LineNameSLS & Format(CombinaisonsELS(MyElement.u_wmax.iComb).iName, "000") & ")"
            Case 2
                ' Criterion 2 does the same with w3max. Any other Critere value leaves str_Critere
                ' as the caller passed it.
                str_Critere = Format(MyElement.Longueur / Math.Abs(MyElement.w3max.Valeur), "0") & " (" & LineNameSLS & Format(CombinaisonsELS(MyElement.w3max.iComb).iName, "000") & ")"
        End Select

    End Sub
#End Region

End Class
