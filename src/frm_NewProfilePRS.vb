''' <summary>
''' Dialog that adds a PRS section to one series of CataloguePRS or edits an existing one, with a
''' name and five dimensions H, Bf, Tf, Tw and Rc. The caller passes the mode in Tag before showing
''' the form: "ADD;series" to add, or any other first word followed by ";series;profile" to edit. On
''' load the labels come from the language file, then the Tag is parsed into a working MySection and
''' copied to the text boxes. Each text change checks its box against limits derived from the other
''' current dimensions and, if the value is valid, writes it into MySection; each box's Tag holds
''' "ERROR" or "". OK stores the section in the catalogue and sets Tag to its label; otherwise Tag
''' stays "CANCEL" for the caller to read.
''' </summary>
Public Class frm_NewProfilePRS

    ''' <summary>
    ''' Working section changed by the text boxes; the catalogue itself is only changed in
    ''' btn_OK_Click.
    ''' </summary>
    Private MySection As cls_Section

    ''' <summary>
    ''' Default text, replaced by the language file's EXIST entry when it is found.
    ''' </summary>
    Private str_Exist As String = "The section exists already in the catalogue"


    ''' <summary>
    ''' English fallbacks for validation messages, kept if the #ERRORMESSAGES block lacks a key.
    ''' </summary>
    Dim str_ERRVALEUR As String = "Enter a value", str_ERRVALNUM As String = "Enter a numerical value", str_ERRVALHLIM As String = "Value out of limits "
    Dim str_ERRVALINT As String = "Enter an integer value"

    ''' <summary>
    ''' True in add mode, False when editing strProfile of strSerie; set from the Tag in
    ''' InitialiseWindow.
    ''' </summary>
    Dim lAdd As Boolean = True

    Dim strSerie As String
    Dim strProfile As String


#Region "Langues"

    Private Sub GestionLangue()
        'récupérer les fichiers langues
        ' Les déclarations
        Dim Lignes As New Dictionary(Of String, String)
        ' Reads the #FRMNEWPRSPROFILE block of the current language file, and CreationBloc fills
        ' Lignes with key and label pairs.
        Dim LesLignes As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMNEWPRSPROFILE")
        'récupérer les Libelles 
        LesLignes.CreationBloc(Lignes)

        ' A missing key makes Item throw, so labels assigned before it keep the new text and later
        ' ones keep their designer text.
        Try
            Me.Text = Lignes.Item("TITLE")
            btn_OK.Text = Lignes.Item("BTNOK")
            btn_Cancel.Text = Lignes.Item("BTNCANCEL")
            grp_Name.Text = Lignes.Item("GRPNAME")
            lbl_Name.Text = Lignes.Item("NAME")
            grp_Geometry.Text = Lignes.Item("GRPGEOMETRY")

            str_Exist = Lignes.Item("EXIST")

        Catch ex As Exception
            MsgBox("Error in reading language file " & FilePORTAL.Langue, MsgBoxStyle.Critical, Me.Text)
        Finally
            ' Clearing lets the same dictionary be refilled with the next block.
            Lignes.Clear()
        End Try

        LesLignes = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        LesLignes.CreationBloc(Lignes)

        ' Failures here are ignored, which leaves the English defaults in place.
        Try
            str_ERRVALEUR = Lignes.Item("ERRVALEUR")
            str_ERRVALNUM = Lignes.Item("ERRVALNUM")
            str_ERRVALHLIM = Lignes.Item("ERRVALHLIM")
            str_ERRVALINT = Lignes.Item("ERRVALINT")
        Catch ex As Exception
        Finally
            Lignes.Clear()
        End Try

    End Sub

#End Region

