' Starts the application. It reads the program version and the command line, then prepares the
' per-user folders, the databases, the language and help files, and the default parameters. After
' that it either runs the main window or, in the batch modes, opens a project file and writes
' notes without any user interaction. Main calls TraiteArguments, which sets the module fields
' lOuvrirFichier and FichierDefaut and the shared ModeExecution. Initialise_PORTALPlus then runs
' PrepareEnvironnement, the INI reading, message loading and finally DefaultBuilding, which reads
' those fields to pick the file to open. Fatal setup errors show a message box and end the process
' with End.
Option Explicit On

Imports System.IO
Imports System.Environment
Imports System.Drawing.Color

Imports VB = Microsoft.VisualBasic

Module Mod_Demarrage
    '###############################################################################################################################
    'VARIABLES LOCALES
    Private lOuvrirFichier As Boolean
    ''' <summary>
    ''' Holds the project path taken from the command line. DefaultBuilding uses it only when
    ''' lOuvrirFichier is True; otherwise it opens the default file in the work folder.
    ''' </summary>
    Private FichierDefaut As String
    '###############################################################################################################################
    'VARIABLES GLOBALES
    Public ModeExecution As enu_ModeExecution
    ''' <summary>
    ''' Busy-waits for N seconds while pumping Windows messages. DateDiff with "s" counts the second
    ''' boundaries crossed, so the real pause can be slightly under N seconds. N of zero or less
    ''' returns at once.
    ''' </summary>
    Public Sub Wait_Secondes(ByVal N As Long)
        'cette procedure permet de faire la pause pendant N secondes avant de lancer la suite
        Dim TimeDebPause As Date
        TimeDebPause = Now
        While DateDiff("s", TimeDebPause, Now) < N
            ' DoEvents keeps paint and input messages flowing during the loop; without it the
            ' windows would freeze until the wait ends.
            System.Windows.Forms.Application.DoEvents()
        End While
    End Sub
    '###############################################################################################################################
    '###############################################################################################################################
    <STAThread()> _
    Sub Main()
        ' lOK becomes False when a file named on the command line does not exist, or when a batch
        ' switch has no file after it. Initialisation is then skipped entirely and Main simply
        ' returns.
        Dim lOK As Boolean

        System.Windows.Forms.Application.EnableVisualStyles()

        ' Must run before Initialise_PORTALPlus, because PrepareEnvironnement builds the
        ' configuration folder name from VersionPORTAL.
        InitialiseVersions()

        lOK = True
        'Récupération des arguments ajoutés du lancement de l'application PortalPlus
        TraiteArguments(lOK, ModeExecution)

        If ModeExecution = enu_ModeExecution.Normal Then
            ' In interactive mode the warning dialog must be accepted; any other result ends the
            ' program before any folder or file is touched. The batch modes skip it so they can
            ' run unattended.
            If Frm_Warning.ShowDialog <> DialogResult.OK Then
                Exit Sub
            End If
        End If

        If ModeExecution = enu_ModeExecution.Normal Then
            Frm_SplashScreen.Show()
        End If
        ' Lets the splash screen paint before the long initialisation, since no message loop runs
        ' until Application.Run.
        System.Windows.Forms.Application.DoEvents()
        If lOK Then
            Initialise_PORTALPlus()
            If ModeExecution = enu_ModeExecution.Normal Then
                ' Only interactive mode enters the message loop. In the batch modes all the work
                ' was already done inside Initialise_PORTALPlus, so Main returns and the process
                ' ends.
                Application.Run(Frm_PortalPlus)
            End If
        End If
    End Sub
    '###############################################################################################################################
    '###############################################################################################################################
    Private Sub DefaultBuilding()
        ' Loads the starting project and, in the batch modes, computes every displayed frame and
        ' writes its output file. Without a file from the command line, the default file of the
        ' work folder is used. If the chosen file does not exist, MyBatiment stays a new empty
        ' building and lOK stays True. A failed open ends the process.
        Dim cpt_Portique As Integer
        Dim Fichier_LongPan As String
        Dim NdcDataNote As List(Of String)
        Dim Fichier_NoteSynthese As String
        Dim NoteSynthese As List(Of String)
        Dim Ancdetail As Enum_NiveauDetailNDC
        Dim fichier As String
        '#############################
        fichier = FichierDefaut
        If Not lOuvrirFichier Then
            ' FilePORTAL.DefaultFile is set by PrepareEnvironnement, which Initialise_PORTALPlus
            ' runs before this method.
            fichier = FilePORTAL.DefaultFile
        End If
        '#############################
        'OUVERTURE DU PORTIQUE
        Dim lOK As Boolean = True

        'Lecture du fichier PORTAL+ si présent
        MyBatiment = New Cls_Batiment
        If File.Exists(fichier) Then
            'OUVERTURE DU FICHIER DE DONNEES
            MyBatiment.OpenBatiment(fichier, lOK, ModeExecution <> enu_ModeExecution.Normal)

            If lOK Then
                If Not lOuvrirFichier Then
                    '#############################
                    'On sélectionne le fichier vide par défaut
                    MyBatiment.BatimentName = "PortalPlus" & CStr(nbNewFiles)
                Else
                    ' The name is the text after the last backslash or slash, e.g. "C:\Jobs\hall.pop" gives
                    ' "hall.pop".
                    MyBatiment.BatimentName = fichier.Substring(fichier.LastIndexOfAny({"\"c, "/"c}) + 1)
                    MyBatiment.FileName = fichier
                End If
                ' The freshly read data counts as unmodified. IsNewBatiment is True only when the
                ' default file, not a file from the command line, was loaded.
                MyBatiment.IsModified = False
                MyBatiment.IsNewBatiment = Not lOuvrirFichier

                'Suffisant maintenant de générer les combinaisons
                If ModeExecution <> enu_ModeExecution.Normal Then
                    ' Only frames with lDisplayed set are computed and written; hidden frames
                    ' produce no output file.
                    For cpt_Portique = 0 To MyBatiment.Portiques.Count - 1
                        If MyBatiment.Portiques(cpt_Portique).lDisplayed Then
                            With MyBatiment.Portiques(cpt_Portique)

                                ' The lCasVentNeigeGeneres flag makes load-case generation happen
                                ' at most once per frame, so a file that already holds generated
                                ' cases keeps them. The frame's own cases are initialised first.
                                ' The building then adds wind, snow, exceptional-snow and seismic
                                ' case descriptions for this frame index.
                                If Not .lCasVentNeigeGeneres Then
                                    .Initialise_CasCharges()
                                    .lCasVentNeigeGeneres = True
                                    '#############################
                                    'Création des description de toutes les combinaisons de vent, neige et seisme
                                    MyBatiment.Initialise_CasChargesVent(cpt_Portique)
                                    '#############################
                                    'Création des description de toutes les combinaisons de neige
                                    MyBatiment.Initialise_CasChargesNeige(cpt_Portique)

                                    '#############################
                                    'Création des description de toutes les combinaisons de neige exceptionnelle
                                    MyBatiment.Initialise_CasChargesNeigeExceptionnelle(cpt_Portique)

                                    '#############################
                                    'Création des skeleton des charges sismiques
                                    MyBatiment.Initialise_CasChargesSeisme(cpt_Portique)
                                End If

                                ' The flag is set before generation, so the automatic combinations
                                ' are built from the building parameters and seismic data only
                                ' when the file does not already mark them as generated.
                                If Not .lCombinaisonsGenerees Then
                                    .lCombinaisonsGenerees = True
                                    .GenererAutoCombinaisons(MyBatiment.Parameters, MyBatiment.Seisme)
                                End If

                                ' The finite-element model is solved only when at least one ULS or
                                ' SLS combination exists. For example, 0 ULS plus 0 SLS skips the
                                ' calculation.
                                If .nbCombinaisonsELU + .nbCombinaisonsELS > 0 Then
                                    .CalculerModeleEF_Seisme(MyBatiment.Parameters, MyBatiment.lAcrotere, MyBatiment.HPoteaux, ModeExecution <> enu_ModeExecution.Normal, MyBatiment.Seisme, Frm_PortalPlus.txt_Tag)
                                End If

                                Select Case ModeExecution
                                    Case enu_ModeExecution.BatchDetaille
                                        ' The user's note detail level is saved and forced to
                                        ' Detaillee only while this frame's note is built, then
                                        ' restored. A batch run therefore leaves the level kept in
                                        ' InfoPORTAL unchanged.
                                        Ancdetail = InfoPORTAL.DetailNDC
                                        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee

                                        '#############################
                                        'En premier lieu, création de la note de calcul du portique
                                        EDITENOTECALCUL(False, cpt_Portique)

                                        InfoPORTAL.DetailNDC = Ancdetail

                                        '#############################
                                        'ECRITURE NDC SANS IR
                                        Fichier_LongPan = fichier.Substring(0, fichier.ToUpper.LastIndexOf("." & FileExtensions(enu_FileExtensions.FichierPortal).ToUpper)) & "." & NomPortique(cpt_Portique) & "." & FileExtensions(enu_FileExtensions.NoteCalculTXT)

                                        ' The note built for this frame is written next to the
                                        ' project file. The data extension is found without regard
                                        ' to case and is replaced by "." plus the frame name plus
                                        ' the note extension, e.g. hall.<data> becomes
                                        ' hall.A.<note> for the first frame.
                                        NdcDataNote = New List(Of String)
                                        ' EcrireNote fills the list with the lines of the note
                                        ' produced above, and EcrireFile writes them to the
                                        ' derived file name.
                                        MyNote.EcrireNote(NdcDataNote)
                                        Mod_AccesFichiers.EcrireFile(Fichier_LongPan, NdcDataNote)

                                        '#############################
                                        'ECRITURE SYNTHESE POPR
                                    Case enu_ModeExecution.BatchSynthese
                                        ' The summary file takes the same base name and frame name
                                        ' as the detailed note, but with the summary extension
                                        ' instead of the note extension.
                                        Fichier_NoteSynthese = fichier.Substring(0, fichier.ToUpper.LastIndexOf("." & FileExtensions(enu_FileExtensions.FichierPortal).ToUpper)) & "." & NomPortique(cpt_Portique) & "." & FileExtensions(enu_FileExtensions.BatchSynthese)
                                        NoteSynthese = New List(Of String)
                                        ' When lSeismeLimitePhi is False, a warning line about
                                        ' theta above 0.30 heads the summary. The ULS lines follow
                                        ' it, then the SLS lines.
                                        If Not .lSeismeLimitePhi Then
                                            NoteSynthese.Add("SEISMIC CALCULATION : THETA > 0,30")
                                        End If
                                        EditeSyntheseELU_POPR(cpt_Portique, NoteSynthese)
                                        EditeSyntheseELS_POPR(cpt_Portique, NoteSynthese)
                                        Mod_AccesFichiers.EcrireFile(Fichier_NoteSynthese, NoteSynthese)
                                End Select
                            End With
                        End If
                    Next cpt_Portique
                End If
            End If
        End If
        ' End stops the whole process at once, so a project that cannot be read never reaches the
        ' main window or produces batch output.
        If Not lOK Then
            End
        End If
    End Sub
    '########################################################################################################################
    '########################################################################################################################
    Private Sub InitialiseVersions()
        'données sur le versionning
        InfoPORTAL.Titre = "Portal+"
        ' Racine names the per-user folders, the INI file and the version-marker file built in
        ' PrepareEnvironnement.
        InfoPORTAL.Racine = "PortalPlus"

        'initialisation des données de version
        VersionPORTAL.DataSection = 1
        VersionPORTAL.FormatSection = 1
        VersionPORTAL.NewDtBFormat = 1

        Dim NumVersion() As String = Application.ProductVersion.Split(CChar("."))

        VersionPORTAL.Principal = CInt(NumVersion(0))
        VersionPORTAL.Secondaire = CInt(NumVersion(1))
        VersionPORTAL.Revision = CInt(NumVersion(2))

        ' GetUpperBound(0) above 2 means a fourth part exists.
        If NumVersion.GetUpperBound(0) > 2 Then
            VersionPORTAL.Beta = CInt(NumVersion(3))
        Else
            VersionPORTAL.Beta = 0
        End If
    End Sub
    '########################################################################################################################
    Private Sub InitialiseDefaultParameters()
        'Initialisation des paramètres par défaut de l'utilisateur
        DefaultParameters.GammaGSup = DEFAULTS.GammaGSup
        ' Copies each built-in value from DEFAULTS into DefaultParameters. PrepareEnvironnement
        ' calls this after the units are set and before expert parameters are saved or loaded.
        DefaultParameters.GammaGInf = DEFAULTS.GammaGInf
        DefaultParameters.GammaQ = DEFAULTS.GammaQ
        DefaultParameters.GammaM0 = DEFAULTS.GammaM0
        DefaultParameters.GammaM1 = DEFAULTS.GammaM1
        DefaultParameters.Eta = DEFAULTS.Eta
        DefaultParameters.Standard = DEFAULTS.Standard

        ' RauAir is set from a literal here rather than taken from DEFAULTS.
        RauAir = 1.25
        DefaultParameters.lULSCombinations = DEFAULTS.lULSCombinations
        DefaultParameters.lSLSCombinations = DEFAULTS.lSLSCombinations
        DefaultParameters.PlasticMoment = DEFAULTS.PlasticMoment

        DefaultParameters.LTBuckling = DEFAULTS.LTBuckling
        DefaultParameters.FactorsKij = DEFAULTS.FactorsKij

        DefaultParameters.lFactorF = DEFAULTS.lFactorF
        DefaultParameters.Fh = DEFAULTS.Fh
        DefaultParameters.Fv_apex_GQ = DEFAULTS.Fv_apex_GQ
        DefaultParameters.Fv_apex_Q = DEFAULTS.Fv_apex_Q
        DefaultParameters.Fv_floor_GQ = DEFAULTS.Fv_floor_GQ
        DefaultParameters.Fv_floor_Q = DEFAULTS.Fv_floor_Q

        DefaultParameters.SnowPsi0_inf1000 = DEFAULTS.SnowPsi0_inf1000
        DefaultParameters.SnowPsi1_inf1000 = DEFAULTS.SnowPsi1_inf1000
        DefaultParameters.SnowPsi2_inf1000 = DEFAULTS.SnowPsi2_inf1000
        DefaultParameters.Snowphi_inf1000 = DEFAULTS.Snowphi_inf1000

        DefaultParameters.SnowPsi0_sup1000 = DEFAULTS.SnowPsi0_sup1000
        DefaultParameters.SnowPsi1_sup1000 = DEFAULTS.SnowPsi1_sup1000
        DefaultParameters.SnowPsi2_sup1000 = DEFAULTS.SnowPsi2_sup1000
        DefaultParameters.Snowphi_sup1000 = DEFAULTS.Snowphi_sup1000

        DefaultParameters.WindPsi0 = DEFAULTS.WindPsi0
        DefaultParameters.WindPsi1 = DEFAULTS.WindPsi1
        DefaultParameters.WindPsi2 = DEFAULTS.WindPsi2
        DefaultParameters.Windphi = DEFAULTS.Windphi

        DefaultParameters.dmin2nodes = DEFAULTS.dmin2nodes

        DefaultParameters.nbSections = DEFAULTS.nbSections

        DefaultParameters.nbIterMax = DEFAULTS.nbIterMax
        DefaultParameters.tolerance2D = DEFAULTS.tolerance2D

        DefaultParameters.nbElements = DEFAULTS.nbElements
        DefaultParameters.nbElementsLTB = DEFAULTS.nbElementsLTB
        DefaultParameters.toleranceLTB = DEFAULTS.toleranceLTB
    End Sub

    '########################################################################################################################
    '########################################################################################################################
    Public Sub InitialiseExpertParameters()
        ' Turns expert mode off and resets the database options. PrepareEnvironnement calls this
        ' just before Parameters.dat is either written or read.
        InfoPORTAL.lExpert = False
        InitialiseOptionsDataBases()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub InitialiseOptionsDataBases()
        'Initialisation des options par défaut des bases de données
        OptionsDataBase.lSoftLimited = True
        ' The soft filter is the application title set in InitialiseVersions, so that method must
        ' have run first.
        OptionsDataBase.FiltreSoft = InfoPORTAL.Titre
        OptionsDataBase.ChoiceSteel = EnuChoiceAcier.BaseIfNoStandardSteel
        OptionsDataBase.lNoSteelLowThick = True
        OptionsDataBase.lSaveConfig = False

        'initialisation des options de la base de données
        'afin de pouvoir la restorer à tout moment.
        OptionsDataBaseDefault = OptionsDataBase
        ' The freshly set options are assigned to both the default and the expert holders, giving
        ' a reference to restore the options from later.
        OptionsDataBaseExpert = OptionsDataBase
    End Sub
    '########################################################################################################################
    '########################################################################################################################
    Private Sub PrepareEnvironnement()
        'SECTION DU PROGRAMME qui initialise les fichiers et répertoires nécessaires

        Dim MyF As strucVersionDtB

        ' Builds every folder and file path, creates the per-user folders and picks the
        ' distribution variant. It then finds the language and help files, copies or updates the
        ' profile and steel databases, and sets the default parameters. Missing language files or
        ' a missing profile or steel database end the process after a message. A missing PRS
        ' catalogue or help file only shows a message.
        Dim VersionAffichee As String
        Dim FichierInstaller As String

        InfoPORTAL.User = String.Empty
        InfoPORTAL.Societe = String.Empty

        'Détermination de la société de distribution du Programme Portal+, par défaut PriroNor
        InfoPORTAL.Distributeur = Enu_Distributeur.PriroNor

        InfoPORTAL.AffichageNDC = enu_AffichageNDC.CritereParCritere

        'Determination du fichier d'installation
        Dim ChaineBIN As String = String.Empty

        ' ChaineBIN is empty, so the parts are joined with no separator. For example, 3, 2, 5 with
        ' beta 1 gives "325B1" and a configuration folder named "Config325B1", so each version
        ' gets its own configuration folder.
        VersionAffichee = CStr(VersionPORTAL.Principal) & ChaineBIN & CStr(VersionPORTAL.Secondaire) & ChaineBIN & CStr(VersionPORTAL.Revision)
        If VersionPORTAL.Beta > 0 Then
            VersionAffichee &= "B" & CStr(VersionPORTAL.Beta)
        End If

        'Détermination des répertoires principaux de l'application PortalPlus
        Dim racinePortal As String
        ' Per-user application-data root. The DataBases folder below it has no version in its
        ' name, unlike the Config folder.
        racinePortal = GetFolderPath(SpecialFolder.ApplicationData) & "\" & InfoPORTAL.Racine

        'REPERTOIRES DU PROGRAMME
        'Config     : C:\Documents and Settings\[Profile]\Application Data\[PortalPlus]\Config
        'Install    : C:\Program Files\[PortalPlus]
        'DataBase   : C:\Documents and Settings\[Profile]\Application Data\[PortalPlus]\DataBases
        'BimTemp    : C:\Documents and Settings\[Profile]\Application Data\[PortalPlus]\Config\BimTemp
        'WorkData  : C:\Documents and Settings\[Profile]\My Documents\[PortalPlus]

        'fichier d'installation
        RepPORTAL.Config = racinePortal & "\" & "Config" & VersionAffichee
        ' The installation folder is the folder of the running executable; the databases, language
        ' files and help files are looked up there.
        RepPORTAL.Installation = My.Application.Info.DirectoryPath
        RepPORTAL.DataBase = racinePortal & "\" & "DataBases"
        RepPORTAL.BimTemp = RepPORTAL.Config & "\" & "BimTemp"
        RepPORTAL.WorkData = GetFolderPath(SpecialFolder.Personal) & "\" & InfoPORTAL.Racine

        'création des répertoires s'ils n'existent pas
        If Not Directory.Exists(RepPORTAL.Config) Then Directory.CreateDirectory(RepPORTAL.Config)
        ' BimTemp only gets a path here; it is not created along with the other folders.
        If Not Directory.Exists(RepPORTAL.WorkData) Then Directory.CreateDirectory(RepPORTAL.WorkData)
        If Not Directory.Exists(RepPORTAL.DataBase) Then Directory.CreateDirectory(RepPORTAL.DataBase)

        ' Default variant, kept unless the marker file read below says otherwise.
        VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor

        'ecriture du fichier bin avec num de version
        'UNIQUE VERSION ---> FICHIER BIN
        If File.Exists(RepPORTAL.Installation & "\" & InfoPORTAL.Racine & ".bin") Then
            ' The marker file in the installation folder is read. Only a first line equal to the
            ' fixed marker switches VERSION to the other variant. Read errors are ignored, and the
            ' reader is closed in Finally. When the file is absent, it is written with the default
            ' value.
            Dim SR As StreamReader
            SR = New StreamReader(RepPORTAL.Installation & "\" & InfoPORTAL.Racine & ".bin")
            Try
                Dim line1 As String
                line1 = SR.ReadLine
                If line1 = "1001" Then
                    VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK
                End If

            Catch ex As Exception
            Finally
                SR.Close()
            End Try
        Else
            'par defaut VERSION  = PriroNor
            WriteVersionPriroNorToFile(VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor)
        End If

        'Détermination des principaux fichiers nécessaires à l'application PortalPlus
        'Fichier par défaut
        FilePORTAL.DefaultFile = RepPORTAL.WorkData & "\" & "PortalPlusDefault.pop"

        'Fichier des paramètres de configuration
        FilePORTAL.INI = RepPORTAL.Config & "\" & InfoPORTAL.Racine & ".INI"

        'Fichiers de langage ".LNG" et fichiers d'Aide "*.chm"
        'Lecture du fichier de langage ".LNG" définissant les propriétés de la langue utilisée
        Dim InfoRep As New System.IO.DirectoryInfo(RepPORTAL.Installation)
        Dim InfoFiles() As System.IO.FileInfo
        'On recherche tous les fichiers de langue
        InfoFiles = InfoRep.GetFiles("*.LNG")
        ' For a name like X_FR.LNG, Pos holds the index of the last underscore, and the two
        ' characters after it, upper-cased, give the code "FR". Names containing "NDC" are
        ' calculation-sheet languages; all others are interface languages.
        Dim Pos As String, Langue As String
        ' cpt1 counts interface files and cpt2 calculation-sheet files. Both start at -1 so that
        ' the first file of each kind has position 0. They count every file, including those with
        ' an unrecognised code, and are passed to ChangerOrdreDrapeaux as the flag position.
        Dim cpt1 As Integer = -1, cpt2 As Integer = -1
        If InfoFiles.GetUpperBound(0) > -1 Then
            tab_Langue = New List(Of String)
            tab_LangueNDC = New List(Of String)

            'déterminer la position à laquelle se trouve le langage dans les fichiers NDC et non NDC
            For Each FichierLangue As System.IO.FileInfo In InfoFiles
                Pos = CStr(FichierLangue.Name.LastIndexOf("_"))
                If FichierLangue.Name.IndexOf("NDC") >= 0 Then
                    cpt2 += 1
                Else
                    cpt1 += 1
                End If
                Langue = FichierLangue.Name.Substring(CInt(CDbl(Pos) + 1), 2).ToUpper
                If Langue = "EN" Then
                    If FichierLangue.Name.IndexOf("NDC") >= 0 Then
                        tab_LangueNDC.Add("English")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "English", cpt2)
                    Else
                        tab_Langue.Add("English")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "English", cpt1)
                    End If
                ElseIf Langue = "ES" Then
                    If FichierLangue.Name.IndexOf("NDC") >= 0 Then
                        tab_LangueNDC.Add("Español")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "Español", cpt2)
                    Else
                        tab_Langue.Add("Español")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "Español", cpt1)
                    End If
                ElseIf Langue = "FR" Then
                    If FichierLangue.Name.IndexOf("NDC") >= 0 Then
                        tab_LangueNDC.Add("Français")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "Français", cpt2)
                    Else
                        tab_Langue.Add("Français")
                        ChangerOrdreDrapeaux(Frm_PortalPlus.ImgLst_Drapeaux, "Français", cpt1)
                    End If
                End If

                'Le langage par défaut est le premier trouvé même s'il y a plusieurs fichiers de langues
                If FichierLangue.Name.IndexOf("NDC") >= 0 Then
                    ' The note language is set only once: from the list entry at index
                    ' Enu_Langues.EN, with the path of the calculation-sheet file being processed
                    ' at that moment. Later files only add to the list.
                    If InfoPORTAL.LangueNote = String.Empty Then
                        ind_LangueNDC = Enu_Langues.EN
                        InfoPORTAL.LangueNote = tab_LangueNDC(CInt(ind_LangueNDC))
                        FilePORTAL.LangueNote = FichierLangue.FullName
                    End If
                Else
                    ' The same rule applies to the interface language and FilePORTAL.Langue, which
                    ' InitialiseMessagesLangue reads later.
                    If InfoPORTAL.Langue = String.Empty Then
                        ind_Langue = Enu_Langues.EN
                        InfoPORTAL.Langue = tab_Langue(CInt(ind_Langue))
                        FilePORTAL.Langue = FichierLangue.FullName
                    End If
                End If
            Next
        End If
        ' Without an interface language file no messages can be loaded, so the program stops here.
        If InfoPORTAL.Langue = String.Empty Then
            MsgBox("Language files .LNG for interface cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, InfoPORTAL.Titre)
            End
        End If

        If InfoPORTAL.LangueNote = String.Empty Then
            MsgBox("Language files .LNG for calculation sheet cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, InfoPORTAL.Titre)
            End
        End If

        'Fichier base des profilés
        If Not File.Exists(RepPORTAL.Installation & "\AM_HRProfiles.bdb") Then
            ' The installation copy of the profile database is required. The working copy in
            ' DataBases is made from it only when absent, so an existing copy is kept unless the
            ' version check below replaces it.
            MsgBox("Profiles database (AM_HRProfiles.bdb) cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, "Mod_StartUp/Prepare_Environnement")
            End
        End If
        FilePORTAL.SectionsNew = RepPORTAL.DataBase & "\AM_HRProfiles.bdb"
        If Not File.Exists(FilePORTAL.SectionsNew) Then
            File.Copy(RepPORTAL.Installation & "\AM_HRProfiles.bdb", FilePORTAL.SectionsNew)
        End If

        If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK Then
            ' The steel database file name depends on the variant chosen from the marker file.
            ROOTFILESTEELS = "ELNEVIK_HRSteels"
        Else
            ROOTFILESTEELS = "AM_HRSteels"
        End If
        If Not File.Exists(RepPORTAL.Installation & "\" & ROOTFILESTEELS & ".bdb") Then
            MsgBox("Steel database (" & ROOTFILESTEELS & ".bdb) cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, "Mod_StartUp/Prepare_Environnement")
            End
        End If
        FilePORTAL.SteelsNew = RepPORTAL.DataBase & "\" & ROOTFILESTEELS & ".bdb"
        If Not File.Exists(FilePORTAL.SteelsNew) Then
            File.Copy(RepPORTAL.Installation & "\" & ROOTFILESTEELS & ".bdb", FilePORTAL.SteelsNew)
        End If

        '--------------------------------------------------------------------------------------------------------------
        'COMPARER la DataBase existante avec l'installer se trouvant dans le répertoire d'installation
        'vérifier si la version existante est présente dans le répertoire d'installation
        'Si la version est plus récente et de même format alors MàJ
        '--------------------------------------------------------------------------------------------------------------
        Dim lOK As Boolean

        'vérification du format d'écriture présent dans le répertoire DataBase
        'Correspondance entre les deux versions
        Mod_NewDatabase.CheckFormatAndIndiceNewDTB(FilePORTAL.SectionsNew, FilePORTAL.SteelsNew)

        'lecture de la version de la base des profilés d'installation
        lOK = True
        ' Reads the version and format of the installation profile database into MyF. The working
        ' copy is overwritten only when that version is newer than the one recorded in
        ' OptionsDataBase and has the same format.
        Mod_NewDatabase.ExtraireVersionFormatBtBase(RepPORTAL.Installation & "\AM_HRProfiles.bdb", MyF, lOK)
        If lOK Then
            If Mod_Internet.ExisteVersionPlusRecenteMemeFormat(OptionsDataBase.VersionBaseProfiles, MyF) Then
                File.Copy(RepPORTAL.Installation & "\AM_HRProfiles.bdb", FilePORTAL.SectionsNew, True)
            End If
        End If

        ' lOK is shared between the two checks: if the profile version could not be read, the
        ' steel update check is skipped too.
        If lOK Then
            Mod_NewDatabase.ExtraireVersionFormatBtBase(RepPORTAL.Installation & "\" & ROOTFILESTEELS & ".bdb", MyF, lOK)
            If lOK Then
                'la version présente dans le répertoire d'installation est plus récente que la version courante dans le répertoire DataBase
                If Mod_Internet.ExisteVersionPlusRecenteMemeFormat(OptionsDataBase.VersionBaseAciers, MyF) Then
                    File.Copy(RepPORTAL.Installation & "\" & ROOTFILESTEELS & ".bdb", FilePORTAL.SteelsNew, True)
                End If
            End If
        End If

        'Lecture des nuances d'acier par défaut
        '#############################################################################
        'initialisation de la base d'acier par défaut
        Mod_NewDatabase.InitialiseBaseAciers(FilePORTAL.SteelsNew, 10, NewSteelBase)

        '--------------------------------------------------------------------------------------------------------------
        FilePORTAL.PRS = RepPORTAL.DataBase & "\PRS.TXT"
        ' Unlike the other databases, a missing PRS catalogue only warns, and
        ' InitialiseCataloguePRS is then not called.
        If Not File.Exists(RepPORTAL.Installation & "\PRS.TXT") Then
            MsgBox("PRS profiles database (PRS.TXT) cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, InfoPORTAL.Racine)
        Else
            If Not File.Exists(FilePORTAL.PRS) Then
                File.Copy(RepPORTAL.Installation & "\PRS.TXT", FilePORTAL.PRS)
            End If
            InitialiseCataloguePRS(FilePORTAL.PRS)
        End If
        '#############################################################################


        '#############################################################################
        InfoFiles = InfoRep.GetFiles("*.chm")
        Dim chmFile As FileInfo
        If InfoFiles.GetUpperBound(0) > -1 Then
            tab_LangueHelp = New List(Of String)

            For Each chmFile In InfoFiles
                Pos = CStr(chmFile.Name.LastIndexOf("_"))
                ' Same code extraction as for the .LNG files but without upper-casing, so a
                ' lower-case code adds no entry.
                Langue = chmFile.Name.Substring(CInt(CDbl(Pos) + 1), 2)
                If Langue = "EN" Then
                    tab_LangueHelp.Add("English")
                ElseIf Langue = "ES" Then
                    tab_LangueHelp.Add("Espanõl")
                ElseIf Langue = "FR" Then
                    tab_LangueHelp.Add("Français")
                End If
                ' The help file is the first .chm whose code adds an entry. Files with
                ' unrecognised codes met earlier are passed over because the list is still empty.
                If InfoPORTAL.LangueHelp = String.Empty Then
                    If tab_LangueHelp.Count > 0 Then
                        ind_LangueHelp = Enu_Langues.EN
                        InfoPORTAL.LangueHelp = tab_LangueHelp(CInt(ind_LangueHelp))
                        FilePORTAL.Help = chmFile.FullName
                    End If
                End If
            Next
        End If
        ' A missing help file only warns; startup continues.
        If InfoPORTAL.LangueHelp = String.Empty Then
            MsgBox("Help files .chm cannot be found in " & RepPORTAL.Installation, MsgBoxStyle.Critical, InfoPORTAL.Titre)
        End If
        '#############################################################################

        '------------------------------------------------------------------------------------
        'UNITES
        InitialiseUnits()

        'PARAMETRES DEFAUT
        InitialiseDefaultParameters()

        ' The distributor is taken from this installation file's creation time, comparing only its
        ' day, month and minute fields. Without the file, the default distributor is kept.
        FichierInstaller = RepPORTAL.Installation & "\" & "wacaff.mkb"
        If My.Computer.FileSystem.FileExists(FichierInstaller) Then
            Dim nomFic As String = My.Computer.FileSystem.GetFileInfo(FichierInstaller).Name
            Dim dateCrea As Date = My.Computer.FileSystem.GetFileInfo(FichierInstaller).CreationTime
            '------
            ' ELNEVIK find date 26/02/1961 11:21:06
            If (dateCrea.Day = 26 AndAlso dateCrea.Month = 2 AndAlso dateCrea.Minute = 11) Then
                InfoPORTAL.Distributeur = Enu_Distributeur.ELNEVIK
            End If
            '------
        Else
            InfoPORTAL.Distributeur = Enu_Distributeur.PriroNor
        End If

        'fichier de NDC
        OptionsNDCVent.lActionsPortals = False
        OptionsNDCVent.lDrawFiguresCpe = False
        OptionsNDCVent.lLongPan1 = True
        OptionsNDCVent.lLongPanN = True
        OptionsNDCVent.lParameters = True
        OptionsNDCVent.lPignonA = True
        OptionsNDCVent.lPignonX = True

        'Initialisation des paramètres EXPERT par défaut
        InitialiseExpertParameters()

        ' On the first run of a version, with its own Config folder, the defaults just set are
        ' saved to Parameters.dat. Later runs call OpenExpertParameters on that file instead.
        FilePORTAL.ExpertMode = RepPORTAL.Config & "\" & "Parameters.dat"
        If Not File.Exists(FilePORTAL.ExpertMode) Then
            SaveExpertParameters()
        Else
            OpenExpertParameters()
        End If

        'fichier logo
        FilePORTAL.Logo = RepPORTAL.DataBase & "\" & "PortalPlusLogo.bmp"
    End Sub

    '------------------------------------------------------------------------------------------------------------
    Private Sub InitialiseUnits()
        ' Lengths and dimensions in metres, forces in kN, surface loads in kN/m².
        InfoUnit.indUnitLongueur = enu_UnitLongueur.m
        InfoUnit.indUnitDimension = enu_UnitLongueur.m
        InfoUnit.indUnitForce = enu_UnitForce.kN
        InfoUnit.indUnitChargeSurfacique = Enu_UnitChargeSurfacique.kN_m2
    End Sub

    '##################################################################################################################
    Private Sub Initialise_PORTALPlus()
        ' Runs the startup steps in dependency order: paths first, then the INI settings, then the
        ' messages from FilePORTAL.Langue, then the project. Splash updates, the configuration
        ' dialog and the online update check happen only in interactive mode.
        If ModeExecution = enu_ModeExecution.Normal Then
            AfficherSplash("Environment")
        End If
        'Definition des principaux fichiers utiles
        PrepareEnvironnement()

        If ModeExecution = enu_ModeExecution.Normal Then
            AfficherSplash("INI File")
        End If
        If File.Exists(FilePORTAL.INI) Then
            ' Without an INI file, interactive mode asks for the configuration through a dialog;
            ' the batch modes keep the values set by PrepareEnvironnement.
            Read_INIFile()
        Else
            If ModeExecution = enu_ModeExecution.Normal Then
                Frm_Configuration.ShowDialog()
                Frm_Configuration.Dispose()
            End If
        End If

        'Lecture du fichier de langue .LNG
        'Initialisation des messages fonction de la langue.
        If ModeExecution = enu_ModeExecution.Normal Then
            AfficherSplash("Messages in langage files")
        End If
        InitialiseMessagesLangue()

        If ModeExecution = enu_ModeExecution.Normal Then
            AfficherSplash("Web controls")
        End If

        If ModeExecution = enu_ModeExecution.Normal Then
            InternetUpdate(False)
        End If

        ' DefaultBuilding reads FilePORTAL.DefaultFile and the fields set by TraiteArguments, so
        ' it must come after PrepareEnvironnement and Main's argument handling.
        DefaultBuilding()

        If ModeExecution = enu_ModeExecution.Normal Then
            ' The splash is disposed once the project is loaded; Main then shows the main window.
            Frm_SplashScreen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Updates the splash text. Refresh repaints at once, which is needed because no message loop
    ''' runs yet during startup.
    ''' </summary>
    Private Sub AfficherSplash(ByVal Task As String)
        Frm_SplashScreen.Task = Task
        Frm_SplashScreen.img_Main.Invalidate()
        Frm_SplashScreen.Refresh()

    End Sub
    ''' <summary>
    ''' Reads the command line and sets the mode, the file to open and lOK. The recognised first
    ''' arguments are /BATCH or \BATCH for detailed batch and /SYNTHESIS or \SYNTHESIS for summary
    ''' batch, in any letter case and matched on their first 6 or 10 characters. Anything else is
    ''' taken as a project file to open interactively. lOK is False when the file does not exist or
    ''' a switch has nothing after it.
    ''' </summary>
    Private Sub TraiteArguments(ByRef lOK As Boolean, ByRef ModeExecution As enu_ModeExecution)
        'Récupération des arguments ajoutés du lancement de l'application PortalPlus
        Dim indexPortal As Integer, ligneCmd As String
        'Mémorise si l'on ouvre un fichier dès l'initilisation
        lOuvrirFichier = False
        lOK = True
        ModeExecution = enu_ModeExecution.Normal
        If My.Application.CommandLineArgs.Count > 0 Then
            If My.Application.CommandLineArgs(0).Length >= 6 Then
                If My.Application.CommandLineArgs(0).Substring(0, 6).ToUpper = "\BATCH" OrElse My.Application.CommandLineArgs(0).Substring(0, 6).ToUpper = "/BATCH" Then
                    'Mode Batch detaillée
                    ModeExecution = enu_ModeExecution.BatchDetaille
                    'Récupération du fichier à ouvrir
                    If My.Application.CommandLineArgs.Count > 1 Then
                        ' The path is cut from the raw command line rather than taken from the
                        ' split arguments, so a path with spaces stays whole. The cut skips the
                        ' six switch characters plus one separator: "app.exe /batch C:\My
                        ' Jobs\a.pop" gives "C:\My Jobs\a.pop". Only whitespace is trimmed.
                        ligneCmd = Environment.CommandLine
                        If My.Application.CommandLineArgs(0).Substring(0, 6).ToUpper = "\BATCH" Then
                            indexPortal = ligneCmd.ToUpper.IndexOf("\BATCH")
                        Else
                            indexPortal = ligneCmd.ToUpper.IndexOf("/BATCH")
                        End If
                        'Le fichier à ouvrir après FichierPortalPlus.BatchDetaille est le fichier à analyser
                        FichierDefaut = ligneCmd.Substring(indexPortal + 7).Trim
                        lOK = My.Computer.FileSystem.FileExists(FichierDefaut)
                        lOuvrirFichier = True
                    Else
                        lOK = False
                    End If
                    Exit Sub
                End If
            End If
            If My.Application.CommandLineArgs(0).Length >= 10 Then
                If My.Application.CommandLineArgs(0).Substring(0, 10).ToUpper = "\SYNTHESIS" OrElse My.Application.CommandLineArgs(0).Substring(0, 10).ToUpper = "/SYNTHESIS" Then
                    'Mode Batch synthèse
                    ModeExecution = enu_ModeExecution.BatchSynthese
                    'Récupération du fichier à ouvrir
                    If My.Application.CommandLineArgs.Count > 1 Then
                        ' Same extraction with ten switch characters plus one, so "/SYNTHESIS
                        ' C:\a.pop" gives "C:\a.pop".
                        ligneCmd = Environment.CommandLine
                        If My.Application.CommandLineArgs(0).Substring(0, 10).ToUpper = "\SYNTHESIS" Then
                            indexPortal = ligneCmd.ToUpper.IndexOf("\SYNTHESIS")
                        Else
                            indexPortal = ligneCmd.ToUpper.IndexOf("/SYNTHESIS")
                        End If
                        'Le fichier à ouvrir après FichierPortalPlus.BatchSynthese est le fichier à analyser
                        FichierDefaut = ligneCmd.Substring(indexPortal + 11).Trim
                        lOK = My.Computer.FileSystem.FileExists(FichierDefaut)
                        lOuvrirFichier = True
                    Else
                        lOK = False
                    End If
                    Exit Sub
                End If
            End If
            'Lancement habituel par ouverture d'un fichier par l'extension avec l'exe PortalPlus
            lOuvrirFichier = True
            FichierDefaut = My.Application.CommandLineArgs(0)
            ligneCmd = Environment.CommandLine
            ' For a file opened by association, the path starts one character after ".EXE", found
            ' case-insensitively through the upper-cased copy, and spaces and quotes are then
            ' trimmed. For example, "C:\App\p.exe" "C:\Jobs\hall.pop" gives C:\Jobs\hall.pop.
            indexPortal = ligneCmd.ToUpper.IndexOf(".EXE")
            FichierDefaut = ligneCmd.Substring(indexPortal + 5).Trim.Trim(CChar(""""))
            lOK = My.Computer.FileSystem.FileExists(FichierDefaut)
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    Private Sub WriteVersionPriroNorToFile(ByVal lPriroNor As Boolean)
        ' Overwrites the marker file in the installation folder: True writes "0", False writes the
        ' value PrepareEnvironnement checks for. Write errors are ignored, and the writer is
        ' closed in Finally.
        Dim SW As New StreamWriter(RepPORTAL.Installation & "\" & InfoPORTAL.Racine & ".bin", False)
        Try
            If lPriroNor Then
                SW.Write("0") 'PriroNor version
            Else
                SW.Write("1001") 'ELNEVIK version
            End If
        Catch ex As Exception

        Finally
            SW.Close()
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    Private Sub GestionLectureCouleur(ByVal Argument As String, ByRef MyColor As Color)
        ' Argument must be a decimal 32-bit ARGB value; for example, "-16777216" is 0xFF000000,
        ' opaque black. CInt throws on non-numeric text.
        Dim valeurCouleur As Integer
        valeurCouleur = CInt(Argument)
        MyColor = FromArgb(valeurCouleur)
    End Sub

    '#############################################################################################################
    Public Sub InitialiseMessagesLangue()
        ' Reads the #MESSAGES section of the interface language file into BlocMessage, then
        ' rereads the same file at #COURANTS to build BlocCourant. The local named File hides
        ' System.IO.File inside this method.
        Dim File As New cls_LinesOfFile(FilePORTAL.Langue, "#MESSAGES")
        File.CreationBloc(BlocMessage)
        'Pour memoire, Blocmessage a été défini en Global dans Mod_Declaration
        File.LireFile(FilePORTAL.Langue, "#COURANTS")
        File.CreationBloc(BlocCourant)
    End Sub
    '########################################################################################################################
    Public Function NomFichierBaseSection() As String
        ' Builds the section-database path in the Config folder: Config\SectionsWEB.dbb when
        ' SectionWeb is on and that file exists, otherwise Config\Sections.dbb. When SectionWeb is
        ' on but the web file is absent, VersionPORTAL.DataSection is also set to 0 as a side
        ' effect.
        NomFichierBaseSection = RepPORTAL.Config & "\" & "Sections"
        'Fichier par défaut de base de données Web
        If InfoPORTAL.SectionWeb Then
            'Le fichier Web existe-t-il ?Sinon--- > FichierNew Correspondant au Web
            If My.Computer.FileSystem.FileExists(NomFichierBaseSection & "WEB.dbb") Then
                NomFichierBaseSection &= "WEB"
            Else
                VersionPORTAL.DataSection = 0
            End If
        End If
        NomFichierBaseSection &= ".dbb"
    End Function
    '#############################################################################################################
    <Conditional("DEBUG")> _
    Public Sub RepertoireFichiersDebug(ByRef RepFichiers As String)
        'si le logiciel est utilisé en mode debug, il cherche ses fichiers de données dans le répertoire correspondant
        'les fichiers sont en dehors du répertoire present
        RepFichiers &= "\..\..\Fichiers"
    End Sub
    '#############################################################################################################
    Private Sub InitialiseCouleurs()
        ' Resets the working colours to their defaults.
        MyColor = MyColorDefaut
    End Sub
End Module
