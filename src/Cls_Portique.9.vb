' Draws the loads of one frame member onto a Graphics surface, and also keeps haunch dimensions,
' accidental load-case classification and the count of selected elements up to date.
' DrawLoadsElement goes through the member's concentrated loads and then its distributed loads,
' for the selected load case only. ApplicationPoint places each load on a dashed reference axis,
' and each arrow is scaled against the largest value passed in, so the biggest load is drawn at
' length Fmax. ModifyAllJarrets calls ModifyJarrets once per bay, and ModifyJarrets writes two
' entries of Jarrets and one of JarretsFaitage for each bay. The code shares class state: the
' Poteaux, Poutres, Jarrets, JarretsFaitage and CasCharges collections, and the dimension pens and
' font.
Partial Public Class Cls_Portique

#Region "Input data"
    ''' <summary>
    ''' Finds where a load lying d along the member falls on the reference polyline Axis.
    ''' PointFromAnother gives one point from the member's node line and another from a parallel
    ''' line through Axis(0). The line joining those two points is then crossed with each Axis
    ''' segment in turn.
    ''' </summary>
    Private Function ApplicationPoint(Noeuds() As PointD, ByVal Axis() As PointD, ByVal d As Single) As PointD
        Dim MyLine2Line As struc_LineCoefficients
        Dim Point1, Point2 As PointD
        Dim i As Integer

        MyLine2Line = LineCoeffients(Noeuds(0), Noeuds(1))
        Point1 = PointFromAnother(MyLine2Line, Noeuds(0), d)

        ' Point2 is taken on the copy of the member line moved through Axis(0), so the line
        ' Point1–Point2 cuts across from the member to the drawn axis.
        Point2 = PointFromAnother(ParallelLineP(MyLine2Line, Axis(0)), Axis(0), d)
        MyLine2Line = LineCoeffients(Point1, Point2)
        ' When Axis has a single point, this loop does not run, and the point on the member itself
        ' (Point1) is returned.
        For i = 0 To Axis.GetUpperBound(0) - 1
            Point1 = Intersection2lines(MyLine2Line, LineCoeffients(Axis(i), Axis(i + 1)))
            ' A crossing is accepted only when both its X and its Y lie between Axis(i) and
            ' Axis(i+1), with Axis(i) taken as the lower bound. If no segment passes this test,
            ' the crossing with the last segment is returned.
            If Axis(i).X <= Point1.X AndAlso Axis(i + 1).X >= Point1.X AndAlso Axis(i).Y <= Point1.Y AndAlso Axis(i + 1).Y >= Point1.Y Then Exit For
        Next i
        Return Point1
    End Function

    ''' <summary>
    ''' Draws every active concentrated and distributed load of element iElement that belongs to
    ''' iSelectedLoadCase. A load is drawn in red and marked as selected only when its index within
    ''' that load case equals the selected index and the element is the selected one. Arrow lengths
    ''' are the load divided by the matching maximum (Fv/Fh/qv/qh) and multiplied by Fmax. Dimension
    ''' lines are added only for the selected load, and only when lShowCotation is set.
    ''' </summary>
    Private Sub DrawLoadsElement(ByRef MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal Fmax As Double, ByVal Axis() As PointD, ByVal iElement As Integer, ByVal iSelectedElement As Integer, ByVal iSelectedLoadCase As Integer, ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer, ByVal lShowValue As Boolean, ByVal lShowCotation As Boolean, ByVal lFirstPlane As Boolean, ByVal FvMax As Double, ByVal FhMax As Double, ByVal qvMax As Double, ByVal qhMax As Double)
        Dim MyLine As struc_LineCoefficients
        Dim Element As Cls_Element
        Dim AxisSloped() As PointD
        Dim dTextHeight As Double
        Dim FirstLoad As Short = 0
        Dim ChargeCount As Integer
        Dim DrawNFv, DrawCQv As Boolean
        Dim Attach As Integer

        Dim ConLoadCount As Integer

        Dim myPen As New Pen(Color.Black, 1)
        myPen.DashStyle = Drawing2D.DashStyle.Dash

        Dim solidRedBrush As New SolidBrush(Color.Red)
        Dim solidBlackBrush As New SolidBrush(Color.Black)
        Dim MySolidBrush As SolidBrush

        Dim myPenLoadSelected As New Pen(Color.Red, 2)
        Dim myPenLoad As New Pen(Color.Black)
        Dim MyCurrentPenLoad As Pen

        Dim lSelectedLoad As Boolean

        Dim DrawConcentratedLoads As Boolean
        Dim DrawDistributedLoads As Boolean

        ' Text height measured in pixels and divided by the display's CRed factor, so that
        ' arrow-head sizes and dimension offsets below are in drawing units rather than screen
        ' units.
        dTextHeight = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed

        MySolidBrush = Nothing
        MyCurrentPenLoad = Nothing

        Element = Nothing
        ' DetermineElement fills Element and Attach from the index, and Element is used without a
        ' null check from here on.
        DetermineElement(iElement, Element, Attach)

        DrawCQv = False
        DrawNFv = False

        ' AxisSloped is a horizontal two-point axis spanning the member's node X range, at the
        ' higher of the first two Axis Y values; projected loads are drawn on it instead of on the
        ' sloped axis.
        ReDim AxisSloped(1)
        AxisSloped(0).X = Element.Noeud(0).X
        AxisSloped(0).Y = Math.Max(Axis(0).Y, Axis(1).Y)

        AxisSloped(1).X = Element.Noeud(1).X
        AxisSloped(1).Y = Math.Max(Axis(0).Y, Axis(1).Y)

        ' MyLine runs parallel to the member through Axis(0); the dimension lines are placed along
        ' it.
        MyLine = ParallelLineP(LineCoeffients(Element.Noeud(0), Element.Noeud(1)), Axis(0))

        Dim MyBeginPoint As PointD
        Dim MyEndPoint As PointD
        Dim ConLoadPoint As PointD
        ' Start and end of the member's dimension baseline, both pushed off MyLine by Fmax (via
        ' PointFromLine), so dimensions sit beyond the arrow tips.
        MyBeginPoint = PointFromLine(MyLine, Axis(0).X, Axis(0).Y, Fmax)
        MyEndPoint = PointFromAnother(MyLine, Axis(0), Element.PhysicalLength)
        MyEndPoint = PointFromLine(MyLine, MyEndPoint.X, MyEndPoint.Y, Fmax)

        ' ChargeCount counts every load of the selected case, inactive ones included, so the index
        ' lines up with iSelectedConLoad even when some loads are switched off.
        ChargeCount = -1

        Dim DisLoadPoint2 As PointD
        For ConLoadCount = 0 To Element.ChargesConcentrees.Count - 1

            If Element.ChargesConcentrees(ConLoadCount).iCasDeCharges = iSelectedLoadCase Then

                ChargeCount = ChargeCount + 1

                If Element.ChargesConcentrees(ConLoadCount).lActive Then

                    ' The dashed axis is drawn at most once per call, and only when at least one
                    ' active load needs it.
                    If DrawCQv = False Then
                        AddLignes(MyGr, myPen, Axis, MyParAff)
                        DrawCQv = True
                    End If

                    DrawConcentratedLoads = False

                    If iSelectedConLoad = ChargeCount AndAlso iElement = iSelectedElement Then
                        lSelectedLoad = True
                    Else
                        lSelectedLoad = False
                    End If

                    If lSelectedLoad Then

                        MySolidBrush = solidRedBrush
                        MyCurrentPenLoad = myPenLoadSelected
                    Else
                        MySolidBrush = solidBlackBrush
                        MyCurrentPenLoad = myPenLoad
                    End If

                    ' The same application point serves for both force components and for the
                    ' moment.
                    ConLoadPoint = ApplicationPoint(Element.Noeud, Axis, Element.ChargesConcentrees(ConLoadCount).x)


                    Select Case Element.ChargesConcentrees(ConLoadCount).Repere
                        Case Enu_Reperes.Globale

                            ' In the global frame, Fv is drawn at angle 0 and Fh at π/2, each
                            ' scaled by its own maximum. For example, Fv = 5, FvMax = 20 and Fmax
                            ' = 2 give an arrow 0.5 long. Because of the FvMax > 0 guard, the
                            ' division is never by zero.
                            If FvMax > 0 AndAlso Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fv) > 0 Then
                                DrawConcentratedLoads = True
                                AddConcentratedForce(MyGr, MySolidBrush, MyParAff, GetStringWithUnit(Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fv), enu_TypeVariable.Force, False), ConLoadPoint.X, ConLoadPoint.Y, 0.30000000000000004 * dTextHeight, Element.ChargesConcentrees(ConLoadCount).Fv / FvMax * Fmax, 0, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                            End If
                            If FhMax > 0 AndAlso Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fh) > 0 Then
                                DrawConcentratedLoads = True
                                AddConcentratedForce(MyGr, MySolidBrush, MyParAff, GetStringWithUnit(Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fh), enu_TypeVariable.Force, False), ConLoadPoint.X, ConLoadPoint.Y, 0.30000000000000004 * dTextHeight, Element.ChargesConcentrees(ConLoadCount).Fh / FhMax * Fmax, Math.PI / 2, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                            End If
                        Case Else


                            ' In the local frame, the scale divides by both maxima projected onto
                            ' the member angle, and the arrows are rotated by −Angle. The guard
                            ' skips the component when that projected maximum is not above
                            ' Constants.ZERO.
                            If FvMax * Math.Cos(Element.Angle) + FhMax * Math.Sin(Element.Angle) > Constants.ZERO AndAlso Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fv) > Constants.ZERO Then
                                DrawConcentratedLoads = True
                                AddConcentratedForce(MyGr, MySolidBrush, MyParAff, GetStringWithUnit(Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fv), enu_TypeVariable.Force, False), ConLoadPoint.X, ConLoadPoint.Y, 0.30000000000000004 * dTextHeight, Element.ChargesConcentrees(ConLoadCount).Fv / (FvMax * Math.Cos(Element.Angle) + FhMax * Math.Sin(Element.Angle)) * Fmax, -Element.Angle, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                            End If
                            If FvMax * Math.Sin(Element.Angle) + FhMax * Math.Cos(Element.Angle) > Constants.ZERO AndAlso Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fh) > Constants.ZERO Then
                                DrawConcentratedLoads = True
                                AddConcentratedForce(MyGr, MySolidBrush, MyParAff, GetStringWithUnit(Math.Abs(Element.ChargesConcentrees(ConLoadCount).Fh), enu_TypeVariable.Force, False), ConLoadPoint.X, ConLoadPoint.Y, 0.30000000000000004 * dTextHeight, Element.ChargesConcentrees(ConLoadCount).Fh / (FvMax * Math.Sin(Element.Angle) + FhMax * Math.Cos(Element.Angle)) * Fmax, Math.PI / 2 - Element.Angle, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                            End If
                    End Select

                    ' The moment symbol is drawn whenever M is non-zero, whatever the frame. A
                    ' moment does not set DrawConcentratedLoads, so a moment-only load never gets
                    ' a dimension line.
                    If Math.Abs(Element.ChargesConcentrees(ConLoadCount).M) > 0 Then
                        AddMoment(MyGr, MySolidBrush, MyParAff, ConLoadPoint.X, ConLoadPoint.Y, Element.Angle, GetStringWithUnit(Math.Abs(Element.ChargesConcentrees(ConLoadCount).M), enu_TypeVariable.Moment, False), Element.ChargesConcentrees(ConLoadCount).M > 0, lSelectedLoad, 1 * dTextHeight, 0.30000000000000004 * dTextHeight, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                    End If
                    If lShowCotation Then
                        If DrawConcentratedLoads Then
                            If lSelectedLoad Then
                                ConLoadPoint = PointFromAnother(MyLine, Axis(0), Element.ChargesConcentrees(ConLoadCount).x)
                                ConLoadPoint = PointFromLine(MyLine, ConLoadPoint.X, ConLoadPoint.Y, Fmax)
                                ' No dimension is drawn when the load sits at x ≈ 0, because the
                                ' line would have zero length.
                                If Math.Abs(Element.ChargesConcentrees(ConLoadCount).x) > Constants.ZERO Then AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyBeginPoint.X, ConLoadPoint.X, MyBeginPoint.Y, ConLoadPoint.Y, -dTextHeight, False, enu_DirectionCotation.Oblique, False)
                            End If
                        End If
                    End If
                End If
            End If
        Next ConLoadCount

        Dim DisLoadCount As Integer
        Dim DisChargeCount As Integer

        ' FirstLoad is 0, so the counter starts at −1 and the first matching load gets index 0,
        ' mirroring ChargeCount.
        DisChargeCount = FirstLoad - 1

        For DisLoadCount = FirstLoad To Element.ChargesReparties.Count - 1

            If Element.ChargesReparties(DisLoadCount).iCasDeCharges = iSelectedLoadCase Then

                DisChargeCount = DisChargeCount + 1
                If Element.ChargesReparties(DisLoadCount).lActive Then

                    DrawDistributedLoads = False

                    If iSelectedDisLoad = DisChargeCount AndAlso iElement = iSelectedElement Then
                        lSelectedLoad = True
                    Else
                        lSelectedLoad = False
                    End If

                    If lSelectedLoad Then
                        MySolidBrush = solidRedBrush
                        MyCurrentPenLoad = myPenLoadSelected
                    Else
                        MySolidBrush = solidBlackBrush
                        MyCurrentPenLoad = myPenLoad

                    End If

                    ' Projected loads use the horizontal AxisSloped line, and all other frames use
                    ' the sloped Axis; each of the two dashed lines is drawn at most once per
                    ' call.
                    If Element.ChargesReparties(DisLoadCount).Repere <> Enu_Reperes.Projete Then
                        If DrawCQv = False Then
                            AddLignes(MyGr, myPen, Axis, MyParAff)
                            DrawCQv = True
                        End If
                    End If


                    If Element.ChargesReparties(DisLoadCount).Repere = Enu_Reperes.Projete Then
                        If DrawNFv = False Then
                            AddLignes(MyGr, myPen, AxisSloped, MyParAff)
                            DrawNFv = True
                        End If
                    End If

                    ' Both ends of the distributed load are located separately, so a partial load
                    ' from x1 to x2 is drawn over only that stretch.
                    If Element.ChargesReparties(DisLoadCount).Repere = Enu_Reperes.Projete Then
                        ConLoadPoint = ApplicationPoint(Element.Noeud, AxisSloped, Element.ChargesReparties(DisLoadCount).x1)
                        DisLoadPoint2 = ApplicationPoint(Element.Noeud, AxisSloped, Element.ChargesReparties(DisLoadCount).x2)
                    Else
                        ConLoadPoint = ApplicationPoint(Element.Noeud, Axis, Element.ChargesReparties(DisLoadCount).x1)
                        DisLoadPoint2 = ApplicationPoint(Element.Noeud, Axis, Element.ChargesReparties(DisLoadCount).x2)
                    End If
                    Select Case Element.ChargesReparties(DisLoadCount).Repere
                        Case Enu_Reperes.Globale 'global
                            ' Global distributed loads use the same scaling as global point loads:
                            ' vertical at 0, horizontal at π/2, and the member's Longueur passed
                            ' as the length.
                            If qvMax > 0 Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qv1) > 0 OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qv2) > 0 Then
                                    DrawDistributedLoads = True
                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qv1 / qvMax * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qv2 / qvMax * Fmax, 0, False, Element.Longueur, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If
                            If qhMax > 0 Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qh1) > 0 OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qh2) > 0 Then
                                    DrawDistributedLoads = True


                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qh1 / qhMax * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qh2 / qhMax * Fmax, Math.PI / 2, False, Element.Longueur, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If
                        Case Enu_Reperes.Local 'local
                            ' For example, with Angle = 0.3 rad, qvMax = 10 and qhMax = 2, the
                            ' divisor is 10·0.955 + 2·0.296 ≈ 10.14, so qv1 = 5 with Fmax = 1 is
                            ' drawn 0.49 long. The scale divisor takes Abs(Angle), whereas the
                            ' guard uses the signed angle.
                            If qvMax * Math.Cos(Element.Angle) + qhMax * Math.Sin(Element.Angle) > Constants.ZERO Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qv1) > Constants.ZERO OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qv2) > Constants.ZERO Then
                                    DrawDistributedLoads = True
                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qv1 / (qvMax * Math.Cos(Math.Abs(Element.Angle)) + qhMax * Math.Sin(Math.Abs(Element.Angle))) * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qv2 / (qvMax * Math.Cos(Math.Abs(Element.Angle)) + qhMax * Math.Sin(Math.Abs(Element.Angle))) * Fmax, -Element.Angle, False, Distance2points(Element.Noeud(0), Element.Noeud(1)), lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If
                            If qhMax * Math.Cos(Element.Angle) + qvMax * Math.Sin(Element.Angle) > Constants.ZERO Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qh1) > Constants.ZERO OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qh2) > Constants.ZERO Then
                                    DrawDistributedLoads = True

                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qh1 / (qhMax * Math.Cos(Math.Abs(Element.Angle)) + qvMax * Math.Sin(Math.Abs(Element.Angle))) * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qh2 / (qhMax * Math.Cos(Math.Abs(Element.Angle)) + qvMax * Math.Sin(Math.Abs(Element.Angle))) * Fmax, Math.PI / 2 - Element.Angle, False, Element.Longueur, lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If
                        ' This branch covers projected loads and any frame not listed above. Their
                        ' horizontal component is drawn at π/2, and the length
                        ' passed is the horizontal span of the member.
                        Case Else
                            If qvMax > 0 Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qv1) > 0 OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qv2) > 0 Then
                                    DrawDistributedLoads = True
                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qv1 / qvMax * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qv2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qv2 / qvMax * Fmax, 0, False, Math.Abs(AxisSloped(1).X - AxisSloped(0).X), lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If
                            If qhMax > 0 Then
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).qh1) > 0 OrElse Math.Abs(Element.ChargesReparties(DisLoadCount).qh2) > 0 Then
                                    DrawDistributedLoads = True
                                    AddDistributedLoad(MyGr, MySolidBrush, MyCurrentPenLoad, MyParAff, 0.30000000000000004 * dTextHeight, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh1), enu_TypeVariable.ChargeLineique, False), ConLoadPoint.X, ConLoadPoint.Y, Element.ChargesReparties(DisLoadCount).qh1 / qhMax * Fmax, GetStringWithUnit(Math.Abs(Element.ChargesReparties(DisLoadCount).qh2), enu_TypeVariable.ChargeLineique, False), DisLoadPoint2.X, DisLoadPoint2.Y, Element.ChargesReparties(DisLoadCount).qh2 / qhMax * Fmax, Math.PI / 2, False, Math.Abs(AxisSloped(1).X - AxisSloped(0).X), lSelectedLoad, lSelectedLoad AndAlso lShowValue, lFirstPlane)
                                End If
                            End If

                    End Select

                    If lShowCotation Then
                        If DrawDistributedLoads Then
                            If lSelectedLoad Then
                                If Element.ChargesReparties(DisLoadCount).Repere = Enu_Reperes.Projete Then
                                    ' For projected loads, the dimension points lie on the
                                    ' horizontal axis raised by Fmax. The X offset is
                                    ' x·cos(Angle), which turns a distance along the member into a
                                    ' horizontal distance.
                                    ConLoadPoint.X = (AxisSloped(0).X + (Element.ChargesReparties(DisLoadCount).x1 * Math.Cos(Element.Angle)))
                                    ConLoadPoint.Y = (AxisSloped(0).Y + Fmax)
                                    DisLoadPoint2.X = (AxisSloped(0).X + (Element.ChargesReparties(DisLoadCount).x2 * Math.Cos(Element.Angle)))
                                    DisLoadPoint2.Y = (AxisSloped(0).Y + Fmax)

                                    MyBeginPoint.X = (AxisSloped(0).X)
                                    MyBeginPoint.Y = (AxisSloped(0).Y + Fmax)

                                    MyEndPoint.X = AxisSloped(1).X
                                    MyEndPoint.Y = AxisSloped(1).Y + Fmax

                                Else
                                    ConLoadPoint = PointFromAnother(MyLine, Axis(0), Element.ChargesReparties(DisLoadCount).x1)
                                    ConLoadPoint = PointFromLine(MyLine, ConLoadPoint.X, ConLoadPoint.Y, Fmax)

                                    DisLoadPoint2 = PointFromAnother(MyLine, Axis(0), Element.ChargesReparties(DisLoadCount).x2)
                                    DisLoadPoint2 = PointFromLine(MyLine, DisLoadPoint2.X, DisLoadPoint2.Y, Fmax)

                                    ' The projected branch overwrites MyBeginPoint and MyEndPoint,
                                    ' so they are rebuilt here on the sloped line before a
                                    ' non-projected load is dimensioned.
                                    MyLine = ParallelLineP(LineCoeffients(Element.Noeud(0), Element.Noeud(1)), Axis(0))
                                    MyBeginPoint = PointFromLine(MyLine, Axis(0).X, Axis(0).Y, Fmax)

                                    MyEndPoint = PointFromAnother(MyLine, Axis(0), Distance2points(Element.Noeud(0), Element.Noeud(1)))
                                    MyEndPoint = PointFromLine(MyLine, MyEndPoint.X, MyEndPoint.Y, Fmax)

                                End If
                                ' The first dimension runs from the member start to x1 and is
                                ' skipped when x1 ≈ 0. The second runs from x1 to x2 and is
                                ' skipped when the load has no length.
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).x1) > Constants.ZERO Then AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, MyBeginPoint.X, ConLoadPoint.X, MyBeginPoint.Y, ConLoadPoint.Y, -dTextHeight, False, enu_DirectionCotation.Oblique, False)
                                If Math.Abs(Element.ChargesReparties(DisLoadCount).x1 - Element.ChargesReparties(DisLoadCount).x2) > Constants.ZERO Then AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, ConLoadPoint.X, DisLoadPoint2.X, ConLoadPoint.Y, DisLoadPoint2.Y, -dTextHeight, False, enu_DirectionCotation.Oblique, False)
                            End If
                        End If
                    End If

                End If
            End If
        Next DisLoadCount

        'erase all resources
        myPen.Dispose()
        ' MySolidBrush and MyCurrentPenLoad only point at these brushes and pens, so disposing the
        ' originals here covers them too.
        solidRedBrush.Dispose()
        solidBlackBrush.Dispose()
        myPenLoadSelected.Dispose()
        myPenLoad.Dispose()
    End Sub

    'determines the type of accidental load case
    Private Function TypeCasAccidentel(ByVal Coefficients() As Double) As enu_TypeAccidentel
        Dim iTypeCas As enu_TypeAccidentel

        ' Returns Non unless some load case with a positive coefficient is of an accidental type.
        ' The first positive coefficient whose case is accidental snow or seismic decides the
        ' result, and positive coefficients of other types are passed over. CasCharges must hold
        ' at least as many entries as Coefficients, because they are indexed together.
        iTypeCas = enu_TypeAccidentel.Non

        For i As Integer = 0 To Coefficients.GetUpperBound(0)
            If Coefficients(i) > 0 Then
                If CasCharges(i).Type = Enu_TypeCasCharges.NeigeAccidentelle Then
                    iTypeCas = enu_TypeAccidentel.Neige
                    Exit For
                ElseIf CasCharges(i).Type = Enu_TypeCasCharges.Seisme Then
                    iTypeCas = enu_TypeAccidentel.Seisme
                    Exit For
                End If
            End If
        Next i

        Return iTypeCas
    End Function

    ''' <summary>
    ''' There is one bay between each pair of adjacent columns, so n columns give n−1 calls; with
    ''' fewer than two columns nothing is changed.
    ''' </summary>
    Public Sub ModifyAllJarrets(ByVal MyTypeDeDimensions As enu_TypeOfDimensions, ByVal MyLargeur As Double, ByVal MyHPoteaux As Double, ByVal MyEpLongpan As Double)
        For i As Integer = 0 To Poteaux.Count - 2
            ModifyJarrets(i, MyTypeDeDimensions, MyLargeur, MyHPoteaux, MyEpLongpan)
        Next i
    End Sub

    ''' <summary>
    ''' Sets the haunch depth Dh and length Lh at both ends of bay iTravee, and at its ridge. Both
    ''' Dh and Lh are scaled by Constants.DHAUNCH and Constants.LHAUNCH. Jarrets holds two entries
    ''' per bay (2·i on the left, 2·i+1 on the right), matching the beam halves in Poutres.
    ''' </summary>
    Public Sub ModifyJarrets(ByVal iTravee As Integer, ByVal MyTypeDeDimensions As enu_TypeOfDimensions, ByVal MyLargeur As Double, ByVal MyHPoteaux As Double, ByVal MyEpLongpan As Double)

        Dim L As Double
        Dim MyAngle As Double
        ' L is the bay span between the two column positions, and the haunch lengths are a fixed
        ' fraction of it.
        L = yPoteau(iTravee + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(iTravee, MyTypeDeDimensions, MyEpLongpan, MyLargeur)
        Dim n As Integer = Poteaux.Count - 1

        Dim XPette As Double
        Dim YPette As Double

        ' XPette is the inner face of the left column (its position plus half its section depth),
        ' and YPette is the ridge position, placed at the fraction pFaitage of the span.
        XPette = yPoteau(iTravee, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + (Poteaux(iTravee).Section.H / 2)
        YPette = yPoteau(iTravee, MyTypeDeDimensions, MyEpLongpan, MyLargeur) + pFaitage(iTravee) * (yPoteau(iTravee + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(iTravee, MyTypeDeDimensions, MyEpLongpan, MyLargeur))
        ' The rafter slope is rise over run, where rise is ridge height minus column height and
        ' run is the distance from the column face to the ridge. If the run is zero, the ratio is
        ' infinite, Atan returns π/2 and Dh becomes very large.
        MyAngle = Math.Atan((HFaitage(iTravee) - MyHPoteaux) / (YPette - XPette))
        ' Dividing by cos(angle) turns the beam depth, taken across the rafter, into a vertical
        ' depth. For example, a 9.8 run with a 2 rise gives an angle of about 0.201 rad and a cos
        ' of 0.980, so a 0.5 deep beam gives Dh = DHAUNCH·0.510.
        Jarrets(iTravee * 2).Dh = Constants.DHAUNCH * Poutres(iTravee * 2).Section.H / Math.Cos(MyAngle)
        Jarrets(iTravee * 2).Lh = Constants.LHAUNCH * L

        ' The right half is measured from the right column's inner face back towards the ridge,
        ' which lies at the same point as for the left half. The run is negative there, hence the
        ' negation. Cosine is even, so the sign does not change Dh.
        XPette = yPoteau(iTravee + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - (Poteaux(iTravee + 1).Section.H / 2)
        YPette = yPoteau(iTravee + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - (1 - pFaitage(iTravee)) * (yPoteau(iTravee + 1, MyTypeDeDimensions, MyEpLongpan, MyLargeur) - yPoteau(iTravee, MyTypeDeDimensions, MyEpLongpan, MyLargeur))
        MyAngle = -Math.Atan((HFaitage(iTravee) - MyHPoteaux) / (YPette - XPette))
        Jarrets(iTravee * 2 + 1).Dh = Constants.DHAUNCH * Poutres(iTravee * 2 + 1).Section.H / Math.Cos(MyAngle)
        Jarrets(iTravee * 2 + 1).Lh = Constants.LHAUNCH * L

        ' The ridge haunch reuses the right-hand half's beam depth and angle, so it is computed
        ' after that half.
        JarretsFaitage(iTravee).Dh = Constants.DHAUNCH * Poutres(iTravee * 2 + 1).Section.H / Math.Cos(MyAngle)
        JarretsFaitage(iTravee).Lh = Constants.LHAUNCH * L

    End Sub

    ''' <summary>
    ''' Counts the entries of ElementsSelectionnes whose lSelected flag is set; returns 0 when none
    ''' are set.
    ''' </summary>
    Public Function nbElementsSelectionnes() As Integer
        Dim nbSelectionnes As Integer

        nbSelectionnes = 0
        For i As Integer = 0 To ElementsSelectionnes.GetUpperBound(0)
            If ElementsSelectionnes(i).lSelected Then nbSelectionnes = nbSelectionnes + 1
        Next i

        Return nbSelectionnes
    End Function

#End Region


End Class
