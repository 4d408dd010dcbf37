Imports System.IO
'-------------------------------------------------------------------------------------
'--------------- Gestion de la fenêtre de configuration de PORTAL PLUS ---------------
'-------------------------------------------------------------------------------------
Public Class Frm_Configuration

#Region "Déclaration des variables de la fenêtre"

    Private Bloc As New Dictionary(Of String, String)
    Private strSelectFolder As String
    Private OldExpert As Boolean
    Private OldindLangue As Integer
    Private OldindLangueHelp As Integer
    Private OldindLangueNDC As Integer
    Private OldLangueNote As String
    Private OldFileLangueNote As String
    Private lBuild As Boolean

#End Region

#Region "Chargement de la fenêtre de configuration"

    Private Sub frm_Configuration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' While this flag is True the SelectedIndexChanged handlers exit at once. Without it,
        ' setting SelectedIndex in InitialiseFenetre would switch the global languages and reload
        ' the language file during Load.
        lBuild = True
        '-- Intégration de l'aide
        hlp_Configuration.HelpNamespace = FilePORTAL.Help

        '-- Initialisation de la fenêtre
        InitialiseDefaultWindow()

        '-- Traduction de la fenêtre
        GestionLangue()

        '-- Initialisation des variables avec la configuration en cours
        InitialiseFenetre()
        lBuild = False
    End Sub

    Private Sub InitialiseDefaultWindow()
        '-------------- Initialisation de la liste du niveau de détail de la NDC ---------------
        cmb_NiveauNDC.Items.Clear()
        ' The list position is stored directly in InfoPORTAL.DetailNDC and compared with
        ' Enum_NiveauDetailNDC. These four items must stay in the enum's order.
        cmb_NiveauNDC.Items.Add("Synthesis")
        cmb_NiveauNDC.Items.Add("Intermediate")
        cmb_NiveauNDC.Items.Add("Detail")
        cmb_NiveauNDC.Items.Add("Personalized")

        '--- Mise en mémoire de la variable du fichier de langue avant modification ---
        OldindLangue = ind_Langue
        ' These snapshots are taken before any handler can change ind_Langue or ind_LangueHelp.
        ' FormClosing restores the languages from them.
        OldindLangueHelp = ind_LangueHelp
        OldindLangueNDC = ind_LangueNDC
        OldLangueNote = InfoPORTAL.LangueNote
        OldFileLangueNote = FilePORTAL.LangueNote
    End Sub

