''' <summary>
''' Lets the user download new profile and steel database files or leave the form, with captions and
''' status messages loaded from the #FRMUPDATES block of the language file when the form loads. The
''' database button fetches the profiles file and then the steels file. Only when both succeed does
''' it show the "updated" messages, read the file versions and reload the steel base.
''' </summary>
Public Class Frm_Updates
    ''' <summary>
    ''' Default texts, replaced on load by UPDATEDPRO and UPDATEDSTE and shown only after both
    ''' downloads succeed.
    ''' </summary>
    Private ProUpdated As String = "The current profiles database is updated"
    Private SteUpdated As String = "The current steels database is updated"

    Private Sub frm_NewVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GestionLangue()

    End Sub


    Private Sub GestionLangue()
        'gestion de la langue
        Dim dico As New Collections.Generic.Dictionary(Of String, String)
        ' Dictionary.Item throws KeyNotFoundException, so the block must hold all eight keys read
        ' below.
        Dim file As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMUPDATES")
        file.CreationBloc(dico)

        Me.Text = dico.Item("TITLE")
        Me.grp_UpdateVersion.Text = dico.Item("GRPVERSION")
        Me.grp_Database.Text = dico.Item("GRPDATABASE")
        Me.btn_Database.Text = dico.Item("DOWNLOAD")
        Me.btn_Continue.Text = dico.Item("CONTINUE")
        Me.btn_Exit.Text = dico.Item("EXIT")

        ProUpdated = dico.Item("UPDATEDPRO")
        SteUpdated = dico.Item("UPDATEDSTE")
    End Sub

    Private Sub btn_Continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Continue.Click
        Me.Close()
    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        Me.Close()
        End
    End Sub

    Private Sub lkl_Update_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkl_Update.LinkClicked
        ' The label's own text is passed to Process.Start, so it must be something the shell can
        ' open.
        System.Diagnostics.Process.Start(Me.lkl_Update.Text)
    End Sub

#Region "Mis à jour des base de données et aciers"
    'Cas pour lequel on met à jour la version des bases de données.

    Private Sub btn_Database_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Database.Click
        Dim okDownloadProfiles, VersionFormatBtBase As Boolean
        ' Disabled during the download and re-enabled only if it fails.
        Me.btn_Database.Enabled = False
        FileDownload(AdresseInternetMAJ + "/" + DirectoryInternetMAJ + "/AM_HRProfiles.bdb", RepPORTAL.DataBase + "\AM_HRProfiles.bdb", okDownloadProfiles)
        ' The steels download reuses the flag and runs only after the profiles download succeeds,
        ' so the check below passes only if both succeed.
        If okDownloadProfiles Then _
        FileDownload(AdresseInternetMAJ + "/" + DirectoryInternetMAJ + "/" + ROOTFILESTEELS + ".bdb", RepPORTAL.DataBase + "\" + ROOTFILESTEELS + ".bdb", okDownloadProfiles)
        If okDownloadProfiles = False Then
            Me.btn_Database.Enabled = True
        Else
            Me.lbl_DatabaseProfiles.Text = ProUpdated
            Me.lbl_DatabaseSteel.Text = SteUpdated

            'mettre à jour les variables de connexion
            ExtraireVersionFormatBtBase(RepPORTAL.DataBase + "\AM_HRProfiles.bdb", OptionsDataBase.VersionBaseProfiles, VersionFormatBtBase)
            ' Both calls share VersionFormatBtBase, so only the steels result remains, and it is
            ' not checked here.
            ExtraireVersionFormatBtBase(RepPORTAL.DataBase + "\" + ROOTFILESTEELS + ".bdb", OptionsDataBase.VersionBaseAciers, VersionFormatBtBase)

            InitialiseBaseAciers(RepPORTAL.DataBase + "\" + ROOTFILESTEELS + ".bdb", 10, NewSteelBase)
        End If
    End Sub

#End Region

End Class
