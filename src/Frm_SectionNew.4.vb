' Drives the welded (PRS) profile tabs of the section dialog: picking a series and profile from
' the catalogue lists, typing five plate dimensions, keeping a list of user-built sections, and
' painting the reduction curves. Every path writes into the shared MySection, then calls
' MAJ_grid_Steel or FillProperties and invalidates img_Profile so the grids and drawing follow it.
' Each dimension text box uses its Tag as a validity flag, "ERROR" after rejected input and empty
' after accepted input, and CheckAllData and the Leave and KeyPress handlers read that flag. Add
' copies MySection into MyCataloguePRSDimensions and the list, and selecting a list entry loads
' the stored section back into MySection.
#Region "Options"
Option Explicit On
Option Infer Off
#End Region

Imports System.Drawing.Drawing2D

Partial Public Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when both catalogue lists have items and a selection. Gamme and Etiquette are set
    ''' from the two selections before TransfertFromCataloguePRS is called, and only after that are
    ''' the steel grid, properties and drawing refreshed.
    ''' </summary>
    Private Sub ShowPRSCatalogue()
        If (lst_PRSCatalogue_Serie.Items.Count > 0 AndAlso lst_PRSCatalogue_Serie.SelectedItems.Count > 0 AndAlso _
            lst_PRSCatalogue_Profile.Items.Count > 0 AndAlso lst_PRSCatalogue_Profile.SelectedItems.Count > 0) Then
            Me.MySection.Gamme = CStr(lst_PRSCatalogue_Serie.SelectedItem)
            Me.MySection.Etiquette = CStr(lst_PRSCatalogue_Profile.SelectedItem)
            Me.MySection.TransfertFromCataloguePRS()
            MAJ_grid_Steel(OptionsDataBase.ChoiceSteel, MySection.AcierNew.Nuance, MySection.AcierNew.Qualite, MySection.AcierNew.Reduction)
            Me.FillProperties()
            Me.img_Profile.Invalidate()
            ' The steel grid, its version label and the reduction curve are hidden only for an
            ' expert user with the imposed-Fy box checked; the same rule recurs in Add and
            ' ShowPRSDimensions.
            Me.grid_Steel.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.lbl_VersionAciers.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.grid_Properties.Visible = True
            Me.img_Profile.Visible = True
            Me.btn_OK.Enabled = True
        Else
            ' With no usable selection, every dependent control is hidden and OK is disabled, so
            ' the dialog cannot be confirmed.
            Me.grid_Steel.Visible = False
            Me.lbl_VersionAciers.Visible = False
            Me.img_ReductionCurve.Visible = False
            Me.grid_Properties.Visible = False
            Me.img_Profile.Visible = False
            Me.btn_OK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each change of the selected profile reruns ShowPRSCatalogue.
    ''' </summary>
    Private Sub lst_PRSCatalogue_Profile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_PRSCatalogue_Profile.SelectedIndexChanged
        ShowPRSCatalogue()
    End Sub

    ''' <summary>
    ''' True only when none of the five dimension boxes carries the "ERROR" Tag set by the
    ''' TextChanged handler.
    ''' </summary>
    Private Function CheckAllData() As Boolean
        Return ((Me.txt_PRSDimensions_Hw.Tag = String.Empty) AndAlso
                (Me.txt_PRSDimensions_Bf.Tag = String.Empty) AndAlso
                (Me.txt_PRSDimensions_Tf.Tag = String.Empty) AndAlso
                (Me.txt_PRSDimensions_Tw.Tag = String.Empty) AndAlso
                (Me.txt_PRSDimensions_Rc.Tag = String.Empty))
    End Function

    ''' <summary>
    ''' One handler serves all five boxes. It validates the text of the box that raised the event
    ''' and, only if the text is accepted, stores the parsed value in MySection and refreshes the
    ''' label, properties and drawing.
    ''' </summary>
    Private Sub txt_PRSDimensions_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PRSDimensions_Rc.TextChanged, txt_PRSDimensions_Tw.TextChanged, txt_PRSDimensions_Tf.TextChanged, txt_PRSDimensions_Hw.TextChanged, txt_PRSDimensions_Bf.TextChanged
        Dim lOk As Boolean = True
        Dim valdouble As Double
        Dim Hw As Double

        ' sender is typed Object, so Name, Text, ForeColor and Tag are resolved at run time; the
        ' box is identified by comparing names.
        Select Case sender.Name

            Case Me.txt_PRSDimensions_Hw.Name
                ' A True result marks rejected input, which is then coloured and reported. lOk
                ' starts True, and GestionErreurTextBox is the only call here that receives it. hw
                ' and bf pass 0 with a maximum from Limits; tf and tw pass a Limits minimum and
                ' maximum; r passes 0 with its upper-limit flags False.
                If ValideSaisieTextBox(sender.Text, True, False, 0, True, True, Limits.MAXHT, kUnitLongueur(2), False, valdouble) Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, Me.err_Calculation, 0, True, False, Limits.MAXHT, True, True, kUnitLongueur(2), False, lOk, "hw", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case Me.txt_PRSDimensions_Bf.Name
                If ValideSaisieTextBox(sender.Text, True, False, 0, True, True, Limits.MAXBF, kUnitLongueur(2), False, valdouble) Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, Me.err_Calculation, 0, True, False, Limits.MAXBF, True, True, kUnitLongueur(2), False, lOk, "bf", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case Me.txt_PRSDimensions_Tf.Name
                If ValideSaisieTextBox(sender.Text, True, True, Limits.MINTF, True, True, Limits.MAXTF, kUnitLongueur(2), False, valdouble) Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, Me.err_Calculation, Limits.MINTF, True, True, Limits.MAXTF, True, True, kUnitLongueur(2), False, lOk, "tf", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case Me.txt_PRSDimensions_Tw.Name
                If ValideSaisieTextBox(sender.Text, True, True, Limits.MINTW, True, True, Limits.MAXTW, kUnitLongueur(2), False, valdouble) Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, Me.err_Calculation, Limits.MINTW, True, True, Limits.MAXTW, True, True, kUnitLongueur(2), False, lOk, "tw", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If

            Case Me.txt_PRSDimensions_Rc.Name
                If ValideSaisieTextBox(sender.Text, True, True, 0, False, False, 0, kUnitLongueur(2), False, valdouble) Then
                    sender.ForeColor = ColorError
                    GestionErreurTextBox(sender, Me.err_Calculation, 0, True, True, 0, False, False, kUnitLongueur(2), False, lOk, "r", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "mm")
                End If
        End Select

        ' After a rejection MySection keeps its previous value. The "ERROR" Tag blocks Add and
        ' stops Leave and Enter from reformatting this box.
        If Not lOk Then
            sender.Tag = "ERROR"
            Me.btn_PRSDimensions_Add.Enabled = False
        Else
            Select Case sender.Name
                Case Me.txt_PRSDimensions_Hw.Name
                    ' H is the total depth: the web height plus two flanges. For example, hw 300
                    ' and tf 10 give H 320.
                    Hw = valdouble
                    MySection.H = Hw + (2.0# * MySection.Tf)
                Case Me.txt_PRSDimensions_Bf.Name
                    MySection.Bf = valdouble
                Case Me.txt_PRSDimensions_Tf.Name
                    ' Hw is read before Tf is overwritten, so the recomputed H keeps the web
                    ' height from before the change. For example, hw 300 with tf going from 10 to
                    ' 12 gives H 324.
                    Hw = MySection.Hw
                    MySection.Tf = valdouble
                    MySection.H = Hw + (2.0# * MySection.Tf)
                Case Me.txt_PRSDimensions_Tw.Name
                    MySection.Tw = valdouble
                Case Me.txt_PRSDimensions_Rc.Name
                    MySection.Rc = valdouble
            End Select

            ' Accepted input clears the error colour, the error icon and the flag.
            sender.ForeColor = ColorOK
            Me.err_Calculation.SetError(CType(sender, Control), String.Empty)
            sender.Tag = String.Empty
            ' Add is enabled only when all five boxes are valid and MySection.SectionIsOK holds.
            Me.btn_PRSDimensions_Add.Enabled = CheckAllData() AndAlso MySection.SectionIsOK
            ' The label joins the five dimensions divided by the length unit factor. It uses CStr
            ' with no fixed format, so 300, 150, 10, 6 and 0 give "PRS 300x150x10x6x0". Add uses
            ' this label as the catalogue key.
            Me.MySection.Etiquette = "PRS " & CStr(MySection.Hw / kUnitLongueur(2)) & "x" & CStr(MySection.Bf / kUnitLongueur(2)) & "x" & CStr(MySection.Tf / kUnitLongueur(2)) &
                                                              "x" & CStr(MySection.Tw / kUnitLongueur(2)) & "x" & CStr(MySection.Rc / kUnitLongueur(2))
            Me.FillProperties()
            Me.img_Profile.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites all five boxes from MySection with one decimal. Any box whose text changes raises
    ''' TextChanged again, so a value with more decimals is stored back as its rounded text.
    ''' </summary>
    Private Sub ShowValuesPRSDimensions()
        Me.txt_PRSDimensions_Hw.Text = Format(MySection.Hw / kUnitLongueur(2), "0.0")
        Me.txt_PRSDimensions_Bf.Text = Format(MySection.Bf / kUnitLongueur(2), "0.0")
        Me.txt_PRSDimensions_Tf.Text = Format(MySection.Tf / kUnitLongueur(2), "0.0")
        Me.txt_PRSDimensions_Tw.Text = Format(MySection.Tw / kUnitLongueur(2), "0.0")
        Me.txt_PRSDimensions_Rc.Text = Format(MySection.Rc / kUnitLongueur(2), "0.0")
    End Sub

    Private Sub txt_PRSDimensions_GotFocusOrClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PRSDimensions_Rc.GotFocus, txt_PRSDimensions_Tw.GotFocus, txt_PRSDimensions_Tf.GotFocus, txt_PRSDimensions_Hw.GotFocus, txt_PRSDimensions_Bf.GotFocus, txt_PRSDimensions_Rc.Click, txt_PRSDimensions_Tw.Click, txt_PRSDimensions_Tf.Click, txt_PRSDimensions_Hw.Click, txt_PRSDimensions_Bf.Click
        ' Typing into a box that was just entered or clicked replaces its whole content.
        sender.SelectAll()
    End Sub

    Private Sub txt_PRSDimensions_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PRSDimensions_Rc.Leave, txt_PRSDimensions_Tw.Leave, txt_PRSDimensions_Tf.Leave, txt_PRSDimensions_Hw.Leave, txt_PRSDimensions_Bf.Leave
        ' Only a valid box is reformatted on leaving; an invalid one keeps its text and error icon
        ' so the fault stays visible.
        If sender.Tag = String.Empty Then
            ShowValuesPRSDimensions()
            sender.SelectAll()
        End If
    End Sub

    Private Sub txt_PRSDimensions_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_PRSDimensions_Rc.KeyPress, txt_PRSDimensions_Tw.KeyPress, txt_PRSDimensions_Tf.KeyPress, txt_PRSDimensions_Hw.KeyPress, txt_PRSDimensions_Bf.KeyPress
        ' Enter reformats only when the box is valid.
        If e.KeyChar = ChrW(Keys.Enter) AndAlso sender.Tag = String.Empty Then
            ShowValuesPRSDimensions()
            sender.SelectAll()
        End If

        ' Escape clears the flag and the error, then restores every box from MySection, which was
        ' not updated by the rejected text.
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.err_Calculation.SetError(CType(sender, Control), String.Empty)
            sender.Tag = String.Empty
            ShowValuesPRSDimensions()
            sender.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Sets the range and profile type before comparing, so the stored section carries both.
    ''' </summary>
    Private Sub btn_PRSDimensions_Add_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PRSDimensions_Add.Click
        MySection.Gamme = "PRS"
        MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions

        Dim trouve As Boolean = False
        ' A duplicate is an entry with both the same label and the same geometry according to
        ' IsTheSameSectionGeometry.
        For Each valeurs As KeyValuePair(Of String, cls_Section) In MyCataloguePRSDimensions
            If (valeurs.Key = Me.MySection.Etiquette) AndAlso (valeurs.Value.IsTheSameSectionGeometry(Me.MySection)) Then
                trouve = True
                Exit For
            End If
        Next

        If Not trouve Then
            ' Stores a new cls_Section built from MySection, not MySection itself.
            Me.MyCataloguePRSDimensions.Add(MySection.Etiquette, New cls_Section(MySection))
            Me.lst_PRSDimensions_Profiles.Items.Add(MySection.Etiquette)
            Me.lst_PRSDimensions_Profiles.ClearSelected()
            ' Selecting the new last item raises SelectedIndexChanged, so ShowPRSDimensions
            ' reloads MySection from the stored entry.
            Me.lst_PRSDimensions_Profiles.SelectedIndex = Me.lst_PRSDimensions_Profiles.Items.Count - 1
            Me.grid_Steel.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.lbl_VersionAciers.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.btn_PRSDimensions_Remove.Enabled = True
            Me.btn_OK.Enabled = True
        Else
            MsgBox(Me.str_Exist, MsgBoxStyle.Information, Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation through Frm_MsgBoxYesNo before removing every selected entry.
    ''' </summary>
    Private Sub btn_PRSDimensions_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PRSDimensions_Remove.Click
        If (Me.lst_PRSDimensions_Profiles.SelectedItems.Count > 0) Then
            Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_Remove
            Frm_MsgBoxYesNo.Text = Me.Text
            Frm_MsgBoxYesNo.Icon = Me.Icon
            If Frm_MsgBoxYesNo.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim lastIndex As Integer = -1
                ' The loop runs from the last selection to the first, so removing an item never
                ' shifts the index of a selection still to be removed. lastIndex ends as the
                ' lowest removed index. For example, with A B C D and B, D selected, D then B are
                ' removed, lastIndex is 1, and C is selected.
                For i As Integer = (Me.lst_PRSDimensions_Profiles.SelectedItems.Count - 1) To 0 Step -1
                    lastIndex = Me.lst_PRSDimensions_Profiles.SelectedIndices(i)
                    Me.MyCataloguePRSDimensions.Remove(CStr(lst_PRSDimensions_Profiles.SelectedItems(i)))
                    Me.lst_PRSDimensions_Profiles.Items.RemoveAt(lastIndex)
                Next

                If lastIndex > -1 AndAlso Me.lst_PRSDimensions_Profiles.Items.Count > lastIndex Then
                    Me.lst_PRSDimensions_Profiles.SelectedIndex = lastIndex
                ElseIf Me.lst_PRSDimensions_Profiles.Items.Count > 0 Then
                    Me.lst_PRSDimensions_Profiles.SelectedIndex = Me.lst_PRSDimensions_Profiles.Items.Count - 1
                End If

                Me.btn_PRSDimensions_Remove.Enabled = Me.lst_PRSDimensions_Profiles.Items.Count > 0
                Me.btn_OK.Enabled = Me.lst_PRSDimensions_Profiles.Items.Count > 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first selected label is the key. MySection is replaced by a new object built from the
    ''' entry stored under that key, and the steel grid, properties and drawing are then refreshed
    ''' from it.
    ''' </summary>
    Private Sub ShowPRSDimensions()
        If (Me.lst_PRSDimensions_Profiles.SelectedIndices.Count > 0) Then
            MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions
            MySection.Gamme = "PRS"
            MySection.Etiquette = CStr(lst_PRSDimensions_Profiles.SelectedItems.Item(0))

            MySection = New cls_Section(MyCataloguePRSDimensions.Item(MySection.Etiquette))

            MAJ_grid_Steel(OptionsDataBase.ChoiceSteel, MySection.AcierNew.Nuance, MySection.AcierNew.Qualite, MySection.AcierNew.Reduction)
            Me.FillProperties()
            Me.img_Profile.Invalidate()
            Me.grid_Steel.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.lbl_VersionAciers.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            Me.grid_Properties.Visible = True
            Me.img_Profile.Visible = True
            Me.btn_PRSDimensions_Remove.Enabled = True
            Me.btn_OK.Enabled = True
        Else
            Me.grid_Steel.Visible = False
            Me.lbl_VersionAciers.Visible = False
            Me.img_ReductionCurve.Visible = False
            Me.grid_Properties.Visible = False
            Me.img_Profile.Visible = False
            Me.btn_PRSDimensions_Remove.Enabled = False
            Me.btn_OK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the section each time the selection in the built-sections list changes.
    ''' </summary>
    Private Sub lst_PRSDimensions_Profiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_PRSDimensions_Profiles.SelectedIndexChanged
        ShowPRSDimensions()
    End Sub

    Private Sub img_ReductionCurve_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_ReductionCurve.Paint
        ' Outside the PriroNor version, and for expert users in it, the curves are always drawn at
        ' the control's current client height and width.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            If InfoPORTAL.lExpert Then
                Me.DrawReductionCurves(e.Graphics, Me.img_ReductionCurve.ClientRectangle.Height, Me.img_ReductionCurve.ClientRectangle.Width)
            Else
                ' For a non-expert user in the PriroNor version, no curve is drawn for S235 and
                ' S275. Every other case draws the curves.
                Select Case MySection.AcierNew.Nuance
                    Case "S235", "S275"
                        'Nothing to display
                    Case Else
                        Me.DrawReductionCurves(e.Graphics, Me.img_ReductionCurve.ClientRectangle.Height, Me.img_ReductionCurve.ClientRectangle.Width)
                End Select
            End If
        Else
            Me.DrawReductionCurves(e.Graphics, Me.img_ReductionCurve.ClientRectangle.Height, Me.img_ReductionCurve.ClientRectangle.Width)
        End If
    End Sub

End Class
