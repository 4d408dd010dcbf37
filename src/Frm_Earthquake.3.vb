' Keeps the earthquake dialog's fields and spectrum pictures in step with the MySeisme model,
' always reading the values for the current lANF flag. Each combo-box handler does nothing while
' lBuild is set or when the selection already matches the model. Otherwise it writes the new
' choice into MySeisme, resets the dependent spectrum parameters to their defaults, and calls
' MAJ_ParametresSpectre to show the new values and repaint both spectra. MAJ_ag shows ag and
' ag·S/g, flags ag·S/g and disables OK when IsOK_Condition_ANF_q2 fails, and writes a line saying
' whether avg is neglected or taken into account. MAJ_q unlocks the damping box only when q equals
' 1.
Partial Public Class Frm_Earthquake
    Inherits System.Windows.Forms.Form

    Private Sub MAJ_ag()
        txt_ag.Text = GetStringWithUnit(MySeisme.ag(lANF), enu_TypeVariable.SansDimension, False)

        ' ag·S/g is ag times Sh divided by 9.81. For example, ag = 2.0 and Sh = 1.2 give about
        ' 0.245.
        txt_agS.Text = GetStringWithUnit(MySeisme.ag(lANF) * MySeisme.Sh(lANF) / 9.81, enu_TypeVariable.SansDimension, False)
        ' Any earlier error and colour are cleared first, so a value that has become valid stops
        ' showing as an error.
        err_Earthquake.SetError(txt_agS, String.Empty)
        txt_agS.ForeColor = ColorOK
        If MySeisme.IsOK_Condition_ANF_q2(lANF) = False Then
            ' When the condition fails, GestionErreurTextBox attaches the error to the box,
            ' labelled "ag.S/g" and with 0.25 among its arguments, and OK is disabled whatever the
            ' other fields hold.
            GestionErreurTextBox(txt_agS, err_Earthquake, 0.0#, False, False, 0.25, True, True, 1.0#, False, True, "ag.S/g", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
            txt_agS.ForeColor = ColorError
            btn_OK.Enabled = False
        Else
            ' When the condition holds, OK still depends on Check_txt, so another invalid field
            ' keeps it disabled.
            btn_OK.Enabled = Check_txt()
        End If

        txt_avg.Text = GetStringWithUnit(MySeisme.avg(lANF), enu_TypeVariable.SansDimension, False)
        ' The rich text is built by appending through SelectedText at the caret. A -3 offset and
        ' FontSubscript make "vg" a subscript, and both are reset so the comparison text comes out
        ' normal.
        rtxt_Neglected.Text = String.Empty
        rtxt_Neglected.SelectedText = "a"
        rtxt_Neglected.SelectionCharOffset = -3
        rtxt_Neglected.SelectionFont = FontSubscript
        rtxt_Neglected.SelectedText = "vg"
        rtxt_Neglected.SelectionFont = FontNormal
        rtxt_Neglected.SelectionCharOffset = 0
        ' The threshold is 0.25 × 9.81 = 2.4525. An avg of 2.0 gives "< 0,25g" and neglected,
        ' while 3.0 gives "> 0,25g" and taken into account.
        If IsEqual(MySeisme.avg(lANF), 0.25 * 9.81) Then
            rtxt_Neglected.SelectedText = " = 0,25g : " & str_Neglected.ToUpper
        ElseIf IsSmaller(MySeisme.avg(lANF), 0.25 * 9.81) Then
            rtxt_Neglected.SelectedText = " < 0,25g : " & str_Neglected.ToUpper
        Else
            rtxt_Neglected.SelectedText = " > 0,25g : " & str_Accounting.ToUpper
        End If
    End Sub
    Private Sub MAJ_q()
        ' When q is 1, the damping box becomes editable and is reset to the default every time
        ' this runs. Otherwise it is read-only and keeps its current value.
        If IsEqual(MySeisme.q, 1.0#) Then
            txt_xi.ReadOnly = False
            MySeisme.CoefAmortissement = DEFAULTS.Seisme_xi
            txt_xi.Text = GetStringWithUnit(MySeisme.CoefAmortissement, enu_TypeVariable.SansDimension, False)
        Else
            txt_xi.ReadOnly = True
        End If
    End Sub
    Private Sub MAJ_ParametresSpectre()
        txt_Sh.Text = GetStringWithUnit(MySeisme.Sh(lANF), enu_TypeVariable.SansDimension, False)
        txt_TBh.Text = GetStringWithUnit(MySeisme.TBh(lANF), enu_TypeVariable.SansDimension, False)
        txt_TCh.Text = GetStringWithUnit(MySeisme.TCh(lANF), enu_TypeVariable.SansDimension, False)
        txt_TDh.Text = GetStringWithUnit(MySeisme.TDh(lANF), enu_TypeVariable.SansDimension, False)
        img_HSpectre.Invalidate()

        ' Sv is read without the lANF index, unlike the other spectrum values.
        txt_Sv.Text = GetStringWithUnit(MySeisme.Sv, enu_TypeVariable.SansDimension, False)
        txt_TBv.Text = GetStringWithUnit(MySeisme.TBv(lANF), enu_TypeVariable.SansDimension, False)
        txt_TCv.Text = GetStringWithUnit(MySeisme.TCv(lANF), enu_TypeVariable.SansDimension, False)
        txt_TDv.Text = GetStringWithUnit(MySeisme.TDv(lANF), enu_TypeVariable.SansDimension, False)
        img_VSpectre.Invalidate()
    End Sub
    Private Sub chk_Earthquake_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Earthquake.CheckedChanged
        ' lBuild stops the handler from writing to the model while the form is being filled. The
        ' comparison below skips a recalculation when nothing changed.
        If lBuild Then Exit Sub
        If MySeisme.lEarthquakeCalculation <> chk_Earthquake.Checked Then
            MySeisme.lEarthquakeCalculation = chk_Earthquake.Checked
            MAJCalculation()
        End If
    End Sub
    Private Sub cmb_Zone_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Zone.SelectedIndexChanged
        If lBuild Then Exit Sub
        ' The combo index starts at zero and Zone at one, so index 0 means zone 1. A new zone
        ' resets both the horizontal and vertical parameters, including avg_ag.
        If MySeisme.Zone <> cmb_Zone.SelectedIndex + 1 Then
            MySeisme.Zone = cmb_Zone.SelectedIndex + 1
            txt_agr.Text = GetStringWithUnit(MySeisme.agr(lANF), enu_TypeVariable.SansDimension, False)

            txt_ag.Text = GetStringWithUnit(MySeisme.ag(lANF), enu_TypeVariable.SansDimension, False)

            MySeisme.Sh(lANF) = MySeisme.Sh_Default(lANF)
            MySeisme.TBh(lANF) = MySeisme.TBh_Default(lANF)
            MySeisme.TCh(lANF) = MySeisme.TCh_Default(lANF)
            MySeisme.TDh(lANF) = MySeisme.TDh_Default(lANF)
            MySeisme.avg_ag(lANF) = MySeisme.avg_ag_Default(lANF)
            MySeisme.TBv(lANF) = MySeisme.TBv_Default(lANF)
            MySeisme.TCv(lANF) = MySeisme.TCv_Default(lANF)
            MySeisme.TDv(lANF) = MySeisme.TDv_Default(lANF)

            MAJ_ParametresSpectre()
            img_HSpectre.Invalidate()
            img_VSpectre.Invalidate()
        End If
    End Sub
    Private Sub cmb_GroundType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_GroundType.SelectedIndexChanged
        If lBuild Then Exit Sub
        ' GroundType is stored with the zero-based index as it is. Only the horizontal parameters
        ' are reset, and the vertical ones are kept.
        If MySeisme.GroundType <> cmb_GroundType.SelectedIndex Then
            MySeisme.GroundType = cmb_GroundType.SelectedIndex
            MySeisme.Sh(lANF) = MySeisme.Sh_Default(lANF)
            MySeisme.TBh(lANF) = MySeisme.TBh_Default(lANF)
            MySeisme.TCh(lANF) = MySeisme.TCh_Default(lANF)
            MySeisme.TDh(lANF) = MySeisme.TDh_Default(lANF)
            MAJ_ParametresSpectre()
            img_HSpectre.Invalidate()
            img_VSpectre.Invalidate()
        End If
    End Sub
    Private Sub cmb_ImportanceClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_ImportanceClass.SelectedIndexChanged
        If lBuild Then Exit Sub
        If MySeisme.ClasseImportance <> cmb_ImportanceClass.SelectedIndex + 1 Then
            MySeisme.ClasseImportance = cmb_ImportanceClass.SelectedIndex + 1
            ' gammaI goes back to the default for the new class, and ag is shown again next to it.
            MySeisme.gammaI(lANF) = MySeisme.gammaI_Default()
            txt_gammaI.Text = GetStringWithUnit(MySeisme.gammaI(lANF), enu_TypeVariable.SansDimension, False)
            txt_ag.Text = GetStringWithUnit(MySeisme.ag(lANF), enu_TypeVariable.SansDimension, False)
            ' nu is reset only under the Eurocode standard, using its False entry.
            If MyBatiment.Parameters.Standard = enu_Reglements.Eurocode Then
                MySeisme.nu(False) = MySeisme.nu_Default(False)
                txt_nu.Text = GetStringWithUnit(MySeisme.nu(False), enu_TypeVariable.SansDimension, False)
            End If
        End If
    End Sub
    Private Sub cmb_TypeSpectre_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_TypeSpectre.SelectedIndexChanged
        If lBuild Then Exit Sub
        ' The spectrum type is stored one-based and resets the same horizontal and vertical
        ' parameters as a zone change.
        If MySeisme.SpectrumType <> cmb_TypeSpectre.SelectedIndex + 1 Then
            MySeisme.SpectrumType = cmb_TypeSpectre.SelectedIndex + 1
            MySeisme.Sh(lANF) = MySeisme.Sh_Default(lANF)
            MySeisme.TBh(lANF) = MySeisme.TBh_Default(lANF)
            MySeisme.TCh(lANF) = MySeisme.TCh_Default(lANF)
            MySeisme.TDh(lANF) = MySeisme.TDh_Default(lANF)
            MySeisme.avg_ag(lANF) = MySeisme.avg_ag_Default(lANF)
            MySeisme.TBv(lANF) = MySeisme.TBv_Default(lANF)
            MySeisme.TCv(lANF) = MySeisme.TCv_Default(lANF)
            MySeisme.TDv(lANF) = MySeisme.TDv_Default(lANF)
            MAJ_ParametresSpectre()
            img_HSpectre.Invalidate()
            img_VSpectre.Invalidate()
        End If
    End Sub
End Class
