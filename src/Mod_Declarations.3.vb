Option Strict Off
Option Explicit On

Partial Module Mod_Declarations

    '
    '----------------------------- BASES DE DONNEES PROFILS ET ACIERS ---------------------------
    '
    Public Const lJARRETSFAITAGE As Boolean = True
    Public Const SITEGARLEDOR As String = "http://www.sections.example"
    Public Const MAILTOGARLEDOR As String = "contact@sections.example"
    ''' <summary>
    ''' Concatenated with EXTENSIONDATABASE, which already carries its dot, this root gives
    ''' "AM_HRProfiles.bdb" with no separator to add.
    ''' </summary>
    Public Const ROOTFILEPROFILES As String = "AM_HRProfiles"
    ''' <summary>
    ''' Includes the leading dot, unlike the entries of FileExtensions.
    ''' </summary>
    Public Const EXTENSIONDATABASE As String = ".bdb"
    '
    Public Enum EnuChoiceAcier
        '
        BaseSteelOnly = 0
        ''' <summary>
        ''' Each member has an explicit value, so reordering the declarations leaves the stored
        ''' numbers unchanged.
        ''' </summary>
        StandardSteelOnly = 1
        BaseAndStandardSteels = 2
        BaseIfNoStandardSteel = 3
        AllSteel = 4
        '
    End Enum
    '
    Public Structure strucVersionDtB
        '
        Dim Year As Integer
        Dim Indice As Integer
        Dim Format As Short
        '
    End Structure
    '
    Public Structure strucOptionsDataBase
        '
        Dim FiltreSoft As String
        Dim lSoftLimited As Boolean
        Dim ChoiceSteel As EnuChoiceAcier
        Dim lNoSteelLowThick As Boolean
        Dim lSaveConfig As Boolean
        ''' <summary>
        ''' These nested version structures are value types, so they are copied along with the
        ''' options that hold them.
        ''' </summary>
        Dim VersionBaseProfiles As strucVersionDtB
        Dim VersionBaseAciers As strucVersionDtB
        '
    End Structure
    '
    Public OptionsDataBase As strucOptionsDataBase
    ''' <summary>
    ''' strucOptionsDataBase holds only value types and a String, so assigning one of these three
    ''' variables to another gives a fully independent copy.
    ''' </summary>
    Public OptionsDataBaseDefault As strucOptionsDataBase
    Public OptionsDataBaseExpert As strucOptionsDataBase
    '
    Public Structure strucGamme
        '
        Dim nbProfiles As Integer
        ''' <summary>
        ''' This count is a field separate from Profiles.Count, and nothing in the structure keeps
        ''' the two equal.
        ''' </summary>
        Dim Profiles As Dictionary(Of String, cls_Section)
        '
    End Structure
    '
    Public Structure strucCatalogue
        '
        Dim nbGammes As Integer
        ''' <summary>
        ''' Copying a strucCatalogue copies only references to its arrays, dictionaries and lists,
        ''' so both copies share the same collections.
        ''' </summary>
        Dim nbSoft As Integer
        Dim nbDelivery As Integer
        Dim nbStandard As Integer
        ''' <summary>
        ''' Declared without a size, this array stays Nothing until it is sized with ReDim.
        ''' </summary>
        Dim IndexStand() As Short
        Dim NormStd() As String
        Dim SoftLab() As String
        Dim IndSoft As Integer
        Dim Series As Dictionary(Of String, strucGamme)
        Dim CorIndStd As Dictionary(Of Short, Short)
        Dim Langues As List(Of String)
        ''' <summary>
        ''' Both the array and each List it holds start as Nothing and must be created separately.
        ''' </summary>
        Dim Delivery() As List(Of String)
        '
    End Structure
    '
    Public Const ROOTFILESTEELS_AM As String = "AM_HRSteels"
    Public Const ROOTFILESTEELS_ELNEVIK As String = "ELNEVIK_HRSteels"
    ''' <summary>
    ''' Not a constant: it stays Nothing until assigned.
    ''' </summary>
    Public ROOTFILESTEELS As String
    '
    Public Structure strucReduction
        '
        Dim Plages As List(Of strucPlage)
        ''' <summary>
        ''' Plages is a reference to a list, so copies of a strucReduction share the same ranges.
        ''' </summary>
        Dim EpMax As Double
        Dim StIndex As Short
        Dim iBase As Short
        '
    End Structure
    '
    Public Structure strucQualite
        '
        Dim ReductionCurv As Dictionary(Of String, strucReduction)
        '
    End Structure
    '
    Public Structure strucGrade
        '
        Dim Qualites As Dictionary(Of String, strucQualite)
        '
    End Structure
    '
    Public Structure strucBaseAciers
        '
        Dim Grades As Dictionary(Of String, strucGrade)
        ''' <summary>
        ''' The Grades dictionary above holds structures, which come back as copies, so a changed
        ''' grade, quality or curve must be stored again under its key.
        ''' </summary>
        Dim nbAciersBase As Integer
        Dim nbSteels As Integer
        ''' <summary>
        ''' The keys are Short, so lookups need a Short key rather than an Integer one.
        ''' </summary>
        Dim nbAciersStandard As Dictionary(Of Short, Integer)
        Dim nbStds As Integer
        Dim IndexStd As List(Of Integer)
        Dim NormeStd As List(Of String)
        '
    End Structure
    '
    Public NewSteelBase As strucBaseAciers
    '
End Module
