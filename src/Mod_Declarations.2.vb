Option Strict Off
Option Explicit On

Imports System.Drawing

Partial Module Mod_Declarations


    ''' <summary>
    ''' Kept in ascending order and compared as Doubles: 1.3 sorts after 1.24, and a release written
    ''' 1.10 would equal 1.1.
    ''' </summary>
    Public VERSIONS() As Double = {1, 1.01, 1.02, 1.1, 1.11, 1.2, 1.21, 1.22, 1.23, 1.24, 1.3, 1.31, 1.32, 1.33, 1.34, 1.35, 1.36}
    '
    '---------------- VARIABLES GLOBALES -----------------
    ' Commentaires :
    ' 
    '
    ' Date creation : 06/02/2018
    ' Date derniere modif : 06/03/2018
    '
    '----------- DEFINITION GROUPE PORTIQUES ----------
    '
    Public MyGraph3D As New Cls_Graph3D
    ''' <summary>
    ''' Seven colours running from blue to red; any index into this array must stay within 0 to 6.
    ''' </summary>
    Public TabColorDiag() As System.Drawing.Color = {Color.Blue, Color.Orchid, Color.DarkGreen, Color.Green, Color.Yellow, Color.Orange, Color.Red}
    Public BornesColor() As Double
    Public kUnitColor As Double
    Public strUnitColor As String
    Public OrangeAM As System.Drawing.Color = System.Drawing.Color.FromArgb(255, 65, 10)
    Public GrisFonceAM As System.Drawing.Color = System.Drawing.Color.FromArgb(105, 105, 105)
    Public GrayAM As System.Drawing.Color = System.Drawing.Color.FromArgb(197, 188, 164)
    Public PaleGrayAM As System.Drawing.Color = System.Drawing.Color.FromArgb(220, 212, 194)
    Public PurpleAM As System.Drawing.Color = System.Drawing.Color.FromArgb(134, 95, 127)
    Public BlueAM As System.Drawing.Color = System.Drawing.Color.FromArgb(92, 127, 146)
    Public LightBlueAM As System.Drawing.Color = System.Drawing.Color.FromArgb(157, 177, 201)
    Public LightGreenAM As System.Drawing.Color = System.Drawing.Color.FromArgb(186, 196, 140)
    Public GreenAM As System.Drawing.Color = System.Drawing.Color.FromArgb(112, 164, 137)
    Public TamAM As System.Drawing.Color = System.Drawing.Color.FromArgb(200, 143, 66)
    Public ColorFixe As System.Drawing.Color = System.Drawing.Color.LightGray
    Public ColorError As System.Drawing.Color = System.Drawing.Color.Red
    Public ColorOK As System.Drawing.Color = System.Drawing.Color.Black
    ''' <summary>
    ''' Module fields initialise in declaration order within this file, so OrangeAM, BlueAM and
    ''' GreenAM must stay declared above the fields that copy them.
    ''' </summary>
    Public MyColorDefaut As System.Drawing.Color = OrangeAM
    Public MyColor As System.Drawing.Color
    Public ColorPoteau As System.Drawing.Color = BlueAM
    Public ColorAme As System.Drawing.Color = System.Drawing.Color.Green
    Public ColorPoutre As System.Drawing.Color = GreenAM
    Public ColorAssemblageInactive As System.Drawing.Color = System.Drawing.Color.White
    Public ColorAssemblageActive As System.Drawing.Color = System.Drawing.Color.Red
    Public ColorCotationInactive As System.Drawing.Color = System.Drawing.Color.DarkBlue
    Public ColorCotationActive As System.Drawing.Color = System.Drawing.Color.DarkRed
    Public ColorRestraint As System.Drawing.Color = System.Drawing.Color.Red
    '
    '----------- POSITION DES TEXTES DANS LES TABLEAUX ----------
    '
    Public Enum PositionTexteInCell
        Centre
        Gauche
        Droite
    End Enum

    Public Const PESANTEUR As Double = 9.81                        ' Pesanteur
    Public Const RHOACIER As Double = 7850                         ' Masse volumique de l'Acier kg/m3
    Public Const EYOUNG As Double = 210000 'N/mm2                  ' Module d'Young de l'Acier
    ''' <summary>
    ''' E / (2(1 + ν)) = 210000 / 2.6 ≈ 80769 N/mm2. It repeats the literals 210000 and 0.3 rather
    ''' than reading EYOUNG and NUPOISSON, so changing those constants leaves this value as it is.
    ''' </summary>
    Public Const GSHEAR As Double = 210000 / (2 * (1 + 0.3))        ' Module de cisaillement de l'Acier
    Public Const NUPOISSON As Double = 0.3
    ''' <summary>
    ''' Reads 0 until it is set to RAUAIRFRENCHNA or RAUAIREN.
    ''' </summary>
    Public RauAir As Double                                        ' Masse volumique de l'air kg/m3
    Public Const RAUAIRFRENCHNA As Double = 1.225                  ' Masse volumique de l'air kg/m3 des NA francais
    Public Const RAUAIREN As Double = 1.25                         ' Masse volumique de l'air kg/m3 des EN
    '
    Public Const kConvMPaPa As Double = 1000000.0#                  ' Coefficient de conversion unite de presssion (Mpa --> Pa)
    ''' <summary>
    ''' N/mm2 equals MPa, so 210000 × 1e6 = 2.1e11 Pa.
    ''' </summary>
    Public Const EYOUNGPA As Double = EYOUNG * kConvMPaPa           ' Module d'Young de l'Acier (Pa)
    Public Const GSHEARPA As Double = GSHEAR * kConvMPaPa           ' Module de cisaillement de l'Acier (Pa)
    ''' <summary>
    ''' Example: 981 N × (1 / 9.81) = 100 kg.
    ''' </summary>
    Public Const kConvNkg As Double = 1.0# / PESANTEUR              ' Coefficient de conversion des efforts (N --> kg)
    '
    '----------------------------- VARIABLES LIEES ---------------------------
    ' Variables de rapport de calcul
    ' 
    Public MyNote As Cls_Rapport
    ''' <summary>
    ''' Ratio of the A4 sheet sides: 297 / 210 = 1.4142857.
    ''' </summary>
    Public Const RAPPORTA4 As Single = 1.4142857
    '
    Public ClePos As New Dictionary(Of PositionTexteInCell, String)
    '
    ' Variables de notes de calcul
    '
    Public TypeNote As Enu_TypeNoteCalcul
    '
    '----------------------------- OPTION NOTE DE CALCUL ---------------------------
    ' 
    '
    Structure strucOptionNDC
        '
        Dim lParameters As Boolean
        Dim lActionsPortals As Boolean
        Dim lDrawFiguresCpe As Boolean
        Dim lPignonA As Boolean
        Dim lPignonX As Boolean
        Dim lLongPan1 As Boolean
        Dim lLongPanN As Boolean
        '
    End Structure
    Public OptionsNDCVent As strucOptionNDC
    '
    Public Const IND_PIGNON_A As Integer = 0
    Public Const IND_PIGNON_X As Integer = 1
    Public Const IND_LONGPAN_1 As Integer = 2
    Public Const IND_LONGPAN_N As Integer = 3
    '
    '----------------------------- GESTION DES UNITES ----------------------------
    ' Commentaires : definition des differentes unites manipulables par PORTAL-
    '
    ' Date creation : 23/01/2018
    ' Date derniere modif : 23/03/2018
    '
    Public Enum enu_UnitLongueur
        '
        m = 0
        cm = 1
        mm = 2
        '
    End Enum
    ''' <summary>
    ''' Both arrays are indexed by enu_UnitLongueur, so their order must match the enum. Example:
    ''' 250 cm × 0.01 = 2.5 m.
    ''' </summary>
    Public tabUnitLongueur() As String = {"m", "cm", "mm"}                      ' Tableau des unites de longueur
    Public kUnitLongueur() As Double = {1, 0.01, 0.001}                         ' Facteur de conversion vers le metre
    '
    Public Enum enu_UnitForce
        '
        kN = 0
        daN = 1
        N = 2
        '
    End Enum
    Public tabUnitForce() As String = {"kN", "daN", "N"}                      ' Tableau des unites de force
    ''' <summary>
    ''' Index 0 is kN here but N/m2 for surface loads, so the two index sets are not
    ''' interchangeable. Example: 12 daN × 10 = 120 N.
    ''' </summary>
    Public kUnitForce() As Double = {1000, 10, 1}                             ' Facteur de conversion vers le Newton
    '
    Public Enum Enu_UnitChargeSurfacique
        '
        N_m2 = 0
        daN_m2 = 1
        kN_m2 = 2
        '
    End Enum
    Public tabUnitChargeSurfacique() As String = {"N/m2", "daN/m2", "kN/m2"}                     ' Tableau des unites de charge surfacique
    ''' <summary>
    ''' Example: 15 daN/m2 × 10 = 150 N/m2.
    ''' </summary>
    Public kUnitChargeSurfacique() As Double = {1, 10, 1000}                                     ' Facteur de conversion vers le Newton/m2
    '
    Structure strucInfoUnit
        '
        Dim indUnitLongueur As enu_UnitLongueur
        Dim indUnitDimension As enu_UnitLongueur
        Dim indUnitForce As enu_UnitForce
        Dim indUnitChargeSurfacique As Enu_UnitChargeSurfacique
        '
    End Structure
    Public InfoUnit As strucInfoUnit
    '
    Public Const indUnitNEWTONMETRE As Short = 0
    ''' <summary>
    ''' Same value as enu_UnitLongueur.mm, and the 0.001 below matches kUnitLongueur for mm: 300 mm
    ''' = 0.3 m.
    ''' </summary>
    Public Const indUnitMILLIMETRE As Short = 2
    Public Const UN_MILLIMETRE As Double = 0.001                   ' Conversion unite IPE en metre
    '
    '----------- DEFINITION CATALOGUE DES PROFILS -------------
    '
    Public Catalogue As New Dictionary(Of String, Dictionary(Of String, cls_Section))
    '
    Public Structure SeriePRS
        '
        Dim Description As String
        ''' <summary>
        ''' Copying a SeriePRS copies only this reference, so all copies share one dictionary; it is
        ''' Nothing until created.
        ''' </summary>
        Dim PRS As Dictionary(Of String, cls_Section)
        '
    End Structure
    '
    Public CataloguePRS As New Dictionary(Of String, SeriePRS)
    '
    '----------- DEFINITION VARIABLES DU NUMERO DE FICHIER NEW ----------
    '
    Public nbNewFiles As Integer = 1                                ' Numerotation des fichier NEW
    '
    '----------- DEFINITION GROUPE PORTIQUES ----------
    ' 
    '
    Public MyBatiment As Cls_Batiment
    '
    '----------- DEFINITION INDEX DE CONTROLE ----------
    ' 
    '
    Public iPortiqueEnCours As Integer = -1
    '
    '----------- DEFINITION LISTE DES FICHIERS RECENTS ----------
    ' 
    '
    Public lstRecentFiles As New List(Of String)
    '
    '----------- DEFINITION AFFICHAGE DES COMMANDES STANDART DE FORMULAIRE ----------
    ' 
    '
    Public lShowBStandard As Boolean = True
    Public lShowBGraphic As Boolean = True
    Public lShowBStatus As Boolean = True
    '
    '----------- DEFINITION EXTENSIONS POUR BOITES EXPLORER ----------
    ' 
    '
    Public FileExtensions() As String = {"pop", "txt", "res", "pep", "popr"}
    '
End Module