#Region "Gestion de la traduction de la fenêtre"
    Private Sub GestionLangue()
        Dim Fichier_Langue As cls_LinesOfFile

        '-- Lecture du fichier de langue dédié à cette fenêtre
        Fichier_Langue = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMCONFIGURATION")

        '-- Read the file
        Fichier_Langue.CreationBloc(Bloc)


        ' The first missing key raises an exception. Every text after it keeps its previous value,
        ' and one message is shown.
        Try
            '-- Affectation des différents textes du formulaire
            Me.Text = Bloc.Item("TITLE")
            btn_OK.Text = Bloc.Item("OK")
            btn_Cancel.Text = Bloc.Item("CANCEL")
            'Creates the tabs of the forms
            tab_General.Text = Bloc.Item("TABGENERAL")
            grp_Language.Text = Bloc.Item("GRPLANGUE")
            lbl_Language_Interface.Text = Bloc.Item("LANGUEINTERFACE")
            lbl_Language_NDC.Text = Bloc.Item("LANGUENDC")
            lbl_Language_Help.Text = Bloc.Item("HELP")
            grp_NiveauNDC.Text = Bloc.Item("GRPNDC")
            lbl_NiveauNDC.Text = Bloc.Item("LEVELNDC")
            grp_InternetUpdate.Text = Bloc.Item("GRPWEB")
            chk_VersionControl.Text = Bloc.Item("WEBVERSION")
            chk_SectionsControl.Text = Bloc.Item("WEBSECTIONS")
            btn_UpdateControl.Text = Bloc.Item("WEBUPDATE")
            tab_Environment.Text = Bloc.Item("TABDIR")
            grp_Directories.Text = Bloc.Item("DIRECTORIES")
            lbl_InstallDir.Text = Bloc.Item("INSTALLDIR")
            lbl_ConfigDir.Text = Bloc.Item("CONFIGDIR")
            lbl_WorkingDir.Text = Bloc.Item("WORKDIR")
            lbl_SectionsDir.Text = Bloc.Item("SECTIONSDIR")
            tab_Consts.Text = Bloc.Item("TABCONSTS")
            grp_GeneralConsts.Text = Bloc.Item("GENERALCON")
            lbl_Gravity.Text = Bloc.Item("GRAVITY")
            grp_SteelConsts.Text = Bloc.Item("GRPSTEELCON")
            lbl_SteelRho.Text = Bloc.Item("DENSITY")
            lbl_SteelYoung.Text = Bloc.Item("YOUNG")
            lbl_SteelShear.Text = Bloc.Item("SHEAR")
            lbl_SteelPoisson.Text = Bloc.Item("POISSON")
            tab_Units.Text = Bloc.Item("UNITS")
            grp_Units.Text = Bloc.Item("UNITS")
            lbl_LengthUnit.Text = Bloc.Item("LENGTH")
            lbl_DimensionUnit.Text = Bloc.Item("DIMENSION")
            lbl_ForceUnit.Text = Bloc.Item("FORCE")
            etq_Expert.Text = Bloc.Item("EXPERTMODE")
            ' Get the other string
            strSelectFolder = Bloc.Item("FOLDER")
            ' Masks labels modified
            cmb_NiveauNDC.Items.Item(0) = Bloc.Item("NDCSYNTHESIS")
            ' Items are replaced by position, so InitialiseDefaultWindow must add all four items
            ' before this runs. Otherwise Items.Item throws and the catch reports a language file
            ' error.
            cmb_NiveauNDC.Items.Item(1) = Bloc.Item("NDCCOMPLET")
            cmb_NiveauNDC.Items.Item(2) = Bloc.Item("NDCDETAIL")
            cmb_NiveauNDC.Items.Item(3) = Bloc.Item("NDCPERSO")
        Catch Ex As Exception
            MsgBox("Error in reading Language File (" + FilePORTAL.Langue + ")", MsgBoxStyle.Critical, InfoPORTAL.Titre)
        End Try
     
    End Sub
#End Region