#Region "Automatisme des fenêtres"

    ''' <summary>
    ''' Gestion du fonctionnement de la boite de dialogue
    ''' </summary>
    Private Sub InitialiseWindow()

        ' -- Renseigne correctement les TextBox --

        rtxt_PRSDimensions_bf.Text = ""
        ' Writes the base letter, then lowers the character offset so that the next insertion
        ' appears as a subscript, producing b with a subscript f.
        rtxt_PRSDimensions_bf.SelectedText = "b"
        rtxt_PRSDimensions_bf.SelectionCharOffset = -3
        rtxt_PRSDimensions_bf.SelectedText = "f"

        rtxt_PRSDimensions_tf.Text = ""
        rtxt_PRSDimensions_tf.SelectedText = "t"
        rtxt_PRSDimensions_tf.SelectionCharOffset = -3
        rtxt_PRSDimensions_tf.SelectedText = "f"

        rtxt_PRSDimensions_tw.Text = ""
        rtxt_PRSDimensions_tw.SelectedText = "t"
        rtxt_PRSDimensions_tw.SelectionCharOffset = -3
        rtxt_PRSDimensions_tw.SelectedText = "w"

        Dim lRetour As String = CStr(Tag)

        ' Tag must contain a ";", or IndexOf returns -1 and Substring throws. For "ADD;S1", lAdd
        ' is True and lRetour becomes "S1". For "X;S1;P1", lAdd is False and lRetour becomes
        ' "S1;P1".
        lAdd = lRetour.Substring(0, lRetour.IndexOf(";")) = "ADD"
        lRetour = lRetour.Remove(0, lRetour.IndexOf(";") + 1)

        If lAdd Then
            strSerie = lRetour
            ' Default profile for a new entry. Its lengths are a thousandth of the values shown,
            ' so 16 / 1000 appears as 16 after Show_txtValue.
            MySection = New cls_Section("PRS", "PRS 1032x200", 1.032, 0.2, 16 / 1000, 6 / 1000, 0)
        Else
            strSerie = lRetour.Substring(0, lRetour.IndexOf(";"))
            strProfile = lRetour.Remove(0, lRetour.IndexOf(";") + 1)
            ' Edits act on a new cls_Section built from the catalogue entry, not on the entry
            ' itself.
            MySection = New cls_Section(CataloguePRS(strSerie).PRS(strProfile))
        End If

        ' Setting the texts raises the TextChanged handlers, so each initial value is validated
        ' and flagged.
        Show_txtValue()

        ' Stays "CANCEL" unless OK succeeds, so a form closed any other way reports a cancel.
        Tag = "CANCEL"

    End Sub

    ''' <summary>
    ''' Shows the working section with each length multiplied by 1000. This also replaces any
    ''' rejected text still in a box.
    ''' </summary>
    Private Sub Show_txtValue()

        txt_Name.Text = MySection.Etiquette
        txt_H.Text = GetStringWithUnit(1000 * MySection.H, enu_TypeVariable.SansDimension, False)
        txt_Bf.Text = GetStringWithUnit(1000 * MySection.Bf, enu_TypeVariable.SansDimension, False)
        txt_Tf.Text = GetStringWithUnit(1000 * MySection.Tf, enu_TypeVariable.SansDimension, False)
        txt_Tw.Text = GetStringWithUnit(1000 * MySection.Tw, enu_TypeVariable.SansDimension, False)
        txt_Rc.Text = GetStringWithUnit(1000 * MySection.Rc, enu_TypeVariable.SansDimension, False)

    End Sub

#End Region

#Region "Boutons de command"

    Private Sub frm_NewProfilePRS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GestionLangue()
        InitialiseWindow()

    End Sub

    ''' <summary>
    ''' True when another entry of the series has the same geometry as MySection according to
    ''' IsTheSameSection. In add mode every entry is compared. In edit mode the entry under
    ''' strProfile is skipped, so a section does not clash with itself.
    ''' </summary>
    Private Function VerifyExistance() As Boolean

        Dim lEtat As Boolean = False

        Dim kvp As KeyValuePair(Of String, cls_Section)
        With CataloguePRS.Item(strSerie)

            For Each kvp In .PRS
                ' The empty Then branch falls through to the match below; the ElseIf catches every
                ' case that must be skipped.
                If lAdd AndAlso kvp.Value.IsTheSameSection(MySection) Then
                ElseIf lAdd OrElse kvp.Key = strProfile OrElse Not kvp.Value.IsTheSameSection(MySection) Then
                    Continue For
                End If

                lEtat = True
                Exit For

            Next kvp

        End With '[CataloguePRS(strSerie)]

        Return lEtat

    End Function

    Private Function CheckAllData() As Boolean

        ' Each box's Tag is "" when its value is valid and "ERROR" otherwise, so the result is
        ' True only when no box reports an error.
        Return Not (txt_H.Tag <> "" OrElse txt_Bf.Tag <> "" OrElse txt_Tf.Tag <> "" OrElse txt_Tw.Tag <> "" OrElse txt_Rc.Tag <> "" OrElse txt_Name.Tag <> "")

    End Function

    ''' <summary>
    ''' Rejects a name already used as a key in the series. In add mode any equal key is rejected;
    ''' in edit mode only an equal key other than strProfile is, so keeping the current name is
    ''' allowed. Only an accepted name is copied into MySection.
    ''' </summary>
    Private Sub txt_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged

        Dim lExist As Boolean = False

        ' -- Vérification de la définition d'un nom de profil valable --
        Dim kvp As KeyValuePair(Of String, cls_Section)
        With CataloguePRS.Item(strSerie)

            For Each kvp In .PRS
                If lAdd AndAlso kvp.Key = txt_Name.Text Then
                ElseIf lAdd OrElse strProfile = kvp.Key OrElse kvp.Key <> txt_Name.Text Then
                    Continue For
                End If

                lExist = True
                Exit For

            Next kvp

        End With '[CataloguePRS(strSerie)]

        ' -- Déclenchement, le cas échéant, d'une erreur de valeurs --
        If lExist Then
            err_NewPRSprofile.SetError(sender, str_Exist)
            sender.ForeColor = ColorError
            sender.Tag = "ERROR"
            btn_OK.Enabled = False
        Else
            MySection.Etiquette = txt_Name.Text()
            sender.ForeColor = ColorOK
            err_NewPRSprofile.SetError(sender, "")
            sender.Tag = ""
            ' Even with a valid name, OK still depends on the other boxes' flags.
            btn_OK.Enabled = CheckAllData()
        End If

    End Sub

    ''' <summary>
    ''' Each dimension's allowed range is computed from MySection's current values of the others.
    ''' With the defaults Bf 0.2, Tw 0.006 and Rc 0, Rc may go up to (0.2 − 0.006) / 2 / √2 ≈
    ''' 0.0686, and H must be at least 2 × 0.016 = 0.032.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Bf.TextChanged, txt_Rc.TextChanged, _
    txt_H.TextChanged, txt_Tf.TextChanged, txt_Tw.TextChanged

        Dim lEtat As Integer
        Dim lVal As Double
        Dim strMessage As String

        ' lValid starts True and can only change through GestionErreurTextBox, so a value that
        ' ValideSaisieTextBox accepts is always stored.
        Dim lValid As Boolean = True

        Select Case sender.Name
            Case txt_H.Name
                strMessage = sender.Text

                ' A non-zero lEtat means the input was rejected. strMessage may come back
                ' rewritten, and it is written back into the box.
                lEtat = ValideSaisieTextBox(strMessage, True, False, 2 * (MySection.Tf + MySection.Rc * Math.Sqrt(2)), True, True, Limits.MAXHT, kUnitLongueur(2), False, lVal)

                sender.Text = strMessage
                If lEtat Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, err_NewPRSprofile, 2 * (MySection.Tf + MySection.Rc * Math.Sqrt(2)), True, False, Limits.MAXHT, True, True, kUnitLongueur(2), False, lValid, "h", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case txt_Bf.Name
                strMessage = sender.Text

                lEtat = ValideSaisieTextBox(strMessage, True, False, MySection.Tw + 2 * MySection.Rc * Math.Sqrt(2), True, True, Limits.MAXBF, kUnitLongueur(2), False, lVal)

                sender.Text = strMessage
                If lEtat Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, err_NewPRSprofile, MySection.Tw + 2 * MySection.Rc * Math.Sqrt(2), True, False, Limits.MAXBF, True, True, kUnitLongueur(2), False, lValid, "bf", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case txt_Tf.Name
                strMessage = sender.Text

                ' The upper limit is the smaller of MAXTF and half of what H leaves after the two
                ' root allowances 2·Rc·√2.
                lEtat = ValideSaisieTextBox(strMessage, True, True, Limits.MINTF, True, True, Math.Min((MySection.H - 2 * MySection.Rc * Math.Sqrt(2)) / 2, Limits.MAXTF), kUnitLongueur(2), False, lVal)

                sender.Text = strMessage
                If lEtat Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, err_NewPRSprofile, Limits.MINTF, True, True, Math.Min((MySection.H - 2 * MySection.Rc * Math.Sqrt(2)) / 2, Limits.MAXTF), True, True, kUnitLongueur(2), False, lValid, "tf", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case txt_Tw.Name
                strMessage = sender.Text

                lEtat = ValideSaisieTextBox(strMessage, True, True, Limits.MINTW, True, True, Math.Min(MySection.Bf - 2 * MySection.Rc * Math.Sqrt(2), Limits.MAXTW), kUnitLongueur(2), False, lVal)

                sender.Text = strMessage
                If lEtat Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, err_NewPRSprofile, Limits.MINTW, True, True, Math.Min(MySection.Bf - 2 * MySection.Rc * Math.Sqrt(2), Limits.MAXTW), True, True, kUnitLongueur(2), False, lValid, "tw", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case txt_Rc.Name
                strMessage = sender.Text

                ' An upper bound of (Bf − Tw) / 2 / √2 keeps 2·Rc·√2 within Bf − Tw.
                lEtat = ValideSaisieTextBox(strMessage, True, True, 0, True, False, (MySection.Bf - MySection.Tw) / 2 / Math.Sqrt(2), kUnitLongueur(2), False, lVal)

                sender.Text = strMessage
                If lEtat Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, err_NewPRSprofile, 0, True, True, (MySection.Bf - MySection.Tw) / 2 / Math.Sqrt(2), True, False, kUnitLongueur(2), False, lValid, "c", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

        End Select


        ' On failure MySection keeps its last accepted value, which Show_txtValue restores later.
        If Not lValid Then
            sender.ForeColor = ColorError
            sender.Tag = "ERROR"
            btn_OK.Enabled = False
        Else
            ' Only accepted values reach MySection, so the limits computed for other boxes never
            ' use rejected input.
            Select Case sender.Name
                Case txt_H.Name
                    MySection.H = lVal
                Case txt_Bf.Name
                    MySection.Bf = lVal
                Case txt_Tf.Name
                    MySection.Tf = lVal
                Case txt_Tw.Name
                    MySection.Tw = lVal
                Case txt_Rc.Name
                    MySection.Rc = lVal
            End Select

            sender.ForeColor = ColorOK
            err_NewPRSprofile.SetError(sender, "")
            sender.Tag = ""
            btn_OK.Enabled = CheckAllData()
        End If

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Close()
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        ' In edit mode the old key is removed before the add, so renaming works and keeping the
        ' same name does not collide with the old entry.
        If VerifyExistance() Then
            MsgBox(str_Exist, MsgBoxStyle.Critical, Me.Text)
        Else
            ' Tag is set first so the caller can find the new key once the form closes.
            Tag = MySection.Etiquette

            If Not lAdd Then
                CataloguePRS.Item(strSerie).PRS.Remove(strProfile)
            End If

            ' A separate cls_Section is stored, so the catalogue entry is not the form's working
            ' object.
            CataloguePRS.Item(strSerie).PRS.Add(MySection.Etiquette, New cls_Section(MySection))

            Close()
        End If

    End Sub

    Private Sub txt_LeaveOrClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Name.Leave, txt_H.Leave, txt_Bf.Leave, txt_Tw.Leave, txt_Tf.Leave, txt_Rc.Leave

        ' Leaving a box redisplays all values from MySection in their formatted form. This happens
        ' only when no box is in error, so rejected text stays visible for correction.
        If CheckAllData() Then
            Show_txtValue()
        End If

    End Sub

    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Name.KeyPress, txt_H.KeyPress, txt_Bf.KeyPress, txt_Tw.KeyPress, txt_Tf.KeyPress, txt_Rc.KeyPress

        ' Enter redisplays only when every box is valid. Escape always redisplays, which replaces
        ' the typed text with the last accepted values. Every other key leaves the boxes
        ' unchanged.
        If CheckAllData() AndAlso e.KeyChar = ChrW(Keys.Enter) Then
        ElseIf e.KeyChar <> ChrW(Keys.Escape) Then
            Exit Sub
        End If

        Show_txtValue()

    End Sub

#End Region

End Class
