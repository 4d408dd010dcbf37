''' <summary>
''' Dialog that edits the building's descriptive text fields and its logo bitmap. On load it applies
''' the language strings, then fills the text boxes from MyBatiment and shows the logo file if it
''' exists. Selecting a logo copies the bitmap over FilePORTAL.Logo at once. Removing one only
''' clears the picture and disables the remove button, and the OK handler reads that disabled state
''' to delete the file. Cancel discards text edits, but a logo copied in by selection stays.
''' </summary>
Public Class Frm_References

    ''' <summary>
    ''' Default texts, kept whenever the language block lacks their keys.
    ''' </summary>
    Private str_File As String = "Bitmap File"
    Private str_Remove As String = "Do you really want to remove the logo"

#Region "Gestion des langues"
    Private Sub GestionLangue()
        Dim Dic As New Generic.Dictionary(Of String, String)
        Dim BlocDic As New cls_LinesOfFile(FilePORTAL.Langue, _
            "#FRMREFERENCES")

        BlocDic.CreationBloc(Dic)

        ' A missing key throws at that assignment, so it and every later assignment keep their
        ' previous text.
        Try
            Me.Text = Dic("TITLE")
            Me.btn_OK.Text = Dic("BTNOK")
            Me.btn_Cancel.Text = Dic("BTNCANCEL")
            Me.lbl_InfoUtilisateur.Text = Dic("USER")
            Me.lbl_InfoSociete.Text = Dic("COMPANY")
            Me.lbl_InfoProjet.Text = Dic("PROJECT")
            Me.lbl_InfoBatimentID.Text = Dic("BUILDING")
            Me.lbl_InfoCommentaire.Text = Dic("COMMENT")
            Me.lbl_logo.Text = Dic("LOGO")
            Me.btn_SelectLogo.Text = Dic("SELECTLOGO")
            Me.btn_RemoveLogo.Text = Dic("REMOVELOGO")
            str_File = Dic("FILE")
            str_Remove = Dic("MSGREMOVE")
        Catch ex As Exception
            ' erreure de langue
        End Try

        ' Sits outside the Try, so the question mark is added whether or not translation
        ' succeeded.
        str_Remove &= " ?"

    End Sub
#End Region

    Private Sub InitialiseWindow()
        Me.txt_InfoUtilisateur.Text = MyBatiment.InfoUtilisateur
        Me.txt_InfoSociete.Text = MyBatiment.InfoSociete
        Me.txt_InfoProjet.Text = MyBatiment.InfoProjet
        Me.txt_InfoBatimentID.Text = MyBatiment.InfoBatimentID
        Me.txt_InfoCommentaire.Text = MyBatiment.InfoCommentaire

        ' This Enabled state also acts as the "logo should exist" flag that btn_OK_Click reads.
        Me.btn_RemoveLogo.Enabled = System.IO.File.Exists(FilePORTAL.Logo)

        If (System.IO.File.Exists(FilePORTAL.Logo)) Then
            Dim ReadLogo As New System.IO.FileStream(FilePORTAL.Logo, IO.FileMode.Open, IO.FileAccess.Read)

            ' A file that is not a readable image leaves the picture empty instead of failing the
            ' load.
            Try
                Me.pic_logo.Image = System.Drawing.Image.FromStream(ReadLogo)
            Catch ex As Exception
                Me.pic_logo.Image = Nothing
            Finally
                ReadLogo.Close()
            End Try
        Else
            Me.pic_logo.Image = Nothing
        End If
    End Sub
    Private Sub Frm_References_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

        Me.hlp_References.HelpNamespace = FilePORTAL.Help

        GestionLangue()
        InitialiseWindow()

    End Sub

    Private Sub SaveData()
        ' Writes back and sets IsModified only when at least one field differs, so pressing OK
        ' with no edits leaves the building unmodified.
        If ((MyBatiment.InfoUtilisateur = Me.txt_InfoUtilisateur.Text) AndAlso _
                (MyBatiment.InfoSociete = Me.txt_InfoSociete.Text) AndAlso _
                (MyBatiment.InfoProjet = Me.txt_InfoProjet.Text) AndAlso _
                (MyBatiment.InfoBatimentID = Me.txt_InfoBatimentID.Text) AndAlso _
                (MyBatiment.InfoCommentaire = Me.txt_InfoCommentaire.Text)) = False Then

            MyBatiment.InfoUtilisateur = Me.txt_InfoUtilisateur.Text
            MyBatiment.InfoSociete = Me.txt_InfoSociete.Text
            MyBatiment.InfoProjet = Me.txt_InfoProjet.Text
            MyBatiment.InfoBatimentID = Me.txt_InfoBatimentID.Text
            MyBatiment.InfoCommentaire = Me.txt_InfoCommentaire.Text

            MyBatiment.IsModified = True
        End If
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btn_Cancel.Click

        Me.Close()
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btn_OK.Click
        Me.SaveData()

        ' Disabled means either the user confirmed removal or no logo existed at load. The Exists
        ' check makes the second case a no-op. Selecting a new logo after removing re-enables the
        ' button, so that file is kept.
        If (Me.btn_RemoveLogo.Enabled = False) Then
            If (System.IO.File.Exists(FilePORTAL.Logo)) Then

                System.IO.File.Delete(FilePORTAL.Logo)
            End If
        End If

        Me.Close()
    End Sub

    Private Sub btn_SelectLogo_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btn_SelectLogo.Click
        Dim myDialog As New System.Windows.Forms.OpenFileDialog
        Dim myPath As System.IO.DirectoryInfo
        Dim myFiles() As System.IO.FileInfo

        ' Builds a filter such as "Bitmap File | *.bmp".
        myDialog.Filter = str_File & " | *.bmp"
        myDialog.InitialDirectory = RepPORTAL.DataBase
        myPath = New System.IO.DirectoryInfo(RepPORTAL.DataBase)

        ' Preselects the first bitmap in the database folder; with none, FileName stays blank.
        myFiles = myPath.GetFiles(("*.bmp"))

        If (myFiles.Length > 0) Then
            myDialog.FileName = myFiles(0).Name
        End If

        ' Any copy or load error is swallowed. If the copy succeeds but loading fails, the logo
        ' file is already replaced while the remove button keeps its old state.
        Try
            If ((myDialog.ShowDialog = System.Windows.Forms.DialogResult.OK) And _
                    (myDialog.FileName <> String.Empty)) Then

                ' The copy overwrites any existing logo immediately, before OK or Cancel.
                System.IO.File.Copy(myDialog.FileName, FilePORTAL.Logo, True)

                Dim ReadLogo As New System.IO.FileStream(FilePORTAL.Logo, IO.FileMode.Open, IO.FileAccess.Read)

                Try
                    Me.pic_logo.Image = System.Drawing.Image.FromStream(ReadLogo)
                Finally
                    ReadLogo.Close()
                End Try
                Me.pic_logo.Invalidate()

                Me.btn_RemoveLogo.Enabled = True
            End If
        Catch ex As Exception
            ' Erreur de copy
        End Try


    End Sub

    Private Sub btn_RemoveLogo_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btn_RemoveLogo.Click

        ' Configures the shared confirmation form, which is disposed after each use.
        Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = Me.str_Remove
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.Icon = Me.Icon

        If Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes Then
            ' Only clears the display; the file itself is deleted on OK.
            Me.pic_logo.Image = Nothing
            Me.btn_RemoveLogo.Enabled = False
        End If

        Frm_MsgBoxYesNo.Dispose()
    End Sub
End Class
