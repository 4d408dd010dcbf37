' Runs a dialog for choosing a section's profile type, profile and steel, reading the current
' choice from the form's Tag and writing the new one back into it. On Load, TransfertData parses
' Tag into MyOldSection and copies the building's welded-by-dimensions catalogue into
' MyCataloguePRSDimensions. InitialiseDefault and GestionLangue then set up the controls and their
' text, the three Initialise_ routines fill the lists, and SelectedProfile selects the stored
' profile and builds MySection from MyOldSection. OK calls UpdateData, which writes MySection into
' Tag with the same six-field layout TransfertData reads and copies the working catalogue back
' into MyBatiment. Cancel only closes, so Tag and the building catalogue stay as they were.
Partial Public Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

    Private Const FYCTICM As Double = 235
    Private Const FYGarledor As Double = 355


    Private Sub InitialiseDefault()
        lst_TypeOfProfile.Items.Clear()
        lst_TypeOfProfile.Items.Add("Rolled")
        ' The item order must match enu_TypeOfProfile, because SelectedProfile sets SelectedIndex
        ' from TypeOfProfile and the SelectedIndexChanged handler compares the index with the
        ' enum. When only "Rolled" is added, Load has already forced a non-rolled type back to
        ' Rolled, so the index stays in range.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK OrElse
                InfoPORTAL.lExpert Then
            lst_TypeOfProfile.Items.Add("Welded (in Catalogue)")
            lst_TypeOfProfile.Items.Add("Welded (by Dimensions)")
        End If

        lbl_PRSDimensions_Hw_Unit.Text = tabUnitLongueur(enu_UnitLongueur.mm)
        lbl_PRSDimensions_Bf_Unit.Text = tabUnitLongueur(enu_UnitLongueur.mm)
        lbl_PRSDimensions_Tw_Unit.Text = tabUnitLongueur(enu_UnitLongueur.mm)
        lbl_PRSDimensions_Tf_Unit.Text = tabUnitLongueur(enu_UnitLongueur.mm)
        lbl_PRSDimensions_Rc_Unit.Text = tabUnitLongueur(enu_UnitLongueur.mm)


        ' Non-experts never see the imposed fy controls, and the steel grid is moved up into the
        ' space of the reduction curve image. Experts get either the grid or the fy box, depending
        ' on whether the stored steel had an imposed value.
        If InfoPORTAL.lExpert = False Then
            grid_Steel.Top = img_ReductionCurve.Top
            chk_FyImposed.Checked = False
            ' Reads MyOldSection.AcierNew, so TransfertData must have run before this method.
            MySection.AcierNew.lUser = False
            rtxt_fy.Visible = False
            txt_fy.Visible = False
            lbl_fy_Unit.Visible = False
        Else
            chk_FyImposed.Checked = MyOldSection.AcierNew.lUser
            grid_Steel.Visible = Not chk_FyImposed.Checked
            lbl_VersionAciers.Visible = Not chk_FyImposed.Checked
            img_ReductionCurve.Visible = Not chk_FyImposed.Checked
            rtxt_fy.Visible = chk_FyImposed.Checked
            txt_fy.Visible = chk_FyImposed.Checked
            lbl_fy_Unit.Visible = chk_FyImposed.Checked
            txt_fy.Text = Format(MyOldSection.AcierNew.FyImpose, "0")
        End If

        ' FyImpose = 0 means no imposed value was stored. The field then starts at FYCTICM (235)
        ' for ELNEVIK and at FYGarledor (355) otherwise.
        If MyOldSection.AcierNew.FyImpose = 0 Then
            If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK Then
                StockFy = FYCTICM
            Else
                StockFy = FYGarledor
            End If
        Else
            StockFy = MyOldSection.AcierNew.FyImpose
        End If
        ' StockFy replaces the text formatted just above, so the box shows either the stored
        ' FyImpose or one of the two start constants.
        txt_fy.Text = StockFy


        Dim lIsExpert As Boolean
        ' Each call fills a version structure in OptionsDataBase from a database file; the labels
        ' below read those structures.
        ExtraireVersionFormatBtBase(RepPORTAL.DataBase & "\AM_HRProfiles.bdb", _
                                    OptionsDataBase.VersionBaseProfiles, _
                                    lIsExpert)

        ExtraireVersionFormatBtBase(RepPORTAL.DataBase & "\" & ROOTFILESTEELS & ".bdb", _
                                    OptionsDataBase.VersionBaseAciers, _
                                    lIsExpert)

        ' Indice is padded to two digits, so an Indice of 3 shows as "03" after the year and a
        ' hyphen.
        lbl_VersionProfiles.Text = "v. " & OptionsDataBase.VersionBaseProfiles.Year & "-" & Format(OptionsDataBase.VersionBaseProfiles.Indice, "00")

        lbl_VersionAciers.Text = "v. " & OptionsDataBase.VersionBaseAciers.Year & "-" & Format(OptionsDataBase.VersionBaseAciers.Indice, "00")

        lnk_tecom.Text = "sections.support@profiles.example"

    End Sub

    ''' <summary>
    ''' Fills the dictionary from the #FRMSECTIONNEW block of the language file, and later from the
    ''' #ERRORMESSAGES block. A key missing from a block makes the dictionary lookup throw. The
    ''' empty Catch then skips every assignment after that key in the same Try, and those controls
    ''' and strings keep their earlier text.
    ''' </summary>
    Private Sub GestionLangue()

        'Lecture du fichier des messages utilisés pour les libellés
        Dim tab_Maitre As New Dictionary(Of String, String)
        Dim Lines As cls_LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, _
        "#FRMSECTIONNEW")
        Lines.CreationBloc(tab_Maitre)

        'Section load
        Try
            Text = tab_Maitre("PROFILE")

            btn_Cancel.Text = tab_Maitre("CANCEL")

            grp_Rolled.Text = tab_Maitre("GRPROLLED")
            grp_TypeOfProfile.Text = tab_Maitre("TYPEOFPROFILE")
            ' Replaces the items created in InitialiseDefault under the same condition, so this
            ' must run after InitialiseDefault or the indexes 1 and 2 would not exist.
            lst_TypeOfProfile.Items(0) = tab_Maitre("ROLLED")
            If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK OrElse
                InfoPORTAL.lExpert Then

                lst_TypeOfProfile.Items(1) = tab_Maitre("WELDED") & " (" & tab_Maitre("CATALOGUE") & ")"
                lst_TypeOfProfile.Items(2) = tab_Maitre("WELDED") & " (" & tab_Maitre("DIMENSIONS") & ")"

            End If

            btn_PRSDimensions_Remove.Text = tab_Maitre("BTNREMOVE")
            lbl_Delivery.Text = tab_Maitre("DELIVERY")
            lbl_Rolled_Serie.Text = tab_Maitre("SERIE")
            lbl_Rolled_Number.Text = tab_Maitre("PROFILE")


            'Section print properties
            grp_PRSDimensions_Geometry.Text = tab_Maitre("GEOMETRY")
            tip_Calculation.SetToolTip(btn_PRSDimensions_Add, tab_Maitre("ADD"))
            tip_Calculation.SetToolTip(btn_PRSDimensions_Remove, tab_Maitre("REMOVE"))
            ' Clearing the box and inserting the second letter after a negative
            ' SelectionCharOffset lowers that letter by 3 pixels. The symbol then reads as a base
            ' letter with a subscript, here b with f. The same pattern follows for tf, hw, tw and
            ' fy.
            rtxt_PRSDimensions_bf.Text = String.Empty
            rtxt_PRSDimensions_bf.SelectedText = "b"
            rtxt_PRSDimensions_bf.SelectionCharOffset = -3
            rtxt_PRSDimensions_bf.SelectedText = "f"

            rtxt_PRSDimensions_tf.Text = String.Empty
            rtxt_PRSDimensions_tf.SelectedText = "t"
            rtxt_PRSDimensions_tf.SelectionCharOffset = -3
            rtxt_PRSDimensions_tf.SelectedText = "f"

            rtxt_PRSDimensions_Hw.Text = String.Empty
            rtxt_PRSDimensions_Hw.SelectedText = "h"
            rtxt_PRSDimensions_Hw.SelectionCharOffset = -3
            rtxt_PRSDimensions_Hw.SelectedText = "w"

            rtxt_PRSDimensions_tw.Text = String.Empty
            rtxt_PRSDimensions_tw.SelectedText = "t"
            rtxt_PRSDimensions_tw.SelectionCharOffset = -3
            rtxt_PRSDimensions_tw.SelectedText = "w"

            ' Only entries 0, 2, 3, 4, 5 and 11 of tab_Contents receive text here.
            tab_Contents(0) = tab_Maitre("NAME")
            tab_Contents(2) = tab_Maitre("GRADE")
            tab_Contents(3) = tab_Maitre("QUALITY")
            tab_Contents(4) = tab_Maitre("CURVE")
            tab_Contents(5) = tab_Maitre("GEOMETRY")
            tab_Contents(11) = tab_Maitre("PROPERTIES")

            grp_PRSCatalogue.Text = tab_Maitre("GRPPRS") & " " & tab_Maitre("CATALOGUE")
            lbl_PRSCatalogue_Serie.Text = tab_Maitre("SERIE")
            lbl_PRSCatalogue_Profile.Text = tab_Maitre("PROFILE")
            grp_PRSDimensions.Text = tab_Maitre("GRPPRS") & " " & tab_Maitre("DIMENSIONS")
            lbl_PRSDimensions_Profile.Text = tab_Maitre("PROFILE")
            grp_Steel.Text = tab_Maitre("STEEL")
            col_Steel_Grade.HeaderText = tab_Maitre("GRADE")
            col_Steel_Quality.HeaderText = tab_Maitre("QUALITY")
            col_Steel_Curve.HeaderText = tab_Maitre("CURVE")

            'Linguistique Fy
            rtxt_fy.Text = String.Empty
            rtxt_fy.SelectedText = "f"
            rtxt_fy.SelectionCharOffset = -3
            rtxt_fy.SelectedText = "y"

            str_Exist = tab_Maitre("EXIST")
            str_Remove = tab_Maitre("MSGREMOVE")
            str_NotCompatible = tab_Maitre("UNCOMPATIBLE")
            chk_FyImposed.Text = tab_Maitre("IMPOSED")
            str_Tecom1 = tab_Maitre("TECOM1")
            str_Tecom2 = tab_Maitre("TECOM2")

        Catch ex As Exception
        Finally
            ' Emptied so the same dictionary can take the error-message block below without
            ' duplicate keys.
            tab_Maitre.Clear()
        End Try

        ' Set after the Try, so if a lookup failed these use whatever str_Tecom1 and str_Tecom2
        ' already held.
        lbl_tecom1.Text = str_Tecom1 & "."
        lbl_tecom2.Text = str_Tecom2 & ":"

        'Charge Erreurs
        Lines = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        Lines.CreationBloc(tab_Maitre)

        Try
            str_Default = tab_Maitre("DEFAULTPROFILE")
            str_ERRVALEUR = tab_Maitre("ERRVALEUR")
            str_ERRVALNUM = tab_Maitre("ERRVALNUM")
            str_ERRVALHLIM = tab_Maitre("ERRVALHLIM")
            str_ERRVALINT = tab_Maitre("ERRVALINT")
        Catch EX As Exception
        Finally
            tab_Maitre.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Type is selected first, then series, then profile, each in its own pass.
    ''' Welded-by-dimensions profiles have no series, so the first Select skips them.
    ''' </summary>
    Private Sub SelectedProfile()

        lst_TypeOfProfile.SelectedIndex = MyOldSection.TypeOfProfile

        Select Case MyOldSection.TypeOfProfile
            Case enu_TypeOfProfile.Rolled
                lst_Rolled_Serie.SelectedItem = MyOldSection.Gamme
            Case enu_TypeOfProfile.Welded_Catalogue
                lst_PRSCatalogue_Serie.SelectedItem = MyOldSection.Gamme
        End Select

        Select Case MyOldSection.TypeOfProfile
            Case enu_TypeOfProfile.Rolled
                lst_Rolled_Profiles.SelectedItem = MyOldSection.Etiquette
            Case enu_TypeOfProfile.Welded_Catalogue
                lst_PRSCatalogue_Profile.SelectedItem = MyOldSection.Etiquette
            Case enu_TypeOfProfile.Welded_Dimensions
                lst_PRSDimensions_Profiles.SelectedItem = MyOldSection.Etiquette
        End Select

        MAJ_grid_Steel(OptionsDataBase.ChoiceSteel, _
                       MyOldSection.AcierNew.Nuance, _
                       MyOldSection.AcierNew.Qualite, _
                       MyOldSection.AcierNew.Reduction)

        ' MySection is rebuilt from MyOldSection only after the list and grid selections are made.
        ' Its properties are then shown and the profile drawing is asked to repaint.
        MySection = New cls_Section(MyOldSection)
        FillProperties()
        img_Profile.Invalidate()

    End Sub

    Private Sub TransfertData()

        Dim myEnumerator As IEnumerator(Of KeyValuePair(Of String, cls_Section))
        ' The building catalogue is copied entry by entry into new cls_Section objects, and the
        ' dialog edits only this working set. UpdateData copies it back, and only on OK.
        MyCataloguePRSDimensions.Clear()
        myEnumerator = MyBatiment.CataloguePRSDimensions.GetEnumerator()
        While myEnumerator.MoveNext()
            With myEnumerator.Current
                MyCataloguePRSDimensions.Add(.Key, New cls_Section(.Value))
            End With
        End While

        Dim lDummy As Boolean

        'Mise à jour du profil
        Dim str_Tag As String
        Dim typeProfilePosition As String
        ' Tag holds six fields split by SEPARATOR_OPERATION: profile type, label, grade, quality,
        ' reduction and imposed fy, with nothing after the last. Each step takes the text before
        ' the next separator and then drops it. Any missing separator before the last field makes
        ' IndexOf return -1, and Substring then throws.
        str_Tag = Me.Tag
        typeProfilePosition = str_Tag.Substring(0, str_Tag.IndexOf(SEPARATOR_OPERATION))
        ' The type field is text and is converted to the enum by assignment. For example, "1"
        ' gives the value 1 of enu_TypeOfProfile.
        MyOldSection.TypeOfProfile = typeProfilePosition
        str_Tag = str_Tag.Substring(str_Tag.IndexOf(SEPARATOR_OPERATION) + 1)
        MyOldSection.Etiquette = (str_Tag.Substring(0, _
                                   str_Tag.IndexOf(SEPARATOR_OPERATION)))
        ' The series is the label up to its first space, so "PRS 1032x200x16x6x0" gives "PRS". A
        ' label without a space makes Substring throw.
        MyOldSection.Gamme = MyOldSection.Etiquette.Substring(0, _
                                               MyOldSection.Etiquette.IndexOf(" "))

        str_Tag = str_Tag.Substring(str_Tag.IndexOf(SEPARATOR_OPERATION) + 1)
        MyOldSection.AcierNew.Nuance = str_Tag.Substring(0, _
                                                         str_Tag.IndexOf(SEPARATOR_OPERATION))
        str_Tag = str_Tag.Substring(str_Tag.IndexOf(SEPARATOR_OPERATION) + 1)
        MyOldSection.AcierNew.Qualite = str_Tag.Substring(0, _
                                                         str_Tag.IndexOf(SEPARATOR_OPERATION))
        str_Tag = str_Tag.Substring(str_Tag.IndexOf(SEPARATOR_OPERATION) + 1)
        MyOldSection.AcierNew.Reduction = str_Tag.Substring(0, _
                                                         str_Tag.IndexOf(SEPARATOR_OPERATION))
        str_Tag = str_Tag.Substring(str_Tag.IndexOf(SEPARATOR_OPERATION) + 1)

        ' An empty grade is how UpdateData marks a user-imposed fy. That case starts a fresh steel
        ' object that keeps only the fy value, while a named grade keeps grade, quality and
        ' reduction and refreshes the rest through MAJ_Info.
        If MyOldSection.AcierNew.Nuance = String.Empty Then
            MyOldSection.AcierNew = New Cls_SteelNew
            ' CDbl here and CStr in UpdateData both use the current culture, so the decimal
            ' separator written is the one read back.
            MyOldSection.AcierNew.FyImpose = CDbl(str_Tag)
            MyOldSection.AcierNew.lUser = True
        Else
            MyOldSection.AcierNew.FyImpose = CDbl(str_Tag)
            MyOldSection.AcierNew.lUser = False
            MyOldSection.AcierNew.MAJ_Info()
        End If

        Dim lCompatible As Boolean = True

        ' Non-rolled sections fall back to the default rolled section only for PriroNor users who
        ' are not experts. TypeOfProfile itself is kept, so the same test in Load still sees the
        ' original type.
        If MyOldSection.TypeOfProfile <> enu_TypeOfProfile.Rolled AndAlso _
            VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor AndAlso _
                InfoPORTAL.lExpert = False Then
            lCompatible = False
        End If

        ' The default rolled section replaces the stored one, and a fresh steel object replaces
        ' the stored steel.
        If lCompatible = False Then
            MyOldSection.Gamme = DEFAULTS.Gamme
            MyOldSection.Etiquette = DEFAULTS.Section
            MyOldSection.TransfertFromNewBase(lDummy)
            MyOldSection.AcierNew = New Cls_SteelNew
        Else
            Select Case MyOldSection.TypeOfProfile
                Case enu_TypeOfProfile.Rolled
                    MyOldSection.TransfertFromNewBase(lDummy)
                Case enu_TypeOfProfile.Welded_Catalogue
                    MyOldSection.TransfertFromCataloguePRS()
                Case enu_TypeOfProfile.Welded_Dimensions
                    MyOldSection.TransfertFromCataloguePRSDimensions(MyCataloguePRSDimensions)
            End Select
        End If

    End Sub

    Private Sub frm_SectionNew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' lBuild stays True for the whole setup below and is cleared only at the end of Load.
        lBuild = True

        InitialiseNewCatalogue(FilePORTAL.SectionsNew, _
                        MyNewCatalogue)

        ' The first two letters of the interface language, upper-cased, are looked up in the
        ' catalogue's language list. For example, "fr-FR" gives "FR". If it is absent, "EN" is
        ' tried, and otherwise the first language, index 0, is used.
        If MyNewCatalogue.Langues.IndexOf(InfoPORTAL.Langue.Substring(0, 2).ToUpper) >= 0 Then
            ILangueDelivery = MyNewCatalogue.Langues.IndexOf(InfoPORTAL.Langue.Substring(0, 2).ToUpper)
        ElseIf MyNewCatalogue.Langues.IndexOf("EN") >= 0 Then
            ILangueDelivery = MyNewCatalogue.Langues.IndexOf("EN")
        Else
            ILangueDelivery = 0
        End If


        ' Order matters here: TransfertData fills MyOldSection, InitialiseDefault reads its steel,
        ' and GestionLangue renames the list items InitialiseDefault created.
        TransfertData()
        InitialiseDefault()
        GestionLangue()

        ' Runs after GestionLangue so the message uses the loaded texts. TypeOfProfile is switched
        ' to Rolled only now, after TransfertData has already loaded the default rolled section
        ' for this case.
        If MyOldSection.TypeOfProfile <> enu_TypeOfProfile.Rolled AndAlso _
            VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor AndAlso _
               InfoPORTAL.lExpert = False Then

            MsgBox(str_NotCompatible & ". " _
                   & str_Default & ".", MsgBoxStyle.Critical, Me.Text)
            MyOldSection.TypeOfProfile = enu_TypeOfProfile.Rolled
        End If

        hlp_Calculation.HelpNamespace = FilePORTAL.Help

        'Initialisation des listes de types de profils

        Initialise_RolledCatalogue()
        Initialise_PRSDimensions()
        Initialise_PRSCatalogue()

        ' Selecting index 0 first runs the change handler for Rolled. SelectedProfile then moves
        ' the selection to the stored type.
        lst_TypeOfProfile.SelectedIndex = 0

        SelectedProfile()
        img_Expert.Visible = InfoPORTAL.lExpert
        chk_FyImposed.Visible = InfoPORTAL.lExpert
        lBuild = False

    End Sub

