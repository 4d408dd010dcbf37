' When the form loads, it applies language handling first and then initialises the window.
Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    Private Sub Frm_PortalPlus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GestionLangue()
        InitialiseFenetre()

    End Sub

End Class
