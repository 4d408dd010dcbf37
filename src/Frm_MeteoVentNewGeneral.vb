' Designer-generated part of a Windows Forms form for entering wind parameters: it declares the
' form's controls, paired minimum and maximum bounds for coefficients and base speed, enums for
' the display mode and the selected parameter line, and per-key state dictionaries. The
' constructor only runs InitializeComponent. Dispose frees the component container before the base
' form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_MeteoVentNewGeneral
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rbtn_ValeursParDefaut As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_DirectionTrans_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_FrequenceTrans As System.Windows.Forms.TextBox
    Friend WithEvents lbl_DirectionTrans As System.Windows.Forms.Label
    Friend WithEvents lbl_Frequence As System.Windows.Forms.Label

    ''' <summary>
    ''' Bounds come in MIN/MAX pairs named by prefix; for example, COEF allows 0 to 2.0 and CORIENT
    ''' allows 0 to 360.
    ''' </summary>
    Const COEFMIN As Double = 0
    Const COEFMAX As Double = 2.0
    Const C0MIN As Double = 0
    Const C0MAX As Double = 2.0

    Const CSEASONMIN As Double = 0.5
    Const CSEASONMAX As Double = 1
    Const CORIENTMIN As Double = 0
    Const CORIENTMAX As Double = 360
    Const CDIRMIN As Double = 0.5
    Const CDIRMAX As Double = 1
    Const kLMIN As Double = 0
    Const kLMAX As Double = 10

    Const VBASEMIN As Double = 10
    Const VBASEMAX As Double = 50

    Const DECICONERROR As Single = 15.0

    Private Enum Enu_Affichage
        General
        Sides
        NdCalcul
    End Enum

    Private Enum Enu_LigneParam
        Vide
        CoefDirection
        CoefOrography
        CategorieTerrain
        CoefTurbulence
        ParamZ0
        ParamZMin
        ParamKR
    End Enum

    Private AffType As Enu_Affichage

    ''' <summary>
    ''' These declarations do not create the dictionaries, so each stays Nothing until assigned.
    ''' </summary>
    Private lBtnTouched As Dictionary(Of String, Boolean)
    Private lBtnSelected As Dictionary(Of String, Boolean)
    Private lSaisieOK As Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Field initializers run before the constructor body, so MyVent exists before
    ''' InitializeComponent. Its flag is True only when the building's standard at that moment is
    ''' EurocodeANFrance.
    ''' </summary>
    Public MyVent As New Cls_Vent(Mod_Declarations.MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)

    Private lBuild As Boolean

    Private strZone As String
    Private strRegion As String
    Private lFrenchNA As Boolean

    Private ClrBtnActif As Color = Color.DarkOrange
    Private ClrBackG As Color = Color.DarkGreen
    Private ClrBord As Color = Color.DarkGray
    Private ClrFond As Color

    Const HSIZEBTN As Single = 0.12

    Private lFermetureOK As Boolean = True
    Private SideEnCours As Integer
    Private FontBase As String
    Private FontSize As Single

    ''' <summary>
    ''' Starts at -1, with LigneParam at Vide.
    ''' </summary>
    Private SelectedSide As Integer = -1
    Private LigneParam As Enu_LigneParam = Enu_LigneParam.Vide

    Private ClrTextNormal As Color = Color.Black
    Private ClrTextEnCours As Color = Color.Blue

    Private strLongPan As String
    Private strPignon As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if components.Dispose throws. Components
        ' are released only on explicit disposal, when disposing is True.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
