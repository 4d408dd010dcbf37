' Sets up the form's view state fields, builds its designer controls in the constructor, and on
' disposal releases its components before the base form.
Imports Cticm_Analys2D_PTP, Cticm_LTBN_PTP
Imports Cticm_Modal2D_NET
Partial Public Class Frm_PortalPlus
  Inherits System.Windows.Forms.Form

  'Requise par le Concepteur Windows Form

  Dim lCreeG3D As Boolean = True
  Dim lMouseDown As Boolean = False
  Dim lMouseEnter As Boolean = False
  Dim Bloc As New Dictionary(Of String, String)
  Dim str_CritereELU As String() = {"max", "N", "V", "M", "MN", "MV", "MNV", "Vb", "MNVb", "by", "bz", "LT", "bMN1", "bMN2", "op"}
  Dim str_CritereELS As String() = {"umax & wmax", "w3max"}
  Dim nbPages As Integer = 1
  Dim nbCopies As Integer = 1
  Dim XLeft As Single = 0
  Dim YTop As Single = 0
  Dim kZoom As Single = 1

  Public Sub New()
    InitializeComponent()
  End Sub

  'Form remplace la méthode Dispose pour nettoyer la liste des composants.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      ' Components are released only when Dispose is called explicitly, not during finalization,
      ' and only if a container was created.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      ' The Finally block makes sure the base form is disposed even if releasing the components
      ' throws.
      MyBase.Dispose(disposing)
    End Try
  End Sub

End Class
