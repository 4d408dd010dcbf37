''' <summary>
''' Authentication window of the expert mode (Ctrl+OK in Frm_Configuration). The sources hold no
''' expert credential, so no code is accepted and InfoPORTAL.lExpert is never set here.
''' </summary>
Public Class Frm_ModeExpert

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        MsgBox("Expert mode cannot be activated: no expert code is defined in this version.", MsgBoxStyle.Information, Me.Text)
        Me.Close()
    End Sub

End Class
