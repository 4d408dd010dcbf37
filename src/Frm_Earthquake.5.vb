' Manages the response-spectrum part of the earthquake form, where every handler reads or writes
' the shared MySeisme object at the slot chosen by lANF. Combo-box changes are written straight
' into MySeisme, but only when lBuild is false, so the form can fill its own controls without
' echoing them back. The default button resets the spectrum values, refreshes the matching text
' boxes and calls MAJ_ParametresSpectre. It then invalidates both picture boxes so that their
' Paint handlers redraw the curves from the new values. The copy buttons run the same drawing
' routines on an off-screen bitmap and put the result on the clipboard.
Option Explicit On
Option Infer Off

Partial Public Class Frm_Earthquake
    Inherits System.Windows.Forms.Form



#Region "Partie Spectre..."

    'True si aucun paramètre n'est en erreur, false sinon
    Private Function Check_txt() As Boolean
        ' A Tag other than the empty string marks a box with bad input, so any one of these
        ' fifteen boxes makes the check fail.
        If txt_agr.Tag <> String.Empty OrElse txt_xi.Tag <> String.Empty OrElse txt_beta.Tag <> String.Empty OrElse txt_q.Tag <> String.Empty _
            OrElse txt_nu.Tag <> String.Empty OrElse txt_nbModes.Tag <> String.Empty OrElse txt_Sh.Tag <> String.Empty OrElse txt_TBh.Tag <> String.Empty _
           OrElse txt_TCh.Tag <> String.Empty OrElse txt_TDh.Tag <> String.Empty OrElse txt_gammaI.Tag <> String.Empty OrElse txt_avg_ag.Tag <> String.Empty _
           OrElse txt_TBv.Tag <> String.Empty OrElse txt_TCv.Tag <> String.Empty OrElse txt_TDv.Tag <> String.Empty Then
            Return False
        Else
            Return True
        End If
    End Function

    'définition du type de cumul des modes
    Private Sub cmb_CumulMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_CumulMethod.SelectedIndexChanged
        'Si creation de l'objet, on ne fait rien
        If lBuild Then
            ' lBuild is set while the form fills its controls, so selections made by code do not
            ' overwrite MySeisme.
            Return
        End If

        ' The index is cast straight to the enum, so the combo items must stay in the same order
        ' as the enu_CumulMethod values; for example, index 1 becomes the member whose value is 1.
        MySeisme.CumulMethod = CType(cmb_CumulMethod.SelectedIndex, enu_CumulMethod)
    End Sub

    Private Sub btn_Default_Click(sender As System.Object, e As System.EventArgs) Handles btn_Default.Click
        With MySeisme
            ' Only the lANF slot is reset; values stored under other indices stay as they are.
            .Sh(lANF) = .Sh_Default(lANF)
            .TBh(lANF) = .TBh_Default(lANF)
            .TCh(lANF) = .TCh_Default(lANF)
            .TDh(lANF) = .TDh_Default(lANF)
            .avg_ag(lANF) = .avg_ag_Default(lANF)
            txt_avg_ag.Text = GetStringWithUnit(.avg_ag(lANF), enu_TypeVariable.SansDimension)
            .TBv(lANF) = .TBv_Default(lANF)
            .TCv(lANF) = .TCv_Default(lANF)
            .TDv(lANF) = .TDv_Default(lANF)

            'Mise à jour des {Sv,Sh}, {TB,TC,TD}{v,h} et affichage
            MAJ_ParametresSpectre()

            ' gammaI_Default and beta_Default take no index, unlike nu_Default, so the same
            ' default goes into whichever slot lANF selects.
            .gammaI(lANF) = .gammaI_Default
            .beta(lANF) = .beta_Default
            .nu(lANF) = .nu_Default(lANF)

            txt_gammaI.Text = GetStringWithUnit(.gammaI(lANF), enu_TypeVariable.SansDimension)
            txt_beta.Text = GetStringWithUnit(.beta(lANF), enu_TypeVariable.SansDimension)
            txt_nu.Text = GetStringWithUnit(.nu(lANF), enu_TypeVariable.SansDimension)
        End With

        ' Invalidating the boxes raises their Paint handlers, which redraw from the updated
        ' MySeisme.
        img_HSpectre.Invalidate()
        img_VSpectre.Invalidate()
    End Sub

    Private Sub img_HSpectre_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_HSpectre.Paint
        ' The curve is sized to the current client area on every repaint, so it follows any
        ' resize.
        DrawHSpectre(MySeisme, img_HSpectre.ClientRectangle.Width, img_HSpectre.ClientRectangle.Height, e.Graphics)
    End Sub

    Private Sub img_VSpectre_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_VSpectre.Paint
        DrawVSpectre(MySeisme, img_VSpectre.ClientRectangle.Width, img_VSpectre.ClientRectangle.Height, e.Graphics)
    End Sub

    Private Sub btn_CopyHSpectrum_Click(sender As System.Object, e As System.EventArgs) Handles btn_Copy_HSpectrum.Click
        'Image présente dans la presse papier
        Dim clipboardImage As Image
        ' The bitmap takes the control's full size, while drawing uses the client rectangle, so
        ' any border margin stays white after Clear.
        clipboardImage = New Bitmap(img_HSpectre.Width, img_HSpectre.Height)

        'Image "graphique"
        Dim drawingImage As Graphics
        drawingImage = Graphics.FromImage(clipboardImage)
        ' A new Bitmap starts transparent, so clearing to white gives the pasted image a solid
        ' background.
        drawingImage.Clear(Color.White)

        DrawHSpectre(MySeisme, img_HSpectre.ClientRectangle.Width, img_HSpectre.ClientRectangle.Height, drawingImage)

        My.Computer.Clipboard.SetImage(clipboardImage)
        drawingImage.Dispose()
        ' The Graphics and the bitmap are disposed only after SetImage has returned.
        clipboardImage.Dispose()
    End Sub

    Private Sub btn_CopyVSpectrum_Click(sender As System.Object, e As System.EventArgs) Handles btn_Copy_VSpectrum.Click
        'Image présente dans la presse papier
        Dim clipboardImage As Image
        ' This is the same clipboard sequence as the horizontal copy, drawn with the vertical
        ' spectrum.
        clipboardImage = New Bitmap(img_VSpectre.Width, img_VSpectre.Height)

        'Image "graphique"
        Dim drawingImage As Graphics
        drawingImage = Graphics.FromImage(clipboardImage)
        drawingImage.Clear(Color.White)

        DrawVSpectre(MySeisme, img_VSpectre.ClientRectangle.Width, img_VSpectre.ClientRectangle.Height, drawingImage)

        My.Computer.Clipboard.SetImage(clipboardImage)
        drawingImage.Dispose()
        clipboardImage.Dispose()
    End Sub

    Private Sub MAJ_ch()
        ' If the value matches none of the three cases, the label keeps its previous text.
        Select Case MySeisme.LimitationDrift
            Case enu_LimitationDrift.a_0_005
                lbl_ch.Text = "EN 1998-1 §4.4.3.2(1) a)"
            Case enu_LimitationDrift.b_0_0075
                lbl_ch.Text = "EN 1998-1 §4.4.3.2(1) b)"
            Case enu_LimitationDrift.c_0_010
                lbl_ch.Text = "EN 1998-1 §4.4.3.2(1) c)"
        End Select
    End Sub

    Private Sub cmb_ch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_ch.SelectedIndexChanged
        'Si creation de l'objet ou si rien n'a changé, on ne fait rien
        If lBuild Then
            Return
        End If

        ' Comparing with the stored value skips the write and the label refresh when the same
        ' entry is chosen again; the cast relies on the combo order matching enu_LimitationDrift.
        If cmb_ch.SelectedIndex <> CType(MySeisme.LimitationDrift, Integer) Then
            MySeisme.LimitationDrift = CType(cmb_ch.SelectedIndex, enu_LimitationDrift)

            MAJ_ch()
        End If
    End Sub


#End Region

End Class