#Region "Profils Standards"

    ''' <summary>
    ''' A series is listed only if it has at least one profile and, when
    ''' OptionsDataBase.lSoftLimited is set, at least one of its profiles is lSoftCompatible. Exit
    ''' While leaves only the inner loop over profiles, and the scan goes on with the next series.
    ''' </summary>
    Private Sub Initialise_RolledCatalogue()

        Dim lSerieOK As Boolean
        lst_Rolled_Serie.Items.Clear()

        Dim myEnumerator As IEnumerator(Of KeyValuePair(Of String, strucGamme))
        Dim myEnumerator_Section As IEnumerator(Of KeyValuePair(Of String, cls_Section))

        myEnumerator = MyNewCatalogue.Series.GetEnumerator()
        While myEnumerator.MoveNext()

            lSerieOK = False
            With myEnumerator.Current
                If .Value.Profiles.Count > 0 Then
                    myEnumerator_Section = .Value.Profiles.GetEnumerator()
                    While myEnumerator_Section.MoveNext()
                        With myEnumerator_Section.Current
                            If .Value.lSoftCompatible OrElse _
                               OptionsDataBase.lSoftLimited = False Then

                                lSerieOK = True
                                Exit While
                            End If
                        End With
                    End While
                End If

            End With

            If lSerieOK Then
                lst_Rolled_Serie.Items.Add(myEnumerator.Current.Key)
            End If

        End While

        If lst_Rolled_Serie.Items.Count > 0 Then
            lst_Rolled_Serie.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region "Profils reconstitués soudés PRS"

    Private Sub Initialise_PRSCatalogue()

        ' The welded groups take the position of grp_Rolled, so the three groups overlap. The
        ' change handler then shows only one of them.
        grp_PRSCatalogue.Left = grp_Rolled.Left
        grp_PRSCatalogue.Top = grp_Rolled.Top

        lst_PRSCatalogue_Serie.Items.Clear()
        Dim myEnumerator As IEnumerator(Of KeyValuePair(Of String, SeriePRS))
        myEnumerator = CataloguePRS.GetEnumerator()
        While myEnumerator.MoveNext()
            With myEnumerator.Current
                lst_PRSCatalogue_Serie.Items.Add(.Key)
            End With
        End While

        If CataloguePRS.Count > 0 Then
            lst_PRSCatalogue_Serie.SelectedIndex = 0
        End If

    End Sub

    Private Sub Initialise_PRSDimensions()

        grp_PRSDimensions.Top = grp_Rolled.Top
        grp_PRSDimensions.Left = grp_Rolled.Left

        lst_PRSDimensions_Profiles.Items.Clear()
        Dim myEnumerator As IEnumerator(Of KeyValuePair(Of String, cls_Section))
        myEnumerator = MyCataloguePRSDimensions.GetEnumerator()
        While myEnumerator.MoveNext()
            With myEnumerator.Current
                lst_PRSDimensions_Profiles.Items.Add(.Key)
            End With
        End While

        If lst_PRSDimensions_Profiles.Items.Count > 0 Then
            lst_PRSDimensions_Profiles.SelectedIndex = 0
        End If

    End Sub

#End Region

    Private Sub UpdateData()

        Dim myEnumerator As IEnumerator(Of KeyValuePair(Of String, cls_Section))

        'Mise à jour du profil
        If InfoPORTAL.lExpert Then
            MySection.AcierNew.lUser = chk_FyImposed.Checked
        End If

        MyBatiment.CataloguePRSDimensions.Clear()
        myEnumerator = MyCataloguePRSDimensions.GetEnumerator()
        While myEnumerator.MoveNext()
            With myEnumerator.Current
                MyBatiment.CataloguePRSDimensions.Add(.Key, New cls_Section(.Value))
            End With
        End While


        ' For an imposed fy, the grade, quality and reduction fields are written empty.
        ' TransfertData reads an empty grade back as a user-imposed steel. The field order must
        ' stay the same as the order TransfertData parses.
        If MySection.AcierNew.lUser Then
            'Mise à jour de Tag
            Me.Tag = CInt(MySection.TypeOfProfile) & SEPARATOR_OPERATION & _
                    MySection.Etiquette & SEPARATOR_OPERATION & _
                     String.Empty & SEPARATOR_OPERATION & _
                     String.Empty & SEPARATOR_OPERATION & _
                     String.Empty & SEPARATOR_OPERATION & _
                     CStr(MySection.AcierNew.FyImpose)
        Else
            Me.Tag = CInt(MySection.TypeOfProfile) & SEPARATOR_OPERATION & _
                     MySection.Etiquette & SEPARATOR_OPERATION & _
                     MySection.AcierNew.Nuance & SEPARATOR_OPERATION & _
                     MySection.AcierNew.Qualite & SEPARATOR_OPERATION & _
                     MySection.AcierNew.Reduction & SEPARATOR_OPERATION & _
                     CStr(MySection.AcierNew.FyImpose)
        End If

    End Sub

    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        UpdateData()
        Me.Close()

    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click

        Me.Close()

    End Sub

    Private Sub lst_TypeOfProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_TypeOfProfile.SelectedIndexChanged

        grp_Rolled.Visible = False
        grp_PRSCatalogue.Visible = False
        grp_PRSDimensions.Visible = False

        ' All three groups are hidden first, so exactly one is visible after any valid index.
        Select Case sender.SelectedIndex
            Case enu_TypeOfProfile.Rolled
                'Gamme
                grp_Rolled.Visible = True

                ShowRolledProfile()

            Case enu_TypeOfProfile.Welded_Catalogue

                grp_PRSCatalogue.Visible = True
                ShowPRSCatalogue()

            Case enu_TypeOfProfile.Welded_Dimensions

                grp_PRSDimensions.Visible = True

                ' For welded by dimensions, MySection becomes a new section built from the
                ' selected catalogue entry. With nothing selected, a default plate section is used
                ' whose sizes are the name's millimetres in metres: 1032 becomes 1.032, 200
                ' becomes 0.2, 16 becomes 0.016, 6 becomes 0.006, and the last value is 0.
                If lst_PRSDimensions_Profiles.SelectedItems.Count > 0 Then
                    MySection = New cls_Section(MyCataloguePRSDimensions(lst_PRSDimensions_Profiles.SelectedItems(0)))
                Else
                    MySection = New cls_Section("PRS", "PRS 1032x200x16x6x0", 1.032, 0.2, 0.016, 0.006, 0)
                End If

                ShowValuesPRSDimensions()
                ShowPRSDimensions()

        End Select


        img_Profile.Invalidate()

    End Sub

End Class