#Region "Initialisation de la fenêtre de configuration"
    Private Sub InitialiseFenetre()
        '--- Sélection de l'icone associée à l'application ---
        Me.Icon = Frm_PortalPlus.Icon

        'Update of buttons of the experts mode
        '--------------------------------------
        '-- Mise à jour des variables visualisant si le module expert est activé
        MAJExpert()
        '-- Mise en mémoire de l'état du module expert avant modification
        OldExpert = InfoPORTAL.lExpert

        'Update of the Language Lists
        '-----------------------------
        cmb_LanguageInterface.Items.Clear()
        Dim indiceInterface As Integer = 0
        Dim indiceLangueNDC As Integer = 0
        Dim indiceLangueHelp As Integer = 0
        For i As Integer = 0 To tab_Langue.Count - 1
            cmb_LanguageInterface.Items.Add(tab_Langue.Item(i))
            ' Languages match on their first two letters, ignoring case. Each entry and the
            ' current language need at least two characters, or Substring throws. With no match
            ' the index stays 0. Without Exit For, the last match wins.
            If InfoPORTAL.Langue.Substring(0, 2).ToUpper = tab_Langue.Item(i).Substring(0, 2).ToUpper Then
                indiceInterface = i
            End If
        Next i

        '-- Remplissage de la combo de sélection de la langue du calcul de section
        cmb_LanguageNDC.Items.Clear()
        For i As Integer = 0 To tab_LangueNDC.Count - 1
            cmb_LanguageNDC.Items.Add(tab_LangueNDC.Item(i))
            If InfoPORTAL.LangueNote.Substring(0, 2).ToUpper = tab_LangueNDC.Item(i).Substring(0, 2).ToUpper Then
                indiceLangueNDC = i
            End If
        Next i

        '-- Remplissage de la combo de sélection de la langue de l'aide de portal
        cmb_Language_Help.Items.Clear()
        For i As Integer = 0 To tab_LangueHelp.Count - 1
            cmb_Language_Help.Items.Add(tab_LangueHelp.Item(i))
            If InfoPORTAL.LangueHelp.Substring(0, 2).ToUpper = tab_LangueHelp.Item(i).Substring(0, 2).ToUpper Then
                indiceLangueHelp = i
            End If
        Next i

        '-- Mise dans la combo box, de la langue du calcul de section en cours
        cmb_LanguageInterface.SelectedIndex = indiceInterface
        cmb_LanguageNDC.SelectedIndex = indiceLangueNDC
        cmb_Language_Help.SelectedIndex = indiceLangueHelp

        '-- Mise dans la combo box, du niveau de détail de la NDC
        cmb_NiveauNDC.SelectedIndex = InfoPORTAL.DetailNDC

        '-- Purge des combos de sélection de l'unité de longueur
        cmb_LengthUnit.Items.Clear()
        '-- Purge des combos de sélection de l'unité de dimension
        cmb_DimensionUnit.Items.Clear()
        '-- Remplissage des combos de sélection des unités de longueur
        For i As Integer = 0 To tabUnitLongueur.GetUpperBound(0)
            ' The length and dimension lists both come from tabUnitLongueur, so both stored
            ' indices refer to that one array.
            cmb_LengthUnit.Items.Add(tabUnitLongueur(i))
            cmb_DimensionUnit.Items.Add(tabUnitLongueur(i))
        Next i

        '-- Purge des combos de sélection des unités de force
        cmb_ForceUnit.Items.Clear()
        '-- Remplissage des combos de sélection des unités de force
        For i As Integer = 0 To tabUnitForce.GetUpperBound(0)
            cmb_ForceUnit.Items.Add(tabUnitForce(i))
        Next i

        '-- Mise dans la combo box, des unités en cours
        cmb_LengthUnit.SelectedIndex = InfoUnit.indUnitLongueur
        cmb_DimensionUnit.SelectedIndex = InfoUnit.indUnitDimension
        cmb_ForceUnit.SelectedIndex = InfoUnit.indUnitForce

        '-- Initialisation des variables de gestion du tooltip
        tip_Configuration.InitialDelay = 10
        ' Both values are in milliseconds, so the full folder path shows almost at once.
        tip_Configuration.ReshowDelay = 10

        '------------------------------ Mise à jour de l'environnement -----------------------------
        '---- directories textbox -----
        txt_InstallDir.Text = RepPORTAL.Installation
        tip_Configuration.SetToolTip(txt_InstallDir, RepPORTAL.Installation)
        txt_WorkingDir.Text = RepPORTAL.WorkData
        tip_Configuration.SetToolTip(txt_WorkingDir, RepPORTAL.WorkData)
        txt_ConfigDir.Text = RepPORTAL.Config
        tip_Configuration.SetToolTip(txt_ConfigDir, RepPORTAL.Config)
        txt_SectionsDir.Text = FilePORTAL.SectionsNew
        tip_Configuration.SetToolTip(txt_SectionsDir, FilePORTAL.SectionsNew)
        chk_VersionControl.Checked = lControlWebVersion
        chk_SectionsControl.Checked = lControlWebFichier

        'No internet, updates will be disabled
        If My.Computer.Network.IsAvailable = False Then
            chk_VersionControl.Enabled = False
            chk_SectionsControl.Enabled = False
            btn_UpdateControl.Enabled = False
        End If
    End Sub

    Private Sub MAJExpert()
        '-- Gestion de la visibilité de l'image et de la notification du mode expert
        img_Expert.Visible = InfoPORTAL.lExpert
        etq_Expert.Visible = InfoPORTAL.lExpert
    End Sub
