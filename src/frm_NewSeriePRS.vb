' Lets the user add a PRS series to the shared CataloguePRS dictionary, or rename and re-describe
' an existing one. On load, captions come from a language file block, and then the form's Tag sets
' the mode: "ADD" creates a new series, and any other value names the key to edit after its first
' ";". Each name edit is checked against the catalogue keys, and OK is disabled on a clash. On OK,
' the Tag holds the saved name; otherwise it is left as "CANCEL".
Imports PortalPlus.cls_LinesOfFile

Public Class frm_NewSeriePRS

#Region "Strings"

    Private str_SerieExist As String = "This serie name exists already in the catalogue. Please choose another name"

#End Region

#Region "Variables"

    Private lAdd As Boolean = True
    Private KeyToBeModified As String = ""

#End Region

#Region "Functions and Subs"

    Private Sub GestionLangue()

        ' DESCRIPTION : Language management
        ' PARAMETERS  : N/A
        ' REMARKS     : N/A

        Dim Dico As New Dictionary(Of String, String)
        Dim FileLanguage As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMNEWPRSSERIE")

        FileLanguage.CreationBloc(Dico)

        ' A missing key raises an exception, so any captions after it keep their designer text.
        Try
            Me.Text = Dico("TITLE")
            Me.btn_OK.Text = Dico("BTNOK")
            Me.btn_Cancel.Text = Dico("BTNCANCEL")

            Me.grp_Serie.Text = Dico("GRPSERIE")
            Me.lbl_Name.Text = Dico("NAME")
            Me.lbl_Description.Text = Dico("DESCRIPTION")

            Me.str_SerieExist = Dico("SERIEEXIST")

        Catch ex As Exception
            MsgBox("Error in reading language file " & FilePORTAL.Langue, MsgBoxStyle.Critical, Me.Text)
        Finally
            Dico.Clear()
        End Try

    End Sub
    Private Sub InitialiseWindow()

        lAdd = (Me.Tag = "ADD")

        If lAdd = True Then
            ' With 3 series, this proposes "PRS 4". Setting the text runs the duplicate check.
            Me.txt_Name.Text = "PRS " & (CataloguePRS.Count + 1)

        Else
            KeyToBeModified = Me.Tag
            ' A Tag of "EDIT;PRS 2" gives "PRS 2". Without a ";", IndexOf returns -1, so the whole
            ' Tag is kept.
            KeyToBeModified = KeyToBeModified.Remove(0, KeyToBeModified.IndexOf(";") + 1)
            Me.txt_Name.Text = KeyToBeModified
            Me.txt_Description.Text = CataloguePRS.Item(KeyToBeModified).Description
        End If

        ' This marks a close that does not come through OK. The OK handler overwrites it.
        Me.Tag = "CANCEL"

    End Sub

#End Region


    Private Sub frm_NewSeriePRS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GestionLangue()

        InitialiseWindow()

    End Sub


    Private Sub txt_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged

        ' In edit mode, keeping the original name is allowed.
        If (lAdd = True AndAlso CataloguePRS.ContainsKey(txt_Name.Text)) OrElse _
           (lAdd = False AndAlso txt_Name.Text <> KeyToBeModified AndAlso CataloguePRS.ContainsKey(txt_Name.Text)) Then

            MsgBox(str_SerieExist, MsgBoxStyle.Critical, Me.Text)
            txt_Name.Tag = "ERROR"
            btn_OK.Enabled = False

        Else
            txt_Name.Tag = ""
            btn_OK.Enabled = True
        End If

    End Sub


    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        Me.Tag = txt_Name.Text

        Dim UnePRSSerie As SeriePRS

        UnePRSSerie.Description = txt_Description.Text

        UnePRSSerie.PRS = New Dictionary(Of String, cls_Section)

        If lAdd <> True Then

            Dim Serie As SeriePRS = CataloguePRS.Item(KeyToBeModified)

            ' Each section is copied through the cls_Section constructor before the old entry is
            ' removed.
            For Each Sec As KeyValuePair(Of String, cls_Section) In Serie.PRS
                UnePRSSerie.PRS.Add(Sec.Key, New cls_Section(Sec.Value))
            Next

            ' The old key is removed before Add, so saving under an unchanged name does not throw
            ' a duplicate-key error.
            CataloguePRS.Remove(KeyToBeModified)

        End If

        CataloguePRS.Add(txt_Name.Text, UnePRSSerie)

        Me.Close()

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

End Class
