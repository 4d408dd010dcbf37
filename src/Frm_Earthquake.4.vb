' Validates the earthquake form's seismic-spectrum text boxes as they are edited and, once every
' entry is acceptable, refreshes the derived spectrum values and redraws both spectra. One
' TextChanged handler serves all fifteen boxes in its Handles clause. It uses the sender's name to
' choose the bounds and the MySeisme destination, passes the text to ValideSaisieTextBox and, when
' that returns True, to GestionErreurTextBox with the same bounds. The lOK flag carries the
' outcome to the end of the handler, which marks the box, gates btn_OK through Check_txt and
' MySeisme.IsOKSpectre, and only then recomputes and repaints.
Partial Public Class Frm_Earthquake
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sender is typed Object, so the ForeColor, Tag and Name accesses below are late-bound. That
    ''' requires Option Strict Off and works because every handled control is a TextBox.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_agr.TextChanged, txt_Sh.TextChanged, txt_TDh.TextChanged, txt_TCh.TextChanged, txt_TBh.TextChanged, txt_gammaI.TextChanged, txt_xi.TextChanged, txt_beta.TextChanged, txt_q.TextChanged, txt_nu.TextChanged, txt_nbModes.TextChanged, txt_TDv.TextChanged, txt_TCv.TextChanged, txt_TBv.TextChanged, txt_avg_ag.TextChanged

        ' While lBuild is set the handler returns at once, so text assigned in code produces no
        ' validation, error marks or recalculation.
        If lBuild Then Exit Sub

        ' The box is reset to its OK state before validating, so a box that failed earlier and now
        ' holds acceptable text loses its red colour, its "ERROR" tag and its error-provider
        ' message.
        sender.ForeColor = ColorOK
        sender.Tag = String.Empty
        err_Earthquake.SetError(sender, String.Empty)

        ' Nothing in this handler assigns lOK except by passing it to GestionErreurTextBox. A box
        ' that passes validation therefore leaves it True.
        Dim lOK As Boolean = True

        ' Each case compares the sender's Name with a control's Name. A sender matching no case
        ' skips validation, keeps lOK True and goes straight to the global checks below.
        Select Case sender.Name()
            Case txt_agr.Name
                ' The Else branches for xi and q refresh dependent values, which shows that a True
                ' result from ValideSaisieTextBox is the rejection path. The error helper then
                ' receives the same limits, flags, symbol and unit so its message describes the
                ' check that failed.
                If (ValideSaisieTextBox(sender.Text, True, True, Limits.AGRMIN, True, True, Limits.AGRMAX, 1, False, MySeisme.agr(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.AGRMIN, True, True, Limits.AGRMAX, True, True, _
                    1, False, _
                    lOK, "agr", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    "m/s2")
                End If
            Case txt_avg_ag.Name
                If (ValideSaisieTextBox(sender.Text, True, True, Limits.AVGMIN, True, True, Limits.AVGMAX, 1, False, MySeisme.avg_ag(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.AVGMIN, True, True, Limits.AVGMAX, True, True, _
                    1, False, _
                    lOK, "avg/ag", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    "m/s2")
                End If

            ' Trace of a valid ζ: ValideSaisieTextBox returns False, txt_eta shows the new damping
            ' correction coefficient, lOK stays True, and the spectra are recomputed if the whole
            ' form is consistent.
            Case txt_xi.Name
                If (ValideSaisieTextBox(sender.Text, True, True, Limits.XIMIN, True, True, Limits.XIMAX, 1, False, MySeisme.CoefAmortissement)) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.XIMIN, True, True, Limits.XIMAX, True, True, _
                    1, False, _
                    lOK, "ζ", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    "%")
                Else
                    ' The correction coefficient is read back from MySeisme after validation and
                    ' formatted as a dimensionless value, so txt_eta always reflects the stored
                    ' damping.
                    txt_eta.Text = Mod_Outils.GetStringWithUnit(MySeisme.CoefficientCorrectionAmortissement, enu_TypeVariable.SansDimension, False)
                End If

            Case txt_beta.Name

                ' β is checked against the literals 0 and 1 rather than Limits constants. Its flag
                ' pattern (True, False … True, False) matches the one ν uses.
                If (ValideSaisieTextBox(sender.Text, True, False, 0, True, False, 1, 1, False, MySeisme.beta(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    0, True, False, 1, True, False, _
                    1, False, _
                    lOK, "β", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_q.Name
                ' The upper bound on q depends on the building's standard. Eurocode uses
                ' Limits.QMAX, and any other standard uses Limits.QMAX_ANF. The same value can
                ' therefore be accepted under one standard and rejected under another.
                If (MyBatiment.Parameters.Standard = enu_Reglements.Eurocode) Then
                    If (ValideSaisieTextBox(sender.Text, True, True, Limits.QMIN, True, True, Limits.QMAX, 1, False, MySeisme.q)) Then
                        GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                        Limits.QMIN, True, True, Limits.QMAX, True, True, _
                        1, False, _
                        lOK, "q", _
                        str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                        String.Empty)
                    Else
                        ' MAJ_q runs only after an accepted q, so q-dependent output is never
                        ' refreshed from rejected text.
                        MAJ_q()
                    End If
                Else
                    If (ValideSaisieTextBox(sender.Text, True, True, Limits.QMIN, True, True, Limits.QMAX_ANF, 1, False, MySeisme.q)) Then
                        GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                        Limits.QMIN, True, True, Limits.QMAX_ANF, True, True, _
                        1, False, _
                        lOK, "q", _
                        str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                        String.Empty)
                    Else
                        MAJ_q()
                    End If
                End If


            Case txt_nu.Name
                If (ValideSaisieTextBox(sender.Text, True, False, 0, True, False, 1, 1, False, MySeisme.nu(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    0, True, False, 1, True, False, _
                    1, False, _
                    lOK, "ν", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_nbModes.Name
                ' nbModes is the only case that passes True in the flag after the 1, in both the
                ' validation and the error call.
                If (ValideSaisieTextBox(sender.Text, True, True, Limits.NBMODESMIN, True, True, Limits.NBMODESMAX, 1, True, MySeisme.nbModes)) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.NBMODESMIN, True, True, Limits.NBMODESMAX, True, True, _
                    1, True, _
                    lOK, "n", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_Sh.Name
                ' S and the three horizontal corner periods pass False in the second and fifth
                ' flags, unlike agr, avg/ag, ζ and q, which pass True.
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.SMIN, True, False, Limits.SMAX, 1, False, MySeisme.Sh(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.SMIN, True, False, Limits.SMAX, True, False, _
                    1, False, _
                    lOK, "S", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            ' The horizontal (TBh, TCh, TDh) and vertical (TBv, TCv, TDv) corner periods share the
            ' same TMIN/TMAX bounds and the symbols TB, TC, TD. Only the MySeisme destination
            ' tells them apart.
            Case txt_TBh.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TBh(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TB", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_TCh.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TCh(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TC", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_TDh.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TDh(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TD", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_TBv.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TBv(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TB", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_TCv.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TCv(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TC", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If


            Case txt_TDv.Name
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.TMIN, True, False, Limits.TMAX, 1, False, MySeisme.TDv(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.TMIN, True, False, Limits.TMAX, True, False, _
                    1, False, _
                    lOK, "TD", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

            Case txt_gammaI.Name
                ' γI mixes the flag patterns: False in the second position and True in the fifth.
                If (ValideSaisieTextBox(sender.Text, True, False, Limits.GAMMAIMIN, True, True, Limits.GAMMAIMAX, 1, False, MySeisme.gammaI(lANF))) Then
                    GestionErreurTextBox(CType(sender, TextBox), err_Earthquake, _
                    Limits.GAMMAIMIN, True, False, Limits.GAMMAIMAX, True, True, _
                    1, False, _
                    lOK, "γI", _
                    str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                    String.Empty)
                End If

        End Select

        ' A rejected entry marks only the sender. Other boxes keep whatever state their own last
        ' edit left.
        If Not (lOK) Then

            sender.ForeColor = ColorError
            ' The "ERROR" tag stays on the box until its next TextChanged event clears it at the
            ' top of this handler.
            sender.Tag = "ERROR"

            ' This handler only disables btn_OK; it never enables it.
            btn_OK.Enabled = False

        Else

            ' Even a valid entry leaves OK disabled if another box still fails Check_txt or
            ' MySeisme reports the spectrum as inconsistent, so one edit cannot unlock the form on
            ' its own.
            If Not (Me.Check_txt()) OrElse Not (MySeisme.IsOKSpectre) Then

                btn_OK.Enabled = False

            Else

                ' The spectrum parameters are refreshed before ag, and both only after all checks
                ' pass. Rejected input therefore never reaches these recalculations.
                MAJ_ParametresSpectre()
                MAJ_ag()

                ' Invalidate queues a repaint of both spectrum images so they are redrawn from the
                ' updated values.
                Me.img_HSpectre.Invalidate()
                Me.img_VSpectre.Invalidate()

            End If

        End If

    End Sub

End Class