#End Region

#End Region

#Region "Mise à jour des valeurs modifiées"

    Private Sub UpdateChangedParameters()
        Dim lChanged As Boolean
        Dim strDetail As String
        '-- activation de l'indicateur de changement d'informations
        lChanged = False

        '--- Mise à jour de l'état du mode Expert ---
        If InfoPORTAL.lExpert <> OldExpert Then lChanged = True

        '--- Mise à jour des informations modifiées dans le fichier de config : langue ---
        If OldindLangue <> Me.cmb_LanguageInterface.SelectedIndex Then
            lChanged = True
            ' Moving the snapshot to the current value makes the restore in FormClosing keep the
            ' new interface language after OK. Cancel leaves the snapshot untouched, so the
            ' restore reverts it.
            OldindLangue = ind_Langue
        End If
        '--- Mise à jour des informations modifiées dans le fichier de config : langue de l'help ---
        If OldindLangueHelp <> Me.cmb_Language_Help.SelectedIndex Then
            lChanged = True
            ' Same as for the interface language: after OK, FormClosing restores this value
            ' instead of the original help language.
            OldindLangueHelp = ind_LangueHelp
        End If

        '--- Mise à jour des informations modifiées dans le fichier de config : langue de la ndc ---
        If InfoPORTAL.LangueNote <> Me.cmb_LanguageNDC.SelectedItem.ToString Or InfoPORTAL.DetailNDC <> Me.cmb_NiveauNDC.SelectedIndex Then
            lChanged = True
            ind_LangueNDC = Me.cmb_LanguageNDC.SelectedIndex
            InfoPORTAL.LangueNote = tab_LangueNDC(ind_LangueNDC)
            FilePORTAL.LangueNote = GetNoteLNGNameConfig()
            InfoPORTAL.DetailNDC = Me.cmb_NiveauNDC.SelectedIndex

            '-- Mise à jour de la chaine de caractère evenement applicatif
            strDetail = String.Empty
            Select Case InfoPORTAL.DetailNDC
                Case Enum_NiveauDetailNDC.Synthese : strDetail = Bloc.Item("NDCSYNTHESIS")
                Case Enum_NiveauDetailNDC.Intermediaire : strDetail = Bloc.Item("NDCCOMPLET")
                Case Enum_NiveauDetailNDC.Detaillee : strDetail = Bloc.Item("NDCDETAIL")
                Case Enum_NiveauDetailNDC.Personalisee : strDetail = Bloc.Item("NDCPERSO")
            End Select

        End If

        OldindLangueNDC = ind_LangueNDC
        OldLangueNote = InfoPORTAL.LangueNote
        OldFileLangueNote = FilePORTAL.LangueNote

        '--- Mise à jour des informations modifiées dans le fichier de config : unités ---
        If InfoUnit.indUnitLongueur <> Me.cmb_LengthUnit.SelectedIndex Or InfoUnit.indUnitDimension <> Me.cmb_DimensionUnit.SelectedIndex Or InfoUnit.indUnitForce <> Me.cmb_ForceUnit.SelectedIndex Then
            lChanged = True
            InfoUnit.indUnitLongueur = Me.cmb_LengthUnit.SelectedIndex
            InfoUnit.indUnitDimension = Me.cmb_DimensionUnit.SelectedIndex
            InfoUnit.indUnitForce = Me.cmb_ForceUnit.SelectedIndex
            ' This refreshes the main window's status bar so the new units show before the dialog
            ' closes.
            Frm_PortalPlus.GestionStatusbar()
        End If

        '--- Mise à jour des informations modifiées dans le fichier de config : web update ---
        If lControlWebVersion <> Me.chk_VersionControl.Checked Then
            lChanged = True
            lControlWebVersion = Me.chk_VersionControl.Checked
        End If

        If lControlWebFichier <> Me.chk_SectionsControl.Checked Then
            lChanged = True
            lControlWebFichier = Me.chk_SectionsControl.Checked
        End If

        '--- Ecriture dans le fichier de config ---
        Write_INIFile()

    End Sub

