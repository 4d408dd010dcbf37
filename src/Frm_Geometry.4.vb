' Validates the building-geometry text boxes as the user types, and refills them from the shared
' MyBuilding object. One TextChanged handler picks bounds for each box. Some bounds are fixed in
' Limits and others are derived from MyBuilding's current counts, length, width or floor levels.
' It passes them to ValideSaisieTextBox and, when that returns True, to GestionErreurTextBox,
' which reports through err_Geometry. The outcome is shown through fore colour and Tag, and valid
' input redraws both pictures. Remplir_Alltxt writes MyBuilding's values into the boxes, and any
' assignment that changes a box's text runs the handler again.
Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

#Region " Variables declarations "

#End Region

#Region " Events to check the validity of textbox data "

    ''' <summary>
    ''' Dispatches on the sender's Name, which is late-bound, so each box needs its own Case.
    ''' Derived bounds read MyBuilding rather than the other boxes, so an edit not yet stored in
    ''' MyBuilding does not move these limits.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txt_nbPortalFrames.TextChanged, txt_TotalLength.TextChanged, txt_ThicknessGable.TextChanged, _
        txt_MassGable.TextChanged, txt_ThicknessRoof.TextChanged, txt_MassRoof.TextChanged, _
        txt_ParapetHeight.TextChanged, txt_ColumnHeight.TextChanged, txt_TotalWidth.TextChanged, _
        txt_nbSpans.TextChanged, txt_ThicknessLongpan.TextChanged, txt_MassLongpan.TextChanged

        ' EstOK starts True and is only handed to GestionErreurTextBox, so a box whose Case makes
        ' no call ends up marked valid.
        Dim EstOK As Boolean = True
        Dim eps As Double
        Dim LimiteInf As Double, LimiteSup As Double
        Select Case sender.Name
            Case txt_TotalLength.Name

                ' A building with n portal frames has n − 1 bays, each at least TOTALLENGTHMIN
                ' long. For example, 5 frames give a minimum length of 4 × TOTALLENGTHMIN.
                LimiteInf = CDbl(Limits.TOTALLENGTHMIN * (MyBuilding.nbPortiques - 1))
                LimiteSup = CDbl(Limits.TOTALLENGTHMAX)
                If ValideSaisieTextBox(sender.Text, True, True, LimiteInf, True, True, LimiteSup, kUnitLongueur(InfoUnit.indUnitLongueur), False, eps) Then GestionErreurTextBox(sender, err_Geometry, LimiteInf, True, True, LimiteSup, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, EstOK, "L", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

            Case txt_TotalWidth.Name

                LimiteInf = CDbl(Limits.WIDTHMIN * MyBuilding.nbTravees)
                LimiteSup = CDbl(Limits.WIDTHMAX)
                If ValideSaisieTextBox(sender.Text, True, True, LimiteInf, True, True, LimiteSup, kUnitLongueur(InfoUnit.indUnitLongueur), False, eps) Then GestionErreurTextBox(sender, err_Geometry, LimiteInf, True, True, LimiteSup, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, EstOK, "W", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

            Case txt_nbPortalFrames.Name

                ' This is the inverse of the length rule: the most frames that fit is the whole
                ' number of minimum bays in the length, plus one. For example, a length of 40 with
                ' a minimum bay of 6 gives Int(6.67) + 1 = 7, capped at NBPORTALFRAMESMAX.
                ' Changing the length does not recheck this box, nor the reverse.
                Dim LimiteSupInt As Integer = Math.Min(CInt(Int(MyBuilding.Longueur / Limits.TOTALLENGTHMIN)) + 1, Limits.NBPORTALFRAMESMAX)
                LimiteInf = CDbl(Limits.NBPORTALFRAMESMIN)
                ' Counts pass a factor of 1, True where the length boxes pass False, and no unit
                ' text, unlike the length checks.
                If ValideSaisieTextBox(sender.Text, True, True, LimiteInf, True, True, LimiteSupInt, 1, True, eps) Then GestionErreurTextBox(sender, err_Geometry, LimiteInf, True, True, LimiteSupInt, True, True, 1, True, EstOK, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

            Case txt_nbSpans.Name

                ' Spans count intervals across the width with no end boundary, so there is no + 1
                ' here. For example, a width of 30 with WIDTHMIN 7 allows Int(4.29) = 4 spans,
                ' capped at NBSPANSMAX.
                Dim LimiteSupInt As Integer = Math.Min(CInt(Int(MyBuilding.Largeur / Limits.WIDTHMIN)), Limits.NBSPANSMAX)
                LimiteInf = CDbl(Limits.NBSPANSMIN)
                If ValideSaisieTextBox(sender.Text, True, True, LimiteInf, True, True, LimiteSupInt, 1, True, eps) Then GestionErreurTextBox(sender, err_Geometry, LimiteInf, True, True, LimiteSupInt, True, True, 1, True, EstOK, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

            Case txt_ThicknessRoof.Name

                ' Thickness boxes use the dimension unit index, not the length index, for both the
                ' conversion factor and the displayed unit.
                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), kUnitLongueur(InfoUnit.indUnitDimension), False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), True, True, kUnitLongueur(InfoUnit.indUnitDimension), False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitDimension))

            Case txt_MassRoof.Name

                ' Surface masses are checked with a factor of 1 and the fixed label "kg/m2", so
                ' they follow no unit setting.
                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), 1, False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), True, True, 1, False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "kg/m2")

            Case txt_ThicknessGable.Name

                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), kUnitLongueur(InfoUnit.indUnitDimension), False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), True, True, kUnitLongueur(InfoUnit.indUnitDimension), False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitDimension))

            Case txt_MassGable.Name

                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), 1, False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), True, True, 1, False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "kg/m2")

            Case txt_ThicknessLongpan.Name

                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), kUnitLongueur(InfoUnit.indUnitDimension), False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.THICKNESSMIN), True, True, CDbl(Limits.THICKNESSMAX), True, True, kUnitLongueur(InfoUnit.indUnitDimension), False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitDimension))

            Case txt_MassLongpan.Name

                If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), 1, False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.MSURFMIN), True, True, CDbl(Limits.MSURFMAX), True, True, 1, False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "kg/m2")

            Case txt_ParapetHeight.Name

                ' With chk_Parapet unchecked, no check runs and the box is reset to the OK state
                ' whatever its text holds.
                If Me.chk_Parapet.Checked Then
                    If ValideSaisieTextBox(sender.Text, True, True, CDbl(Limits.PARAPETHEIGHTMIN), True, True, CDbl(Limits.PARAPETHEIGHTMAX), kUnitLongueur(InfoUnit.indUnitLongueur), False, eps) Then GestionErreurTextBox(sender, err_Geometry, CDbl(Limits.PARAPETHEIGHTMIN), True, True, CDbl(Limits.PARAPETHEIGHTMAX), True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, EstOK, "e", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                End If

            Case txt_ColumnHeight.Name

                ' The lower bound is raised to whatever MaxFloorLevel returns when that exceeds
                ' COLOMNHEIGHTMIN, so the columns cannot be entered lower than that level.
                LimiteInf = Math.Max(MaxFloorLevel(), CDbl(Limits.COLOMNHEIGHTMIN))
                If ValideSaisieTextBox(sender.Text, True, True, LimiteInf, True, True, CDbl(Limits.COLOMNHEIGHTMAX), kUnitLongueur(InfoUnit.indUnitLongueur), False, eps) Then GestionErreurTextBox(sender, err_Geometry, LimiteInf, True, True, CDbl(Limits.COLOMNHEIGHTMAX), True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, EstOK, "h", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

        End Select

        ' On success the error marker, the provider message and the red colour are all cleared.
        ' Both drawings are invalidated so they repaint.
        If EstOK Then
            sender.ForeColor = ColorOK
            sender.Tag = String.Empty
            Me.err_Geometry.SetError(sender, String.Empty)
            Me.pic_Transversal.Invalidate()
            Me.pic_Longitudinal.Invalidate()
        Else
            ' On failure the box keeps its text. The state is left in Tag as "ERROR", and the
            ' error message is left as GestionErreurTextBox set it.
            sender.ForeColor = ColorError
            sender.Tag = "ERROR"
        End If
    End Sub

#End Region

#Region " All txt filled with the building "

    ''' <summary>
    ''' Each assignment that changes a box's text raises txt_TextChanged, so every refilled value is
    ''' validated against the bounds derived from MyBuilding at that moment.
    ''' </summary>
    Private Sub Remplir_Alltxt()

        Me.txt_TotalLength.Text = GetStringWithUnit(MyBuilding.Longueur, enu_TypeVariable.Longueur, False)
        Me.txt_TotalWidth.Text = GetStringWithUnit(MyBuilding.Largeur, enu_TypeVariable.Longueur, False)
        ' The integer counts are assigned to Text directly, relying on implicit conversion,
        ' without GetStringWithUnit formatting.
        Me.txt_nbPortalFrames.Text = MyBuilding.nbPortiques
        Me.txt_nbSpans.Text = MyBuilding.nbTravees
        Me.txt_ThicknessRoof.Text = GetStringWithUnit(MyBuilding.EpToiture, enu_TypeVariable.Dimension, False)
        Me.txt_MassRoof.Text = GetStringWithUnit(MyBuilding.MSurfToiture, enu_TypeVariable.MasseSurfacique, False)
        Me.txt_ThicknessGable.Text = GetStringWithUnit(MyBuilding.EpPignon, enu_TypeVariable.Dimension, False)
        Me.txt_ThicknessLongpan.Text = GetStringWithUnit(MyBuilding.EpLongpan, enu_TypeVariable.Dimension, False)
        Me.txt_MassLongpan.Text = GetStringWithUnit(MyBuilding.MSurfLongpan, enu_TypeVariable.MasseSurfacique, False)
        ' The parapet height is filled even when chk_Parapet is unchecked. Its validation is then
        ' skipped by the handler.
        Me.txt_ParapetHeight.Text = GetStringWithUnit(MyBuilding.HAcrotere, enu_TypeVariable.Longueur, False)

        ' The column height is checked against MaxFloorLevel, so the floor levels must be current
        ' before this refill.
        Me.txt_ColumnHeight.Text = GetStringWithUnit(MyBuilding.HPoteaux, enu_TypeVariable.Longueur, False)

    End Sub

#End Region

End Class
