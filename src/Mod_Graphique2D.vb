' Draws 2D views onto a GDI+ Graphics: the horizontal and vertical response spectra of a seismic
' case, a single structural element, and transverse and longitudinal building sections. Each
' routine first builds a struc_Affichage mapping from drawing units to the target area. It then
' refines that mapping in a loop, because its text margins are measured in pixels and must be
' turned into drawing units with the scale CRed that the mapping itself yields. The spectrum
' routines draw their curves through AddLigne, AddFleche and AddTexte. The element and section
' routines pass the finished mapping to the frame's or building's own drawing method. They also
' read module-level state set elsewhere: MyBatiment for the chosen standard, iPortiqueEnCours for
' the current frame, and the fonts MyFontCotation and MyFontBold.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math

Friend Module Mod_Graphique2D

#Region "DataGraphPort"
    ''' <summary>
    ''' Plots the horizontal spectrum Sd/ag against period T from 0 to 4 s into an sWI by sHI area,
    ''' shifted by XLeft/YTop. The curve is split at the corner periods TB, TC and TD into four
    ''' ranges. Each range is approximated by 20 straight chords, so the whole curve is 80 segments.
    ''' A dashed guide line drops from the end of each range to the horizontal axis.
    ''' </summary>
    Public Sub DrawHSpectre(ByVal MySeisme As Cls_Seisme, ByVal sWI As Single, ByVal sHI As Single, ByRef MyGr As Graphics, Optional ByVal XLeft As Single = 0, Optional ByVal YTop As Single = 0)

        With MySeisme

            Dim MyAffichage As struc_Affichage
            Dim Val As Double
            Dim i As Integer
            Dim j As Integer
            Dim MyPen As Pen
            Dim MyPenRed As Pen

            Dim noValue1 As Double
            Dim noValue2 As Double
            Dim Bidon As Double

            '*******************
            '* AFFICHAGE DE Sd *
            '*******************

            Dim Al, AlW As Double
            Dim T1 As Double
            Dim hee As Double

            ' True only for the French-annex Eurocode setting; every spectrum query below passes
            ' this flag, so the curve, corner periods and Smax must all be read under the same
            ' standard.
            Dim Eurocode = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
            Dim Smax As Double = .Sh(Eurocode)
            Dim TB As Double = .TBh(Eurocode)
            Dim TC As Double = .TCh(Eurocode)
            Dim TD As Double = .TDh(Eurocode)

            Dim h0 As Double = 0
            Dim L0 As Double = 4
            Dim T0 As Double = 0

            ' The spectrum value at TC sets the full vertical extent of the plot, so the curve is
            ' assumed to be highest from TB to TC and no higher elsewhere; a zero value here would
            ' make AlW below infinite.
            hee = .HSpectreCalcul(TC, Eurocode)

            ' AlW rescales spectrum values so the plot's height-to-width ratio matches the area's.
            ' Example: sWI = 400, sHI = 300, hee = 2.5 gives AlW = 4 / 2.5 * 0.75 = 1.2, so hee *
            ' AlW = 3 and the 4 by 3 box fills the 400 by 300 area.
            AlW = L0 / hee * sHI / sWI
            MyAffichage = GetParametresAffichage(0, 0, L0, hee * AlW, sWI, sHI)

            ' T1, one text line in drawing units, depends on the scale, and the scale depends on
            ' the margin T1 adds on every side, so the fit is repeated a fixed 11 times to let
            ' both settle.
            For i = 0 To 10
                Al = MyAffichage.CRed
                T1 = MyGr.MeasureString("A", MyFontCotation).Height / MyAffichage.CRed
                MyAffichage = GetParametresAffichage(-T1, -T1, L0 + 2 * T1, hee * AlW + 2 * T1, sWI, sHI)
            Next

            ' The offset is applied only after the loop, because each GetParametresAffichage call
            ' returns a whole new struct and would discard it.
            MyAffichage.uOri += XLeft
            MyAffichage.vOri += YTop


            ' Dashed black pen for the vertical guides at TB, TC, TD and 4 s; the blue 2-pixel pen
            ' draws the curve itself.
            MyPenRed = New Pen(Drawing.Color.Black)
            MyPenRed.DashStyle = Drawing2D.DashStyle.Dash

            MyPen = New Pen(Drawing.Color.Blue)
            MyPen.Width = 2

            ' Range 0 to TB: each chord joins T = j*TB/20 to (j+1)*TB/20, both heights scaled by
            ' AlW. On exit Bidon is exactly TB and Val the scaled value there, which the guide
            ' line below reuses.
            For j = 0 To 19
                noValue1 = j * TB / 20
                noValue2 = MySeisme.HSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = (j + 1) * TB / 20
                Val = MySeisme.HSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            ' Vertical dashed guide from the axis up to the curve at the end of the range just
            ' drawn.
            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            ' Range TB to TC in 20 equal steps of (TC - TB)/20, e.g. TB = 0.15 and TC = 0.5 give
            ' steps of 0.0175 s.
            For j = 0 To 19
                noValue1 = TB + (j * (TC - TB) / 20)
                noValue2 = MySeisme.HSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TB + ((j + 1) * (TC - TB) / 20)
                Val = MySeisme.HSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            For j = 0 To 19
                noValue1 = TC + (j * (TD - TC) / 20)
                noValue2 = MySeisme.HSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TC + ((j + 1) * (TD - TC) / 20)
                Val = MySeisme.HSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            ' The last range runs from TD to the fixed 4 s that matches L0; changing L0 without
            ' this literal 4 (and the "4" tick label) would misalign the curve with the axes.
            For j = 0 To 19
                noValue1 = TD + (j * (4 - TD) / 20)
                noValue2 = MySeisme.HSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TD + ((j + 1) * (4 - TD) / 20)
                Val = MySeisme.HSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            ' Both axes overrun the plotted box by T1 so their arrowheads and end labels sit
            ' inside the margin reserved by the fitting loop.
            AddFleche(MyGr, Pens.Black, 0, 0, L0 + T1, 0, MyAffichage, False, True)
            AddFleche(MyGr, Pens.Black, 0, 0, 0, hee * AlW + T1, MyAffichage, False, True)

            AddTexte(MyGr, Brushes.Black, " Sd / ag", MyFontBold, 0, hee * AlW + T1, 0, MyAffichage, HorizontalAlignment.Left, VerticalAlignement.Middle)
            AddTexte(MyGr, Brushes.Black, "T [s]", MyFontBold, L0 + T1, 0, 0, MyAffichage, HorizontalAlignment.Left, VerticalAlignement.Top)
            AddTexte(MyGr, Brushes.Black, "O", MyFontBold, 0, 0, 0, MyAffichage, HorizontalAlignment.Right, VerticalAlignement.Bottom)

            Dim Titre As String

            noValue1 = 0
            ' The Smax figure is printed at the curve's own height at T = 0, not at a height
            ' computed from Smax.
            noValue2 = MySeisme.HSpectreCalcul(noValue1, Eurocode)
            Titre = GetStringWithUnit(Smax, enu_TypeVariable.SansDimension, False)

            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, noValue1, noValue2 * AlW, 0, MyAffichage, HorizontalAlignment.Right, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TB, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TB, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TC, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TC, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TD, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TD, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            ' Period labels sit just below the axis, centred on TB, TC, TD and the 4 s end of the
            ' axis.
            AddTexte(MyGr, Brushes.Black, "4", MyFontBold, 4, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            ' Only the two pens created here are disposed; the stock Pens.Black and Brushes.Black
            ' are shared by the framework.
            MyPen.Dispose()
            MyPenRed.Dispose()

        End With

    End Sub

    ''' <summary>
    ''' Vertical counterpart of DrawHSpectre, with the same layout, fitting loop and four 20-chord
    ''' ranges. Its values come from VSpectreCalcul and TBv/TCv/TDv, and its label is Svd/avg.
    ''' </summary>
    Public Sub DrawVSpectre(ByVal MySeisme As Cls_Seisme, ByVal sWI As Single, ByVal sHI As Single, ByRef MyGr As Graphics, Optional ByVal XLeft As Single = 0, Optional ByVal YTop As Single = 0)

        With MySeisme

            Dim MyAffichage As struc_Affichage
            Dim Val As Double
            Dim i As Integer
            Dim j As Integer
            Dim MyPen As Pen
            Dim MyPenRed As Pen

            Dim noValue1 As Double
            Dim noValue2 As Double
            Dim Bidon As Double

            '*******************
            '* AFFICHAGE DE Svd *
            '*******************

            Dim Al, AlW As Double
            Dim T1 As Double
            Dim hee As Double

            Dim Eurocode = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
            ' Unlike the corner periods, Sv is read without the standard flag, so the printed
            ' maximum does not switch with the Eurocode setting.
            Dim Smax As Double = .Sv
            Dim TB As Double = .TBv(Eurocode)
            Dim TC As Double = .TCv(Eurocode)
            Dim TD As Double = .TDv(Eurocode)

            Dim h0 As Double = 0
            Dim L0 As Double = 4
            Dim T0 As Double = 0

            hee = .VSpectreCalcul(TC, Eurocode)

            ' Same aspect correction as the horizontal plot, based on the vertical spectrum's
            ' value at TC.
            AlW = L0 / hee * sHI / sWI
            MyAffichage = GetParametresAffichage(0, 0, L0, hee * AlW, sWI, sHI)

            For i = 0 To 10
                Al = MyAffichage.CRed
                T1 = MyGr.MeasureString("A", MyFontCotation).Height / MyAffichage.CRed
                MyAffichage = GetParametresAffichage(-T1, -T1, L0 + 2 * T1, hee * AlW + 2 * T1, sWI, sHI)
            Next

            MyAffichage.uOri += XLeft
            MyAffichage.vOri += YTop


            MyPenRed = New Pen(Drawing.Color.Black)
            MyPenRed.DashStyle = Drawing2D.DashStyle.Dash

            MyPen = New Pen(Drawing.Color.Blue)
            MyPen.Width = 2

            For j = 0 To 19
                noValue1 = j * TB / 20
                noValue2 = MySeisme.VSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = (j + 1) * TB / 20
                Val = MySeisme.VSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            For j = 0 To 19
                noValue1 = TB + (j * (TC - TB) / 20)
                noValue2 = MySeisme.VSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TB + ((j + 1) * (TC - TB) / 20)
                Val = MySeisme.VSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            For j = 0 To 19
                noValue1 = TC + (j * (TD - TC) / 20)
                noValue2 = MySeisme.VSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TC + ((j + 1) * (TD - TC) / 20)
                Val = MySeisme.VSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            For j = 0 To 19
                noValue1 = TD + (j * (4 - TD) / 20)
                noValue2 = MySeisme.VSpectreCalcul(noValue1, Eurocode) * AlW

                Bidon = TD + ((j + 1) * (4 - TD) / 20)
                Val = MySeisme.VSpectreCalcul(Bidon, Eurocode) * AlW

                AddLigne(MyGr, MyPen, noValue1, noValue2, Bidon, Val, MyAffichage)
            Next

            AddLigne(MyGr, MyPenRed, Bidon, 0, Bidon, Val, MyAffichage)

            AddFleche(MyGr, Pens.Black, 0, 0, L0 + T1, 0, MyAffichage, False, True)
            AddFleche(MyGr, Pens.Black, 0, 0, 0, hee * AlW + T1, MyAffichage, False, True)

            ' Axis labels and period ticks mirror DrawHSpectre; only the vertical-axis caption
            ' differs.
            AddTexte(MyGr, Brushes.Black, " Svd / avg", MyFontBold, 0, hee * AlW + T1, 0, MyAffichage, HorizontalAlignment.Left, VerticalAlignement.Middle)
            AddTexte(MyGr, Brushes.Black, "T [s]", MyFontBold, L0 + T1, 0, 0, MyAffichage, HorizontalAlignment.Left, VerticalAlignement.Top)
            AddTexte(MyGr, Brushes.Black, "O", MyFontBold, 0, 0, 0, MyAffichage, HorizontalAlignment.Right, VerticalAlignement.Bottom)

            Dim Titre As String

            noValue1 = 0
            noValue2 = MySeisme.VSpectreCalcul(noValue1, Eurocode)
            Titre = GetStringWithUnit(Smax, enu_TypeVariable.SansDimension, False)

            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, noValue1, noValue2 * AlW, 0, MyAffichage, HorizontalAlignment.Right, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TB, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TB, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TC, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TC, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            Titre = GetStringWithUnit(TD, enu_TypeVariable.SansDimension, False)
            AddTexte(MyGr, Brushes.Black, Titre, MyFontBold, TD, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            AddTexte(MyGr, Brushes.Black, "4", MyFontBold, 4, 0, 0, MyAffichage, HorizontalAlignment.Center, VerticalAlignement.Top)

            MyPen.Dispose()
            MyPenRed.Dispose()

        End With

    End Sub

#End Region

#Region "DrawBuilding"

    ''' <summary>
    ''' Fits a single element into the area, lets the current frame draw it with its restraints and
    ''' loads, then overlays a fixed Y/Z axis marker in pixel coordinates.
    ''' </summary>
    Public Sub DrawElement(ByVal MyBuilding As Cls_Batiment, ByVal MyGr As Graphics, ByVal MyElement As Cls_Element, ByVal sWI As Single, ByVal sHI As Single, ByVal iElement As Integer, _
        ByVal lShowRestraints As Boolean, ByVal iMaintien As Integer, ByVal lShowLoads As Boolean, ByVal lShowLoadIntensity As Boolean, ByVal iSelectedLoadCase As Integer, ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer)

        Dim MyAffichage As struc_Affichage
        Dim MyPen As Pen

        Dim MyTextMargin As Single = MyGr.MeasureString("X", MyFontCotation).Height
        Dim kRed As Double

        ' The vertical start is the first node's Y when that Y is negative and 0 otherwise.
        ' Example: Y = -2 gives -(-2 * -1) = -2, while Y = 3 gives -(3 * 0) = 0. The box is 1.1
        ' times the element's horizontal and vertical projections.
        ParametresAffichage(MyAffichage, 0, -(MyElement.Noeud(0).Y * If(MyElement.Noeud(0).Y < 0, -1, 0)), _
                        1.1 * MyElement.Longueur * Cos(MyElement.Angle), 1.1 * MyElement.Longueur * Abs(Sin(MyElement.Angle)), _
                        sWI, sHI)

        ' Margins of half a text line left and below, and one and two lines added to the width and
        ' height, are converted with the current CRed. The fit is repeated until CRed changes by
        ' less than 1, or at most 11 times.
        For i As Integer = 0 To 10
            kRed = MyAffichage.CRed
            ParametresAffichage(MyAffichage, -0.5 * MyTextMargin / MyAffichage.CRed, (-0.5 * MyTextMargin / MyAffichage.CRed) - MyElement.Noeud(0).Y * If(MyElement.Noeud(0).Y < 0, -1, 0), _
                            1.1 * MyElement.Longueur * Cos(MyElement.Angle) + 1 * MyTextMargin / MyAffichage.CRed, 1.1 * MyElement.Longueur * Abs(Sin(MyElement.Angle)) + 2 * MyTextMargin / MyAffichage.CRed, _
                            sWI, sHI)
            If Abs(MyAffichage.CRed - kRed) < 1 Then Exit For
        Next

        ' The frame selected by the module-level iPortiqueEnCours does the drawing, so that index
        ' must refer to a frame that holds MyElement.
        MyBuilding.Portiques(iPortiqueEnCours).DrawElement(MyBuilding, MyGr, MyAffichage, MyElement, sWI, sHI, iElement, lShowRestraints, iMaintien, lShowLoads, lShowLoadIntensity, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad)

        ' The axis marker uses fixed pixel positions 20 to 50 from the bottom-left corner, so it
        ' ignores MyAffichage and stays the same size at any zoom.
        MyPen = New Pen(Color.Green, 2)

        MyGr.DrawLine(MyPen, 20, sHI - 20, 20, sHI - 50)
        MyGr.DrawString("Z", MyFontBold, Brushes.Green, 20, sHI - 50)

        MyPen.Dispose()

        MyPen = New Pen(Color.Blue, 2)

        MyGr.DrawLine(MyPen, 20, sHI - 20, 50, sHI - 20)
        ' The Y label is pulled left by the font size so it ends near the arrow tip at x = 50.
        MyGr.DrawString("Y", MyFontBold, Brushes.Blue, 50 - MyFontBold.Size, sHI - 20)

        MyPen.Dispose()

    End Sub

#Region "Coupes"
    ''' <summary>
    ''' Fits the transverse section of one frame to the area, with margins chosen by window type and
    ''' display options. It then applies the caller's offset and zoom and hands all display flags to
    ''' MyPortique.Draw.
    ''' </summary>
    Public Sub DrawCoupeTransversale(ByVal MyBuilding As Cls_Batiment, ByRef MyGr As Graphics, ByVal sWI As Single, ByVal sHI As Single, ByVal MyPortique As Cls_Portique, ByVal iTravee As Integer, _
        ByVal lCotation As Boolean, ByVal lEntoure As Boolean, ByVal FenetreActuelle As Enu_FenetreActuelle, ByVal lShowModele As Boolean, ByVal ElementsSelectionnes As Enu_ElementsSelectionnes, ByVal iSelectedElement As Integer, ByVal Jarret As Enu_Jarrets, _
        ByVal lShowSection As Boolean, ByVal lShowNuance As Boolean, ByVal ConnectionActivee As Enu_AppuisEtAssemblages, ByVal lShowConnexion As Boolean, ByVal lShowRestraint As Boolean, ByVal pRestraint As Double, _
        ByVal lShowLoads As Boolean, ByVal lShowLoadIntensity As Boolean, ByVal iSelectedLoadCase As Integer, ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer, _
        ByVal lShowElementID As Boolean, ByVal lShowNodeID As Boolean, ByVal lShowCoordinates As Boolean, ByVal TypeResultat As Enu_TypeResultats, ByVal iCasEF As Integer, _
        ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections, ByVal lShowDiagramN As Boolean, ByVal lShowDiagramV As Boolean, ByVal lShowDiagramM As Boolean, _
        ByVal lShowDeformedShape As Boolean, ByVal AmplifyDiagrams As Double, ByVal lShowValues As Boolean, ByVal lShowCriteria As Boolean, ByVal TypeCombinaison As Enu_TypeCombinaison, ByVal Critere As Integer, ByVal lShowMode As Boolean, _
        ByVal iMode As Integer, Optional ByVal XLeft As Single = 0, Optional ByVal YTop As Single = 0, Optional ByVal kZoom As Single = 1)

        Dim MyAffichage As struc_Affichage
        Dim HMini As Single = 7
        Dim VMini As Single
        Dim MyFont As Font = New Font("Arial", HMini)
        Dim HCote As Single
        Dim Percent As Double
        Dim i As Integer

        ' The width and height of a sample dimension figure in 7-point Arial are the units for
        ' every margin below: HCote for a figure's width, VMini for one text line.
        HCote = MyGr.MeasureString("555.5", MyFont).Width
        VMini = MyGr.MeasureString("555.5", MyFont).Height
        MyFont.Dispose()

        ' CRed is seeded with 1 before the first fit, since the margins below are divided by it.
        MyAffichage.CRed = 1
        ParametresAffichage(MyAffichage, 0, 0, MyBuilding.Largeur, MyPortique.HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere), sWI, sHI)

        ' Up to 101 passes; each recomputes the margins with the latest CRed and stops once CRed
        ' moves by less than 1.
        For i = 0 To 100
            Percent = MyAffichage.CRed
            If FenetreActuelle = Enu_FenetreActuelle.Principale Then
                ' The main window's margins grow with AmplifyDiagrams so enlarged N, V and M
                ' diagrams stay visible. Example: AmplifyDiagrams = 2 gives a left start of -3
                ' lines and adds 3 lines to the width and 10 lines to the height.
                ParametresAffichage(MyAffichage, -(1 + AmplifyDiagrams) * VMini / MyAffichage.CRed, _
                                                        -7 * VMini / MyAffichage.CRed, _
                                                        MyBuilding.Largeur + (2 * AmplifyDiagrams - 1) * VMini / MyAffichage.CRed, _
                                                        MyPortique.HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + (8 + AmplifyDiagrams) * VMini / MyAffichage.CRed, _
                                                        sWI, sHI)
            ElseIf FenetreActuelle = Enu_FenetreActuelle.Charges Then
                ' The loads window keeps 7 lines on the left and bottom and adds 14 lines of
                ' height, room for load arrows and their values.
                ParametresAffichage(MyAffichage, -7 * VMini / MyAffichage.CRed, _
                                                        -7 * VMini / MyAffichage.CRed, _
                                                        MyBuilding.Largeur + (7 * VMini + HCote) / MyAffichage.CRed, _
                                                        MyPortique.HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + 14 * VMini / MyAffichage.CRed, _
                                                        sWI, sHI)
            ElseIf lCotation Then
                ' With dimensioning on, one figure width HCote is added on the right for dimension
                ' values, plus 9 lines of height.
                ParametresAffichage(MyAffichage, -7 * VMini / MyAffichage.CRed, _
                                                       -7 * VMini / MyAffichage.CRed, _
                                                       MyBuilding.Largeur + (7 * VMini + HCote) / MyAffichage.CRed, _
                                                       MyPortique.HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + 9 * VMini / MyAffichage.CRed, _
                                                       sWI, sHI)
            Else
                ' Plain view: 7 lines on the left, 4 lines below, and 7 and 4 lines added to the
                ' width and height.
                ParametresAffichage(MyAffichage, -7 * VMini / MyAffichage.CRed, _
                                                        -4 * VMini / MyAffichage.CRed, _
                                                        MyBuilding.Largeur + 7 * VMini / MyAffichage.CRed, _
                                                        MyPortique.HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + 4 * VMini / MyAffichage.CRed, _
                                                        sWI, sHI)
            End If
            If Math.Abs(MyAffichage.CRed - Percent) < 1 Then Exit For
        Next

        MyAffichage.uOri += XLeft
        MyAffichage.vOri += YTop
        ' Offset and zoom come after the fit, so kZoom scales the already fitted drawing; the
        ' default kZoom of 1 leaves it unchanged.
        MyAffichage.CRed *= kZoom

        ' Every display and result flag is passed through unchanged; this routine itself only sets
        ' up the mapping.
        MyPortique.Draw(MyBuilding, MyGr, MyAffichage, sWI, sHI, 0, iTravee, lCotation, lEntoure, FenetreActuelle, lShowModele, ElementsSelectionnes, iSelectedElement, Jarret, _
        lShowSection, lShowNuance, ConnectionActivee, lShowConnexion, lShowRestraint, pRestraint, lShowLoads, lShowLoadIntensity, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, _
        lShowElementID, lShowNodeID, lShowCoordinates, TypeResultat, iCasEF, TypeAnalyse, TypeImperfection, lShowDiagramN, lShowDiagramV, lShowDiagramM, lShowDeformedShape, AmplifyDiagrams, _
        lShowValues, lShowCriteria, TypeCombinaison, Critere, lShowMode, iMode)

    End Sub

    ''' <summary>
    ''' Fits the longitudinal section of the whole building, then lets MyBuilding draw it. Its
    ''' height comes from the first frame, so Portiques must hold at least one frame.
    ''' </summary>
    Public Sub DrawCoupeLongitudinale(ByVal MyBuilding As Cls_Batiment, ByRef MyGr As Graphics, ByVal sWI As Single, ByVal sHI As Single, _
        ByVal lCotation As Boolean, ByVal lEntoure As Boolean, ByVal lShowAllSpans As Boolean, ByVal iPortiqueSelectionne As Integer, ByVal ElementsSelectionnes As Enu_ElementsSelectionnes, ByVal lGridPortalFrames As Boolean, _
        ByVal lShowNotation As Boolean, ByVal lShowCoordinates As Boolean, Optional ByVal XLeft As Single = 0, Optional ByVal YTop As Single = 0)

        Dim MyAffichage As struc_Affichage
        Dim HMini As Single = 7
        Dim VMini As Single
        Dim MyFont As Font = New Font("Arial", HMini)
        Dim HCote As Single
        Dim Percent As Double
        Dim i As Integer

        HCote = MyGr.MeasureString("555.5", MyFont).Width
        VMini = MyGr.MeasureString("555.5", MyFont).Height
        MyFont.Dispose()

        MyAffichage.CRed = 1
        ' Portiques(0) gives the height for the whole length, so taller frames further along are
        ' not considered when fitting.
        ParametresAffichage(MyAffichage, 0, 0, MyBuilding.Longueur, MyBuilding.Portiques(0).HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere), sWI, sHI)

        For i = 0 To 10
            Percent = MyAffichage.CRed
            ' Showing all spans reserves 4 more text lines below the drawing than the normal view:
            ' -10 instead of -6 lines, and +12 instead of +8 lines of height.
            If lShowAllSpans Then
                ParametresAffichage(MyAffichage, -4 * VMini / MyAffichage.CRed, _
                                                -10 * VMini / MyAffichage.CRed, _
                                                 MyBuilding.Longueur + (4 * VMini + HCote) / MyAffichage.CRed, _
                                                 MyBuilding.Portiques(0).HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + 12 * VMini / MyAffichage.CRed, _
                                                 sWI, sHI)
            Else
                ParametresAffichage(MyAffichage, -4 * VMini / MyAffichage.CRed, _
                                                -6 * VMini / MyAffichage.CRed, _
                                                 MyBuilding.Longueur + (4 * VMini + HCote) / MyAffichage.CRed, _
                                                 MyBuilding.Portiques(0).HauteurMax(MyBuilding.HPoteaux, MyBuilding.HAcrotere) + 8 * VMini / MyAffichage.CRed, _
                                                 sWI, sHI)
            End If
            ' Stops once CRed changes by less than 1; otherwise the fixed 11 passes end the loop.
            If Math.Abs(MyAffichage.CRed - Percent) < 1 Then Exit For
        Next
        ' The caller's offset is applied after fitting; this view takes no zoom factor.
        MyAffichage.uOri += XLeft
        MyAffichage.vOri += YTop
        MyBuilding.DrawCoupeLongitudinale(MyGr, MyAffichage, sWI, sHI, 0, lCotation, lEntoure, lShowAllSpans, iPortiqueSelectionne, ElementsSelectionnes, lGridPortalFrames, lShowNotation, lShowCoordinates)

    End Sub

#End Region

#End Region

End Module