#End Region

#Region "Gestion des evenements de la fenêtre avec désactivation des composants après traitement"

    '-----------------------------------------------------------------------------------
    '----------------- Gestion de choix dans la liste déroulante -----------------------
    '-----------------------------------------------------------------------------------

    Private Sub cmb_LanguageInterface_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_LanguageInterface.SelectedIndexChanged
        Dim i As Integer
        If lBuild Then Exit Sub
        '-- Mise à jour de la langue de l'interface
        ind_Langue = cmb_LanguageInterface.SelectedIndex
        InfoPORTAL.Langue = tab_Langue(ind_Langue)
        FilePORTAL.Langue = GetFileLNGNameConfig()
        If tab_LangueHelp.Count > 0 Then
            ' Enu_Langues.EN is the fallback index when no help language shares the interface
            ' prefix. It must be a valid index in tab_LangueHelp.
            ind_LangueHelp = Enu_Langues.EN
            For i = 0 To tab_LangueHelp.Count - 1
                If tab_LangueHelp.Item(i).Substring(0, 2).ToUpper = InfoPORTAL.Langue.Substring(0, 2).ToUpper Then
                    ind_LangueHelp = i
                    Exit For
                End If
            Next i
            '-- Mise à jour de la langue de l'aide
            InfoPORTAL.LangueHelp = tab_LangueHelp(ind_LangueHelp)
            FilePORTAL.Help = GetHelpFileName()
            ' lBuild is False here, so this fires the help-combo handler, which sets the same help
            ' file again.
            cmb_Language_Help.SelectedIndex = ind_LangueHelp
        Else
            ' With no help languages, the help path is cleared and the HelpProvider gets an empty
            ' namespace.
            FilePORTAL.Help = String.Empty
        End If
        hlp_Configuration.HelpNamespace = FilePORTAL.Help

        If tab_LangueNDC.Count > 0 Then
            '-- Valeurs par défaut
            ind_LangueNDC = Enu_Langues.EN
            For i = 0 To tab_LangueNDC.Count - 1
                If tab_LangueNDC(i).Substring(0, 2).ToUpper = InfoPORTAL.Langue.Substring(0, 2).ToUpper Then
                    '-- Modification du fichier de langue
                    ind_LangueNDC = i
                    Exit For
                End If
            Next i

            '-- Mise à jour de la langue du calcul de section
            InfoPORTAL.LangueNote = tab_LangueNDC(ind_LangueNDC)
            FilePORTAL.LangueNote = GetNoteLNGNameConfig()
            cmb_LanguageNDC.SelectedIndex = ind_LangueNDC
        Else
            FilePORTAL.LangueNote = String.Empty
        End If

        ' The file is re-read from the new FilePORTAL.Langue so the dialog is retranslated at
        ' once. The detail-level items are renamed, but their positions stay the same.
        GestionLangue()

    End Sub

    Private Sub cmb_Language_Help_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Language_Help.SelectedIndexChanged
        If lBuild Then Exit Sub
        '-- Modification de l'indice de langue pour l'aide
        ind_LangueHelp = cmb_Language_Help.SelectedIndex
        InfoPORTAL.LangueHelp = tab_LangueHelp(ind_LangueHelp)
        FilePORTAL.Help = GetHelpFileName()
        '-- Modification de l'aide
        hlp_Configuration.HelpNamespace = FilePORTAL.Help
    End Sub


    ' *******************************************************************************
    '*  ----------------- Gestion des dossiers de l'application  -------------------  *
    '*******************************************************************************

    Private Sub txt_WorkingDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_WorkingDir.Click
        ' sender is read late-bound; only txt_WorkingDir raises this event.
        SelectFolderDialog.SelectedPath = sender.Text
        SelectFolderDialog.ShowNewFolderButton = True
        SelectFolderDialog.Description = strSelectFolder
        ' The dialog result is not checked. SelectedPath was preset to the current folder, so
        ' cancelling sets that same folder again.
        SelectFolderDialog.ShowDialog()

        'If selection is empty, keep the existing one !
        If SelectFolderDialog.SelectedPath <> "" Then
            ' A path that does not exist is created before it is stored.
            If Directory.Exists(SelectFolderDialog.SelectedPath) = False Then
                Directory.CreateDirectory(SelectFolderDialog.SelectedPath)
            End If
            ' The working folder changes immediately, not on OK, and FormClosing does not restore
            ' it.
            RepPORTAL.WorkData = SelectFolderDialog.SelectedPath
            txt_WorkingDir.Text = RepPORTAL.WorkData
            tip_Configuration.SetToolTip(txt_WorkingDir, RepPORTAL.WorkData)
        End If

    End Sub

    '-----------------------------------------------------------------------------------
    '---------------- Gestion du clic dans le bouton d'annulation  ---------------------
    '-----------------------------------------------------------------------------------
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        '-- Ferme la fenetre
        Me.Close()
    End Sub

    '-----------------------------------------------------------------------------------
    '---------------- Gestion du clic dans le bouton de validation  --------------------
    '-----------------------------------------------------------------------------------
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Holding Ctrl while clicking OK opens the expert login instead of saving, and this window
        ' stays open.
        If My.Computer.Keyboard.CtrlKeyDown Then
            '-- Affichage de la fenêtre d'authentification du mode expert
            Frm_ModeExpert.ShowDialog()
            ' Disposing the default instance means the next use of Frm_ModeExpert builds a fresh
            ' form.
            Frm_ModeExpert.Dispose()
            '-- Mise à jour de l'affichage dans le pied de la fenêtre (icone de visualisation)
            MAJExpert()
        Else
            '-- Mise à jour des données modifiées
            UpdateChangedParameters()
            ' Closing raises FormClosing, which reapplies the languages from the Old values
            ' updated above.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' This runs on OK, Cancel and the title-bar close alike. On OK the Old values were already
    ''' moved to the new choice, so only an unsaved language change is undone.
    ''' </summary>
    Private Sub Frm_Configuration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'In case of we didn't save by the OK button, we should replace the language files to initial one.
        ''---------- Gestion du fichier langue stocké dans la propriété ---------
        ind_Langue = OldindLangue
        InfoPORTAL.Langue = tab_Langue(ind_Langue)
        FilePORTAL.Langue = GetFileLNGNameConfig()
        If tab_LangueHelp.Count > 0 Then
            ind_LangueHelp = OldindLangueHelp
            '-- Modification du fichier de langue
            InfoPORTAL.LangueHelp = tab_LangueHelp(ind_LangueHelp)
            FilePORTAL.Help = GetHelpFileName()
        Else
            FilePORTAL.Help = String.Empty
        End If
        hlp_Configuration.HelpNamespace = FilePORTAL.Help
        ind_LangueNDC = OldindLangueNDC
        InfoPORTAL.LangueNote = OldLangueNote
        FilePORTAL.LangueNote = OldFileLangueNote

        '-- Mise à jour du drapeau de la langue pour l'interface
        Frm_PortalPlus.StatusBar_lbl_Langue.Image = Frm_PortalPlus.ImgLst_Drapeaux.Images(ind_Langue)

        '-- Mise à jour de la barre d'état
        Frm_PortalPlus.GestionLangue()
    End Sub

#End Region

    Private Sub btn_UpdateControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UpdateControl.Click
        InternetUpdate(True)
    End Sub
End Class
