Imports Elnevik_Analys2D_PTP

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose sits in a Finally block, so it still runs if releasing the designer
        ' components throws.
        Try
            ' disposing is False when this is reached from the finalizer, and other managed
            ' objects must not be touched then. components stays Nothing when the designer created
            ' no component that needs disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Releases the form's own window and handle. It must run exactly once, after the
            ' components, whether or not their disposal succeeded.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lnk_tecom As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_tecom1 As System.Windows.Forms.Label

    'Tableau contenant le nom des en-têtes (propriétés de la section)
    Dim tab_Contents() As String = {"Name", "Type", "Grade", "Quality", "Reduction curve", "Geometry", "bf", "tf", "hw", "tw", "r", "Properties", "fy", "m", "A", "Av,y", "Av,z", "Iy", "Iz", "Wel,y", "Wel,z", "Wpl,y", "Wpl,z", "It", "Iw"}
    'Chaines de caractère
    Dim str_Exist As String = "Sections already exist in the list"
    ''' <summary>
    ''' These messages are instance fields, not constants. Each open form has its own copy, and code
    ''' can reassign them after construction.
    ''' </summary>
    Dim str_Remove As String = "Do you want to remove selected profiles ?"
    Dim str_ERRVALEUR As String = "Enter a value"
    Dim str_ERRVALNUM As String = "Enter a numerical value"
    Dim str_ERRVALHLIM As String = "Value out of limits"
    Dim str_ERRVALINT As String = "Enter an integer"
    Dim str_PRS As String = "PRS profiles"
    Dim str_Catalogue As String = "(Catalogue)"
    Dim str_Dimensions As String = "(Dimensions)"
    Dim str_NotCompatible As String = "Section not compatible"
    Dim str_Default As String = "Default profile will be used"
    Dim str_Tecom1 As String = "Rolled sections with steel grade lower than S355 lead in general to less economical design results"
    Dim str_Tecom2 As String = "Free technical advice is at your disposal"
    'Collection Section Catalogue PRS Dimension pour remplir la liste des profils en armoniques
    Dim MyCataloguePRSDimensions As New Dictionary(Of String, cls_Section)
    'Police bold
    Dim FontBold As New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
    'Section que l'utilisateur va définir
    Dim MySection As New cls_Section
    'Ancienne section si une modification doit avoir lieu
    Dim MyOldSection As New cls_Section
    'Hauteur de ligne des grid acier
    'Catalogue PRS Dimensions
    Dim MyNewCatalogue As Mod_Declarations.strucCatalogue
    'Langue utilisée pour l'affichage du text du property Delivery à partir du fichier de langue
    Dim ILangueDelivery As Integer
    'Nombre de lignes possibles dans le grid steel
    Dim NBLIGNESTEELMAX As Int16 = 16
    'Hauteur du grid steel
    Dim HEIGHSTEEL As Int16 = 14
    'Limites du limite d'élasticité fy
    Dim StockFy As Double
    'Actualisation de la position des images dans la section
    Dim lBuild As Boolean
    'Constante pour le profilè en acier ELNEVIK
    'Constante pour le profilé en acier GARLEDOR
    'Paramètres d'affichage
    Dim MyParAff As struc_Affichage
    'Ecart entre le début de la page et le premier label
    Dim DecalLabel As Double = MeasureDecalLabel()

    Private Function MeasureDecalLabel() As Double
        Using g As Graphics = CreateGraphics(), f As New Font("Arial", 8)
            Return g.MeasureString("1000", f).Width
        End Using
    End Function
    'Couleur grade des grid steel
    Dim ColorGrade As Color = Color.Crimson
    'Couleur des cellule High Impact
    Dim ColorGridHI As Color = Color.Blue
    'Couleur des cellule not Compatible
    Dim ColorNotCompatible As Color = Color.LightGray
    'Dessin de propriété pour consulter des documents
    Dim DrawProperty As EnuDrawProperty = EnuDrawProperty.Fy

    ''' <summary>
    ''' Field initializers run before this body, after the implicit base constructor call. That
    ''' includes the text measurement that uses CreateGraphics, which already needs the form's
    ''' handle. None of them may use a designer control, because those are still Nothing until
    ''' InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
