' Holds the earthquake form's controls, a Cls_Seisme built from MyBatiment.Seisme, English message
' and status strings, fonts for symbols and subscripts, and a flag set when the chosen standard is
' EurocodeANFrance. Field initializers run before the constructor body, so MyBatiment must be set
' before the form is created, and the standard flag is read only once.
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Earthquake
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs after all field initializers, so MySeisme and the fonts already
    ''' exist here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form dispose even if disposing the designer components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbl_TBv_Unit As System.Windows.Forms.Label
    Friend WithEvents rtxt_TBv As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_TBv As System.Windows.Forms.TextBox
    Friend WithEvents btn_Copy_VSpectrum As System.Windows.Forms.Button
    Friend WithEvents grp_VSpectre As System.Windows.Forms.GroupBox
    Friend WithEvents img_VSpectre As System.Windows.Forms.PictureBox
    Friend WithEvents rtxt_avg_ag As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_avg_ag As System.Windows.Forms.TextBox
    Friend WithEvents rtxt_Neglected As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_avg_Unit As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_avg As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_avg As System.Windows.Forms.TextBox

    Private lBuild As Boolean = False
    ''' <summary>
    ''' Built once per form instance from the building's earthquake data at creation time.
    ''' </summary>
    Private MySeisme As New Cls_Seisme(MyBatiment.Seisme)

    'Variables globales de messages
    Private str_ERRVALEUR As String = "Enter a value"
    Private str_ERRVALNUM As String = "Enter a numerical value"
    Private str_ERRVALHLIM As String = "Value out of limits "
    Private str_ERRVALINT As String = "Enter an integer value"
    Private str_Condition As String = "Check the condition"

    Private str_Neglected As String = "THE VERTICAL COMPONENT IS NEGLECTED"
    Private str_Accounting As String = "THE VERTICAL COMPONENT IS TAKEN INTO ACCOUNT"

    'Polices de caractères
    Private FontNormal As Font = Me.Font
    ''' <summary>
    ''' FontNormal takes Me.Font during field initialization, before InitializeComponent can change
    ''' the form's font.
    ''' </summary>
    Private FontSymbol As New Font("Symbol", 11, FontStyle.Regular)
    Private FontSubscript As New Font("Arial", 8, FontStyle.Regular)

    'Variables globales indiquant si le réglement choisi et ANF ou pas 
    Private lANF As Boolean = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
End Class
