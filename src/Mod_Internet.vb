''' <summary>
''' Checks online whether a newer program version or newer profile and steel databases exist, and
''' reports the result in the Frm_Updates dialog. InternetUpdate loads localized texts and downloads
''' an update description file with FileDownload. It then reads that file as key/value pairs and
''' compares the remote numbers with the installed ones through CheckNewVersion and
''' ExisteVersionPlusRecenteMemeFormat. FileUpdate picks the description file name from VERSION; the
''' same name is used on the server and in the local configuration folder.
''' </summary>
Module Mod_Internet

#Region "Declarations"
    ''' <summary>
    ''' Base address of the update server; the update file name is appended to it after a "/" to
    ''' form the download source.
    ''' </summary>
    Public AdresseInternetMAJ As String = "http://www.software-updates.example/maj"
    Public DirectoryInternetMAJ As String = "DataBases"

    ''' <summary>
    ''' The server file and the local copy share this name; FileUpdate chooses between it and the
    ''' next one.
    ''' </summary>
    Private FileUpdateELNEVIK As String = "Update_PortalPlus_ELNEVIK.txt"
    Private FileUpdatePriroNor As String = "Update_PortalPlus_PriroNor.txt"

    Private Enum enu_Updates
        ProfilesUpdated = 0
        ProfilesUpdate = 1
        NotChecked = 2
        VersionUpdated = 3
        VersionUpdate = 4
        ErrInternet = 5
        ErrDownload = 6
    End Enum

    ''' <summary>
    ''' Each value is an index into the tbstrUpdate text array, so the eight values 0 to 7 must
    ''' match that array's eight slots.
    ''' </summary>
    Private Enum enu_NewVersion
        UpdatedProfiles = 0
        UpdateProfiles = 1
        NoVerified = 2
        VersionUpdated = 3
        UpdatedSteels = 4
        UpdateSteels = 5
        NewVersion = 6
        Link = 7
    End Enum
#End Region


#Region "Version Check"

    ''' <summary>
    ''' Function giving if a database version is newer in the same database format than another version
    ''' </summary>
    Public Function ExisteVersionPlusRecenteMemeFormat(ByVal InfoVActuel As strucVersionDtB, ByVal InfoVCandidat As strucVersionDtB) As Boolean
        Dim lExisteVersionRecente As Boolean = False

        ' Versions in different formats never count as newer, whatever their year or index.
        ' Example: same format, current 2020 index 3 and candidate 2021 index 1 gives True;
        ' candidate 2020 index 3 gives False.
        If InfoVActuel.Format = InfoVCandidat.Format Then
            If InfoVCandidat.Year > InfoVActuel.Year Then
                lExisteVersionRecente = True
            ElseIf InfoVCandidat.Year = InfoVActuel.Year Then
                If InfoVCandidat.Indice > InfoVActuel.Indice Then
                    lExisteVersionRecente = True
                End If
            End If
        End If

        Return lExisteVersionRecente
    End Function

    ''' <summary>
    ''' Fonction qui vérifie si une version donnée en parametre correspond à une version plus récente que celle de portal+
    ''' </summary>
    ''' <param name="strVersion">Numéro de version a vérifier</param>
    ''' <returns>True si la version en parametre est supérieure à celle de portal+</returns>
    Private Function CheckNewVersion(ByVal strVersion As String) As Boolean
        Dim lVersionTmp As Double = FormatRealNumber(strVersion)
        ' Folds the three version parts into one number, e.g. 2.3.5 gives 2 + 0.3 + 0.05 = 2.35. A
        ' part of 10 or more overlaps the next digit place, so 1.10.0 and 2.0.0 both give 2.0.
        Dim lVersionPORTAL As Double = VersionPORTAL.Principal + VersionPORTAL.Secondaire / 10 + VersionPORTAL.Revision / 100
        Return IsSmaller(lVersionPORTAL, lVersionTmp) 'Compare if version in parameters is bigger than portal+ version
    End Function

#End Region

