' Declares the global records for the running application: version parts, directory paths, file
' paths and user and session information, each kept in one module-level structure instance. It
' also holds the window-result enum with its current value and the language indices. The structure
' fields have no initialisers, so unassigned string fields are Nothing and numeric or enum fields
' are 0.
Option Strict Off
Option Explicit On

Imports PortalPlus.Mod_Declarations
Partial Module Mod_Declarations

    '
    '---------------- REPERTOIRES DES FICHIERS DE L'APPLICATION -----------------
    ' Commentaires : 
    '
    ' Date creation : 06/03/2018
    ' Date derniere modif : 06/03/2018
    '
    Public Const RACINE As String = "PortalPlus"
    '
    Structure strucVersionLogiciel
        '
        Dim DataSection As Integer
        ''' <summary>
        ''' All version parts are Integer except NewDtBFormat, which is Short; each reads 0 until
        ''' assigned.
        ''' </summary>
        Dim FormatSection As Integer
        Dim Principal As Integer
        Dim Secondaire As Integer
        Dim Revision As Integer
        Dim Beta As Integer
        Dim NewDtBFormat As Short
        '
    End Structure
    ''' <summary>
    ''' Structures are value types, so copying VersionPORTAL into another variable copies its
    ''' fields; an update must be made on VersionPORTAL itself to be seen globally.
    ''' </summary>
    Public VersionPORTAL As strucVersionLogiciel
    '
    Structure strucRepLogiciel
        '
        Dim Config As String
        ''' <summary>
        ''' These path fields stay Nothing until code sets them.
        ''' </summary>
        Dim Installation As String
        Dim WorkData As String
        Dim WorkDataDefault As String
        Dim BimTemp As String
        Dim DataBase As String
        '
    End Structure
    Public RepPORTAL As strucRepLogiciel
    '
    Structure strucFilesLogiciel
        '
        Dim INI As String
        Dim Bim As String
        Dim Help As String
        Dim Langue As String
        Dim LangueNote As String
        Dim MemFile As String
        Dim Sections As String
        Dim PRS As String
        Dim DefaultFile As String
        Dim ExpertMode As String
        Dim SectionsNew As String
        Dim SteelsNew As String
        Dim Logo As String
        '
    End Structure
    Public FilePORTAL As strucFilesLogiciel
    '
    Public Enum Enu_Fenetre
        '
        Annuler = 0
        ''' <summary>
        ''' Annuler is 0, the default of any uninitialised Enu_Fenetre, whereas iComWnd is
        ''' explicitly started at Nulle (1).
        ''' </summary>
        Nulle = 1
        Precedent = 2
        Suivant = 3
        NouvelleVersion = 4
        '
    End Enum
    '
    Public iComWnd As Enu_Fenetre = Enu_Fenetre.Nulle
    '
    Public Structure strucInfoLogiciel
        '
        Dim Langue As String
        Dim lExpert As Boolean
        Dim Racine As String
        Dim Titre As String
        Dim User As String
        Dim Societe As String
        Dim LangueNote As String
        Dim LangueHelp As String
        Dim SectionWeb As Boolean
        Dim DetailNDC As Enum_NiveauDetailNDC
        Dim Distributeur As Enu_Distributeur
        Dim AffichageNDC As enu_AffichageNDC
        '
    End Structure
    Public InfoPORTAL As strucInfoLogiciel
    '
    Public ind_Langue As Enu_Langues = Enu_Langues.EN
    ''' <summary>
    ''' All four language indices start at EN, independently of each other, so interface, warning,
    ''' report and help languages can differ.
    ''' </summary>
    Public ind_LangueWarning As Enu_Langues = Enu_Langues.EN
    Public ind_LangueNDC As Enu_Langues = Enu_Langues.EN
    Public ind_LangueHelp As Enu_Langues = Enu_Langues.EN
    '
    Public Enum Enum_Version_ELNEVIK_PriroNor
        '
        ELNEVIK = 0
        PriroNor = 1
        '
    End Enum
    ''' <summary>
    ''' ELNEVIK is 0, so only this explicit initialiser makes PriroNor the default.
    ''' </summary>
    Public VERSION As Enum_Version_ELNEVIK_PriroNor = Enum_Version_ELNEVIK_PriroNor.PriroNor
    '
End Module