#Region "Internet Update"

    ''' <summary>
    ''' Procédure de test de Mise à jour
    ''' </summary>
    Public Sub InternetUpdate(ByVal lOuvertureForcee As Boolean)

        ' Without a network the whole check is skipped and no message is shown.
        If My.Computer.Network.IsAvailable Then  'Test d'accessibilité de l'internet

            If lControlWebVersion OrElse lControlWebFichier OrElse lOuvertureForcee Then

                ' An upper bound of 7 gives eight slots, one per enu_NewVersion value. These
                ' English texts are the fallback when the language file lacks a key.
                Dim tbstrUpdate(7) As String
                tbstrUpdate(enu_NewVersion.UpdatedProfiles) = "The current profiles database is updated"
                tbstrUpdate(enu_NewVersion.UpdateProfiles) = "A new profiles database is available"
                tbstrUpdate(enu_NewVersion.NoVerified) = "The update is not checked"
                tbstrUpdate(enu_NewVersion.VersionUpdated) = "The current version of Portal+ is updated"
                tbstrUpdate(enu_NewVersion.UpdatedSteels) = "The current steels database is updated"
                tbstrUpdate(enu_NewVersion.UpdateSteels) = "A new steels database is available"
                tbstrUpdate(enu_NewVersion.NewVersion) = "A new version of Portal+ is available"
                tbstrUpdate(enu_NewVersion.Link) = "Please follow the link below to download"

                Dim lstUpdate As New Dictionary(Of String, String)
                Dim lFluxEDI As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMUPDATES")
                lFluxEDI.CreationBloc(lstUpdate)
                Try
                    ' A missing key throws at that assignment, so texts already assigned stay
                    ' localized and the later ones keep their English default.
                    tbstrUpdate(enu_NewVersion.UpdatedProfiles) = lstUpdate("UPDATEDPRO")
                    tbstrUpdate(enu_NewVersion.UpdateProfiles) = lstUpdate("UPDATEPRO")
                    tbstrUpdate(enu_NewVersion.NoVerified) = lstUpdate("NOVERIFIED")
                    tbstrUpdate(enu_NewVersion.VersionUpdated) = lstUpdate("VERSIONUPDATED")
                    tbstrUpdate(enu_NewVersion.UpdatedSteels) = lstUpdate("UPDATEDSTE")
                    tbstrUpdate(enu_NewVersion.UpdateSteels) = lstUpdate("UPDATESTE")
                    tbstrUpdate(enu_NewVersion.NewVersion) = lstUpdate("NEWVERSION")
                    tbstrUpdate(enu_NewVersion.Link) = lstUpdate("LINK")
                Catch e As Exception

                Finally
                    lstUpdate.Clear()
                End Try

                If lControlWebFichier OrElse lControlWebVersion OrElse lOuvertureForcee Then
                    Dim DownloadAutorisation As Boolean = True
                    ' The file is downloaded on every automatic check. When the dialog is opened
                    ' by force, a local copy already present is reused and no download happens.
                    If Not lOuvertureForcee OrElse Not System.IO.File.Exists(RepPORTAL.Config + "\" + FileUpdate()) Then
                        FileDownload(AdresseInternetMAJ + "/" + FileUpdate(), RepPORTAL.Config + "\" + FileUpdate(), DownloadAutorisation)
                    End If

                    ' FileDownload sets this flag to False on failure, and then no dialog appears.
                    If DownloadAutorisation Then
                        Dim lstUpdateFile As New Dictionary(Of String, String)
                        Dim lFichier As New cls_LinesOfFile(RepPORTAL.Config + "\" + FileUpdate())
                        lFichier.CreationBloc(lstUpdateFile)
                        Try

                            ' The Exit button is hidden when the dialog was opened on demand.
                            Frm_Updates.btn_Exit.Visible = Not lOuvertureForcee
                            'Controle de la version de PORTAL+
                            If Not lControlWebVersion AndAlso Not lOuvertureForcee Then
                                Frm_Updates.lbl_Version.Text = tbstrUpdate(enu_NewVersion.NoVerified)
                            Else
                                ' Without a VERSION key the program is reported as up to date. If
                                ' VERSION is newer but ADDRESS is missing, the lookup throws, the
                                ' catch below absorbs it, and the dialog is not shown.
                                If lstUpdateFile.ContainsKey("VERSION") AndAlso CheckNewVersion(lstUpdateFile("VERSION")) Then
                                    Frm_Updates.lbl_Version.Text = tbstrUpdate(enu_NewVersion.NewVersion)
                                    Frm_Updates.lbl_Download.Visible = True
                                    Frm_Updates.lbl_Download.Text = tbstrUpdate(enu_NewVersion.Link)
                                    Frm_Updates.lkl_Update.Visible = True
                                    Frm_Updates.lkl_Update.Text = lstUpdateFile("ADDRESS")
                                Else
                                    Frm_Updates.lbl_Version.Text = tbstrUpdate(enu_NewVersion.VersionUpdated)
                                End If
                            End If

                            ' All four database keys must be present; otherwise the profiles line
                            ' reads "not checked" and the steel line is hidden.
                            If (Not lControlWebFichier AndAlso Not lOuvertureForcee) OrElse Not lstUpdateFile.ContainsKey("BASEPRO") OrElse Not lstUpdateFile.ContainsKey("BASESTE") OrElse Not lstUpdateFile.ContainsKey("FORMPRO") OrElse Not lstUpdateFile.ContainsKey("FORMSTE") Then
                                Frm_Updates.lbl_DatabaseProfiles.Text = tbstrUpdate(enu_NewVersion.NoVerified)
                                Frm_Updates.lbl_DatabaseSteel.Visible = False
                            Else
                                Dim InfoVProInternet, InfoVAcieInternet As strucVersionDtB

                                ' CInt throws on a non-numeric format value, which the catch
                                ' absorbs, so no dialog is shown.
                                AnalyseInfoVersion(lstUpdateFile("BASEPRO"), CInt(lstUpdateFile("FORMPRO")), InfoVProInternet)
                                Dim lExisteVersionRecentePro As Boolean = ExisteVersionPlusRecenteMemeFormat(OptionsDataBase.VersionBaseProfiles, InfoVProInternet)
                                If lExisteVersionRecentePro Then
                                    Frm_Updates.lbl_DatabaseProfiles.Text = tbstrUpdate(enu_NewVersion.UpdateProfiles)
                                Else
                                    Frm_Updates.lbl_DatabaseProfiles.Text = tbstrUpdate(enu_NewVersion.UpdatedProfiles)
                                End If

                                AnalyseInfoVersion(lstUpdateFile("BASESTE"), CInt(lstUpdateFile("FORMSTE")), InfoVAcieInternet)
                                Dim lExisteVersionRecenteAcie As Boolean = ExisteVersionPlusRecenteMemeFormat(OptionsDataBase.VersionBaseAciers, InfoVAcieInternet)
                                If lExisteVersionRecenteAcie Then
                                    Frm_Updates.lbl_DatabaseSteel.Text = tbstrUpdate(enu_NewVersion.UpdateSteels)
                                Else
                                    Frm_Updates.lbl_DatabaseSteel.Text = tbstrUpdate(enu_NewVersion.UpdatedSteels)
                                End If

                                ' The database button is enabled when at least one of the two
                                ' remote databases is newer in the same format.
                                Frm_Updates.btn_Database.Enabled = If((lExisteVersionRecentePro OrElse lExisteVersionRecenteAcie), True, False)
                            End If

                            Frm_Updates.ShowDialog()
                            ' Disposing the default form instance means the next access to
                            ' Frm_Updates builds a fresh form with its initial label states.
                            Frm_Updates.Dispose()

                        Catch ex As Exception

                        Finally
                            lstUpdateFile.Clear()
                        End Try
                    End If
                End If
            End If
        End If

    End Sub

    Private Function FileUpdate() As String
        ' Any VERSION value other than this one falls through to the other file name.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK Then
            Return FileUpdateELNEVIK
        End If
        Return FileUpdatePriroNor
    End Function

#End Region

#Region "Import par internet"

    Public Sub FileDownload(ByVal SourceFile As String, ByVal TargetFile As String, ByRef DownloadState As Boolean)
        Dim lstMsgError As New Dictionary(Of String, String)
        Dim txt$ = "Error in downloading"
        Dim lFichier As New cls_LinesOfFile(FilePORTAL.Langue, "#MESSAGEERREURS")
        lFichier.CreationBloc(lstMsgError)
        Try
            ' Keeps the English text when the language file has no DOWNLOAD entry.
            txt = lstMsgError("DOWNLOAD")
        Catch f As Exception

        Finally
            lstMsgError.Clear()
        End Try

        DownloadState = True
        Try
            ' The old copy is deleted before downloading, so after a failed download TargetFile no
            ' longer exists.
            If My.Computer.FileSystem.FileExists(TargetFile) Then
                My.Computer.FileSystem.DeleteFile(TargetFile)
            End If
            My.Computer.Network.DownloadFile(SourceFile, TargetFile)
        Catch e As Exception
            ' Any failure, whether in the delete or the download, shows the source address with
            ' the localized message and reports False through the ByRef flag.
            MsgBox(txt & " : " & SourceFile, MsgBoxStyle.Critical, InfoPORTAL.Racine)
            DownloadState = False
        End Try
    End Sub

#End Region

End Module
