' Lets the user pick a steel section and a steel for it, and keeps the form's panels in step with
' that choice through the shared MySection object and its AcierNew steel record. Choosing a rolled
' series fills the profile list and selects its first entry, which runs ShowRolledProfile.
' ShowRolledProfile loads the section data, then fills the delivery grid, the steel grid and the
' property grid, and repaints the drawing. Selecting a steel row copies that steel's data from
' NewSteelBase into MySection.AcierNew and refreshes the properties. In PriroNor mode for
' non-expert users, an S235 or S275 steel disables btn_OK and shows the tecom labels and link
' instead.
Partial Public Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

#Region "ATTRIBUTES DECLARATION"

    ''' <summary>
    ''' Height given to each property row; the grid-height formula in FillProperties uses the same
    ''' value, 21, as a literal.
    ''' </summary>
    Private Const ROWHEIGHT As Integer = 21

    'les paramètres d'affichage

#End Region


#Region "SUBROUTINES"
    'Procédure responsable des remplissages des propriétés du profil
    Private Sub FillProperties()
        ' iRow is always the row just added, so each entry of tab_Contents maps to one row in
        ' order.
        Dim i, iRow As Integer
        Dim tmpString As String

        ' The grid is rebuilt from scratch on every call because SelectionChanged,
        ' ShowRolledProfile and others call this repeatedly.
        grid_Properties.Rows.Clear()

        ' The position i in tab_Contents decides which property goes in the row, so that array
        ' must keep the order the Select Case expects; any index above 24 gets a label with an
        ' empty value.
        For i = 0 To tab_Contents.GetUpperBound(0)
            grid_Properties.Rows.Add()
            iRow = grid_Properties.Rows.Count - 1
            grid_Properties.Rows(iRow).Height = ROWHEIGHT

            ' Column 0 holds the label, and the cases below append a unit suffix to it; column 1
            ' gets tmpString after the Select.
            grid_Properties(0, iRow).Value = tab_Contents(i)
            tmpString = String.Empty


            ' Cases 2 to 4 are left blank when fy is imposed, because the steel then comes from
            ' StockFy rather than a grid row.
            Select Case i

                Case 0
                    'Nom du profil
                    tmpString = MySection.Etiquette

                Case 1
                    'Type de profil
                    tmpString = CType(lst_TypeOfProfile.SelectedItem, String)

                Case 2
                    'Nuance
                    If chk_FyImposed.Checked = False Then
                        tmpString = MySection.AcierNew.Nuance
                    Else
                        tmpString = String.Empty
                    End If

                Case 3
                    'Qualité
                    If chk_FyImposed.Checked = False Then
                        tmpString = MySection.AcierNew.Qualite
                    Else
                        tmpString = String.Empty
                    End If

                Case 4
                    'Courbe de réduction
                    If chk_FyImposed.Checked = False Then
                        tmpString = MySection.AcierNew.Reduction
                    Else
                        tmpString = String.Empty
                    End If

                ' Rows 5 and 11 are bold section headings with no value, since tmpString stays
                ' empty.
                Case 5, 11
                    grid_Properties(0, iRow).Style.Font = FontBold

                Case 6
                    'Largeur
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(2) & "]"
                    ' Lengths are multiplied by 1000 and shown with one decimal: Bf = 0.15 is
                    ' shown as "150.0".
                    tmpString = Format(MySection.Bf * 1000, "0.0")

                Case 7
                    'Épaisseur de semelle
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(2) & "]"
                    tmpString = Format(MySection.Tf * 1000, "0.0")

                Case 8
                    'Hauteur
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(2) & "]"
                    tmpString = Format(MySection.Hw * 1000, "0.0")

                Case 9
                    'Épaisseur d'âme
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(2) & "]"
                    tmpString = Format(MySection.Tw * 1000, "0.0")

                Case 10
                    'Congés de raccordement
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(2) & "]"
                    tmpString = Format(MySection.Rc * 1000, "0.0")

                Case 12
                    'Limite élastique
                    grid_Properties(0, iRow).Value &= " [MPa]"
                    ' fy is shown only when a steel is selected or imposed; otherwise the value
                    ' cell stays empty.
                    If MySection.AcierNew.Nuance <> String.Empty OrElse chk_FyImposed.Checked = True Then
                        'Acier Userdefined
                        MySection.AcierNew.lUser = chk_FyImposed.Checked
                        If MySection.AcierNew.lUser = True Then
                            'MAJ de Fy0 pour avoir la bonne limite fy
                            MySection.AcierNew.FyImpose = StockFy
                        End If
                        ' LimiteFy is divided by 1e6 and rounded to an integer: 355000000 gives
                        ' "355".
                        tmpString = Format(MySection.LimiteFy / 1000000.0#, "0")
                    End If

                Case 13
                    'Masse linéique
                    grid_Properties(0, iRow).Value &= " [kg/m]"
                    ' A is scaled by 7850 to give the kg/m value: A = 0.01 gives "78.50".
                    tmpString = Format(MySection.A * 7850.0#, "0.00")

                Case 14
                    'Section totale
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^2]"
                    ' Areas are multiplied by 10000: A = 0.0053 gives "53.00".
                    tmpString = Format(MySection.A * 10000.0#, "0.00")

                Case 15
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^2]"
                    tmpString = Format(MySection.Avy * 10000.0#, "0.00")

                Case 16
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^2]"
                    ' Unlike the other properties, Avz depends on the building parameter Eta.
                    tmpString = Format(MySection.Avz(MyBatiment.Parameters.Eta) * 10000.0#, "0.00")

                Case 17
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^4]"
                    ' Second moments are multiplied by 1e8 and rounded: Iyy = 8.356e-5 gives
                    ' "8356".
                    tmpString = Format(MySection.Iyy * 100000000.0#, "0")

                Case 18
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^4]"
                    tmpString = Format(MySection.Izz * 100000000.0#, "0")

                Case 19
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^3]"
                    ' Section moduli are multiplied by 1e6: Wely = 5.571e-4 gives "557.1".
                    tmpString = Format(MySection.Wely * 1000000.0#, "0.0")

                Case 20
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^3]"
                    tmpString = Format(MySection.Welz * 1000000.0#, "0.0")

                Case 21
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^3]"
                    tmpString = Format(MySection.Wply * 1000000.0#, "0.0")

                Case 22
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^3]"
                    tmpString = Format(MySection.Wplz * 1000000.0#, "0.0")

                Case 23
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^4]"
                    tmpString = Format(MySection.It * 100000000.0#, "0.00")

                Case 24
                    grid_Properties(0, iRow).Value &= " [" & tabUnitLongueur(1) & "^6]"
                    ' The warping constant is multiplied by 1e12 and rounded to an integer.
                    tmpString = Format(MySection.Iw * 1000000000000.0#, "0")

            End Select

            grid_Properties(1, iRow).Value = tmpString
        Next i

        grid_Properties.ClearSelection()
        ' Shows only as many whole rows as fit above img_Profile, capped at RowCount. For a 300 px
        ' gap: (300 - 18) / 21 = 13.4, floored to 13; with 25 rows, Min gives 13, so the height is
        ' 13 * 21 + 3 = 276.
        grid_Properties.Height = Math.Min(Math.Floor((img_Profile.Location.Y - grid_Properties.Location.Y - 18) / 21.0#), grid_Properties.RowCount) * 21 + 3

        ' Repainting runs DrawSectionProfile, which redraws the section for the new values.
        img_Profile.Invalidate()

    End Sub
    'Procédure responsable du remplissage de la grille des conditions de livraison
    Private Sub Fill_DeliveryConditions(ByVal MySerie As String, ByVal MyProfile As String)
        Dim i As Integer

        'effacement de la grille
        grid_Delivery.Rows.Clear()

        'Remplissage de la grille:
        Dim iLigne As Integer = 0
        ' IDelivery is zero-based, so i - 1 maps the 1..nbDelivery loop onto it; a flag of 1 means
        ' the condition applies to this profile.
        For i = 1 To MyNewCatalogue.nbDelivery

            If MyNewCatalogue.Series(MySerie).Profiles(MyProfile).IDelivery(i - 1) = 1 Then
                grid_Delivery.Rows.Add()
                iLigne += 1
                ' Column 0 numbers the shown conditions 1, 2, 3 and so on, counting only the rows
                ' added, not the catalogue index i.
                grid_Delivery.Item(0, iLigne - 1).Value = CType(iLigne, String)
                ' Each Delivery entry is indexed by ILangueDelivery to pick the text in the
                ' current language.
                grid_Delivery.Item(1, iLigne - 1).Value = MyNewCatalogue.Delivery(i - 1)(ILangueDelivery)
                grid_Delivery.Item(1, iLigne - 1).Selected = False
            End If
        Next i

        grid_Delivery.Columns(1).CellTemplate.Style.WrapMode = DataGridViewTriState.True
    End Sub
    Private Sub lst_Rolled_Serie_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_Rolled_Serie.SelectedIndexChanged
        'Procédure qui est lancée lorsque l'on change de série profilés laminés, elle remplit la liste des profils
        If Me.lst_Rolled_Serie.SelectedItems.Count > 0 Then
            Dim MyProfile As KeyValuePair(Of String, cls_Section)
            Dim MyGamme As strucGamme

            'effacement de la liste de choix des profils
            lst_Rolled_Profiles.Items.Clear()

            'Remplissage de la liste des profils laminés associés à une série
            MyGamme = MyNewCatalogue.Series(CType(lst_Rolled_Serie.SelectedItems(0), String))

            ' Profiles are listed in the series' enumeration order; when
            ' OptionsDataBase.lSoftLimited is off, every profile is listed.
            For Each MyProfile In MyGamme.Profiles

                If MyProfile.Value.lSoftCompatible OrElse Not OptionsDataBase.lSoftLimited Then
                    'ajout du profil dans la base si celui-ci est compatible (ou qu'il n'y a rien de filtré dans la base)

                    lst_Rolled_Profiles.Items.Add(MyProfile.Value.Etiquette)

                End If

            Next


            ' Gamme is stored before a profile is chosen, so MySection names the new series even
            ' if the filtered list ends up empty.
            MySection.Gamme = CType(lst_Rolled_Serie.SelectedItems(0), String)
            If lst_Rolled_Profiles.Items.Count > 0 Then
                ' After Clear the index is -1, so setting it to 0 always raises
                ' lst_Rolled_Profiles_SelectedIndexChanged and shows the first profile.
                lst_Rolled_Profiles.SelectedIndex = 0
            End If

        End If
    End Sub
    Private Sub lst_Rolled_Profiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Rolled_Profiles.SelectedIndexChanged
        'Procédure responsable de l'affichage du profil laminé sélectionné dans la liste
        ShowRolledProfile()
    End Sub
    Private Sub ShowRolledProfile()
        'Affichage du profil laminé sélectionné dans la liste

        If lst_Rolled_Profiles.SelectedIndices.Count > 0 Then

            ' Type, series and label must be set before TransfertFromNewBase, which loads the
            ' section data for them; MyRelatedProfile receives its ByRef result.
            MySection.TypeOfProfile = enu_TypeOfProfile.Rolled
            MySection.Gamme = CType(lst_Rolled_Serie.SelectedItems(0), String)
            MySection.Etiquette = CType(lst_Rolled_Profiles.SelectedItems(0), String)

            Dim MyRelatedProfile As Boolean
            MySection.TransfertFromNewBase(MyRelatedProfile)

            'Recherche et affichage des aciers possibles
            Fill_DeliveryConditions(MySection.Gamme, MySection.Etiquette)

            ' The current steel is passed so MAJ_grid_Steel can reselect it in the rebuilt list if
            ' it is still offered; otherwise the first row is selected.
            MAJ_grid_Steel(OptionsDataBase.ChoiceSteel, MySection.AcierNew.Nuance, MySection.AcierNew.Qualite, MySection.AcierNew.Reduction)

            'Affichage des propriétés du profil laminé:
            FillProperties()

            img_Profile.Invalidate()

            ' In expert mode with fy imposed, the steel grid, its version label and the
            ' reduction-curve picture stay hidden, because the steel is not chosen from the grid.
            grid_Steel.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            lbl_VersionAciers.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            lbl_Delivery.Visible = True
            grid_Delivery.Visible = True

            grid_Properties.Visible = True
            img_Profile.Visible = True

            ' PriroNor rule: for a non-expert user, S235 and S275 block OK and show the tecom
            ' notice; Exit Sub skips the reset just below, which would otherwise re-enable OK.
            If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor AndAlso Not InfoPORTAL.lExpert Then
                If MySection.AcierNew.Nuance = "S235" OrElse MySection.AcierNew.Nuance = "S275" Then
                    btn_OK.Enabled = False
                    lbl_tecom1.Visible = True
                    lbl_tecom2.Visible = True
                    lnk_tecom.Visible = True
                    Exit Sub
                End If
            End If

            btn_OK.Enabled = True

            lbl_tecom1.Visible = False
            lbl_tecom2.Visible = False
            lnk_tecom.Visible = False

        Else

            ' With no profile selected, every detail panel is hidden, but OK stays enabled.
            grid_Steel.Visible = False
            lbl_VersionAciers.Visible = False
            img_ReductionCurve.Visible = False
            lbl_Delivery.Visible = False
            grid_Delivery.Visible = False

            grid_Properties.Visible = False
            img_Profile.Visible = False

            lbl_tecom1.Visible = False
            lbl_tecom2.Visible = False
            lnk_tecom.Visible = False
            btn_OK.Enabled = True
        End If
    End Sub

    Private Sub UpdateSize_grid_Steel()

        ' The grid grows with its rows up to NBLIGNESTEELMAX rows. With a header of 20 and
        ' HEIGHSTEEL of 14, three rows give 20 + 3 * 14 + 2 = 64.
        If grid_Steel.RowCount <= NBLIGNESTEELMAX Then
            grid_Steel.Height = grid_Steel.ColumnHeadersHeight + grid_Steel.RowCount * HEIGHSTEEL + 2
        Else
            grid_Steel.Height = grid_Steel.ColumnHeadersHeight + NBLIGNESTEELMAX * HEIGHSTEEL + 2
        End If

    End Sub
    ''' <summary>
    ''' lNewGrade and lNewQualite say whether this row starts a new grade or quality group; repeated
    ''' grade and quality values are kept in the cells but drawn in the background colour, so each
    ''' group shows its label once.
    ''' </summary>
    Private Sub AddLigneTableauAcier(ByVal MySteel As strucAcierLocal, ByVal lNewGrade As Boolean, ByVal lNewQualite As Boolean)

        grid_Steel.Rows.Add()
        ' RowCount after Add is one past the new row's index, hence every iLigne - 1 below.
        Dim iLigne As Integer = grid_Steel.RowCount

        grid_Steel.Rows(iLigne - 1).Height = 14

        grid_Steel.Item(col_Steel_Grade.Index, iLigne - 1).Value = MySteel.Nuance
        If lNewGrade Then
            grid_Steel.Item(col_Steel_Grade.Index, iLigne - 1).Style.ForeColor = ColorGrade
        Else
            grid_Steel.Item(col_Steel_Grade.Index, iLigne - 1).Style.ForeColor = grid_Steel.BackgroundColor
        End If

        grid_Steel.Item(col_Steel_Quality.Index, iLigne - 1).Value = MySteel.Qualite
        ' A new grade also re-shows the quality, even if the quality text matches the row above;
        ' HISTAR qualities get their own colour.
        If lNewGrade Or lNewQualite Then
            If MySteel.Qualite = "HISTAR" Then
                grid_Steel.Item(col_Steel_Quality.Index, iLigne - 1).Style.ForeColor = ColorGridHI
            Else
                grid_Steel.Item(col_Steel_Quality.Index, iLigne - 1).Style.ForeColor = Drawing.SystemColors.ControlText
            End If
        Else
            grid_Steel.Item(col_Steel_Quality.Index, iLigne - 1).Style.ForeColor = grid_Steel.BackgroundColor
        End If

        grid_Steel.Item(col_Steel_Curve.Index, iLigne - 1).Value = MySteel.Reduc
        grid_Steel.Item(col_Steel_Curve.Index, iLigne - 1).Style.ForeColor = Drawing.SystemColors.ControlText

        ' The first three columns get the warning background when the steel is not compatible with
        ' the profile.
        For k As Integer = 0 To 2
            If MySteel.lAvailable Then
                grid_Steel(k, iLigne - 1).Style.BackColor = Me.grid_Steel.BackgroundColor
            Else
                grid_Steel(k, iLigne - 1).Style.BackColor = ColorNotCompatible
            End If
        Next

    End Sub
    Private Function SteelIsToDisplay(ByVal MySection As cls_Section, _
                                      ByVal MyNuance As String, _
                                      ByVal MyQualite As String, _
                                      ByVal MyReduction As String, _
                                      ByVal MyChoiceAcier As EnuChoiceAcier, _
                                      ByRef lIsNuanceCompatibleProfile As Boolean) As Boolean
        'fonction déterminant si un acier doit être affiché ou pas dans la fenêtre


        'Déclaration des variables locales
        Dim Eptot As Double = Math.Max(MySection.Tf, MySection.Tw)
        ' lIsNuanceCompatibleProfile is returned ByRef so the caller can mark and filter rows
        ' without repeating the compatibility test.
        Dim lIsNuanceBaseAcier, lFlagPlage As Boolean
        Dim stBase As Integer

        lFlagPlage = True

        ' iBase = 1 marks a base steel; StIndex links the steel to the profile's standard list.
        lIsNuanceBaseAcier = (NewSteelBase.Grades(MyNuance).Qualites(MyQualite).ReductionCurv(MyReduction).iBase = 1)
        stBase = NewSteelBase.Grades(MyNuance).Qualites(MyQualite).ReductionCurv(MyReduction).StIndex

        Select Case MySection.TypeOfProfile

            Case enu_TypeOfProfile.Rolled
                ' For rolled profiles, CorIndStd maps the steel's standard index to a 1-based slot
                ' in the profile's IStandard flags, and a flag of 1 means compatible.
                lIsNuanceCompatibleProfile = (MySection.IStandard(MyNewCatalogue.CorIndStd(stBase) - 1) = 1)

            Case enu_TypeOfProfile.Welded_Catalogue, enu_TypeOfProfile.Welded_Dimensions
                'Assemblé soudé: directement les aciers S275 S355 S460
                Select Case stBase
                    ' For welded profiles, compatibility depends only on the steel's standard
                    ' index.
                    Case 1, 2, 3
                        'S275 S355 S460
                        lIsNuanceCompatibleProfile = True
                    Case Else
                        lIsNuanceCompatibleProfile = False
                End Select

        End Select


        'On fait le tri en fonction du choix des aciers  
        Select Case MyChoiceAcier
            Case EnuChoiceAcier.AllSteel
                lFlagPlage = True
            Case EnuChoiceAcier.BaseAndStandardSteels
                lFlagPlage = (lIsNuanceBaseAcier OrElse lIsNuanceCompatibleProfile)
            Case EnuChoiceAcier.BaseIfNoStandardSteel
                ' This reduces to compatible or base, the same test as BaseAndStandardSteels; base
                ' steels are dropped later, in MAJ_grid_Steel, when any compatible steel exists.
                lFlagPlage = (lIsNuanceCompatibleProfile OrElse (lIsNuanceBaseAcier AndAlso lIsNuanceCompatibleProfile = False))
            Case EnuChoiceAcier.BaseSteelOnly
                lFlagPlage = lIsNuanceBaseAcier
            Case EnuChoiceAcier.StandardSteelOnly
                lFlagPlage = lIsNuanceCompatibleProfile
        End Select

        Dim lfiltre_par_epMax As Boolean

        ' With lNoSteelLowThick on, a steel is kept only if the thicker of flange and web does not
        ' exceed its EpMax: Tf = 0.02 and Tw = 0.012 give 0.02, which is rejected when EpMax is
        ' 0.016.
        If OptionsDataBase.lNoSteelLowThick Then
            lfiltre_par_epMax = IsSmallerOrEqual(Eptot, NewSteelBase.Grades(MyNuance).Qualites(MyQualite).ReductionCurv(MyReduction).EpMax)
        Else
            lfiltre_par_epMax = True
        End If

        Return lFlagPlage And lfiltre_par_epMax

    End Function
    ''' <summary>
    ''' The wanted steel arrives by value, so it stays fixed even if grid_Steel_SelectionChanged
    ''' rewrites MySection.AcierNew while rows are cleared and added.
    ''' </summary>
    Private Sub MAJ_grid_Steel(ByVal MyChoiceAcier As EnuChoiceAcier, _
                               ByVal MyNuance As String, _
                               ByVal MyQualite As String, _
                               ByVal MyReduction As String)

        'Déclaration des variables locales
        Dim MyPreviousNuance, MyPreviousQualite As String
        Dim i, IndexSteel, CurrentRow As Integer
        Dim lNewNuance, lNewQualite, lIsNuanceCompatibleProfile As Boolean

        Dim MyList As New List(Of strucAcierLocal)
        Dim MySteel As strucAcierLocal

        Dim lFirstCompatible As Boolean = False

        ' The nested loops keep all rows of one grade, and all rows of one quality within it, next
        ' to each other; AddLigneTableauAcier's label hiding relies on that order.
        For Each MyGradePair As KeyValuePair(Of String, strucGrade) In NewSteelBase.Grades
            For Each MyQualitePair As KeyValuePair(Of String, strucQualite) In MyGradePair.Value.Qualites
                For Each MyReducPair As KeyValuePair(Of String, strucReduction) In MyQualitePair.Value.ReductionCurv

                    If SteelIsToDisplay(MySection, MyGradePair.Key, MyQualitePair.Key, MyReducPair.Key, MyChoiceAcier, lIsNuanceCompatibleProfile) Then

                        MySteel.Nuance = MyGradePair.Key
                        MySteel.Qualite = MyQualitePair.Key
                        MySteel.Reduc = MyReducPair.Key
                        MySteel.lAvailable = lIsNuanceCompatibleProfile

                        MyList.Add(MySteel)
                        If lIsNuanceCompatibleProfile Then
                            ' lFirstCompatible records whether at least one listed steel is
                            ' compatible with the profile.
                            lFirstCompatible = True
                        End If

                    End If

                Next
            Next

        Next
        MyPreviousNuance = String.Empty
        MyPreviousQualite = String.Empty

        IndexSteel = -1
        CurrentRow = -1

        grid_Steel.Rows.Clear()
        For i = 0 To MyList.Count - 1

            ' In BaseIfNoStandardSteel mode, incompatible base steels are skipped only when a
            ' compatible steel exists, so base steels appear only as a fallback.
            If Not (MyChoiceAcier = EnuChoiceAcier.BaseIfNoStandardSteel AndAlso Not MyList(i).lAvailable AndAlso lFirstCompatible) Then

                ' The comparison is with the last row actually added, not with MyList(i - 1), so
                ' skipped entries do not break the grouping.
                lNewNuance = MyList(i).Nuance <> MyPreviousNuance
                lNewQualite = MyList(i).Qualite <> MyPreviousQualite

                AddLigneTableauAcier(MyList(i), lNewNuance, lNewQualite)

                MyPreviousNuance = MyList(i).Nuance
                MyPreviousQualite = MyList(i).Qualite

                ' CurrentRow counts only the grid rows added, so IndexSteel is a grid row index
                ' and not a list index.
                CurrentRow += 1

                If MyList(i).Nuance = MyNuance AndAlso MyList(i).Qualite = MyQualite AndAlso MyList(i).Reduc = MyReduction Then
                    IndexSteel = CurrentRow
                End If
            End If
        Next

        If grid_Steel.RowCount > 0 Then
            grid_Steel.ClearSelection()
            ' If the previous steel is no longer offered, the first row is selected. Either way
            ' the selection raises grid_Steel_SelectionChanged, which loads that steel into
            ' MySection.
            If IndexSteel = -1 Then
                grid_Steel.Rows(0).Selected = True
            Else
                grid_Steel.Rows(IndexSteel).Selected = True
            End If
        End If

        UpdateSize_grid_Steel()

        'l'insertion des lignes provoque l'effacement de l'image: C'est pourquoi il faut la remettre 
        img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked) AndAlso grid_Steel.RowCount > 0

    End Sub
    Private Sub grid_Steel_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Steel.SelectionChanged

        Dim i, IndexRow As Integer

        ' The Nothing check guards against a selected row whose grade cell holds no value.
        If grid_Steel.SelectedRows.Count > 0 AndAlso grid_Steel(Me.col_Steel_Grade.Index, grid_Steel.SelectedRows(0).Index).Value IsNot Nothing Then


            IndexRow = grid_Steel.SelectedRows(0).Index

            With MySection.AcierNew

                'Maj des composants de cls_Section: des nuances et informations redondantes avec lbase

                .Nuance = CType(grid_Steel(col_Steel_Grade.Index, IndexRow).Value, String)
                .Qualite = CType(grid_Steel(col_Steel_Quality.Index, IndexRow).Value, String)
                .Reduction = CType(grid_Steel(col_Steel_Curve.Index, IndexRow).Value, String)

                .EpMax = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).EpMax
                .iBase = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).iBase
                .iStandard = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).StIndex

                ' The ranges are cleared before copying so the previous steel's Plages do not pile
                ' up with the new ones.
                .Plages.Clear()

                For i = 0 To NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).Plages.Count - 1
                    .Plages.Add(NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).Plages(i))
                Next
            End With

            ' Same PriroNor rule as in ShowRolledProfile, applied here when only the steel
            ' changes.
            If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor AndAlso Not InfoPORTAL.lExpert AndAlso _
               (MySection.AcierNew.Nuance = "S235" OrElse MySection.AcierNew.Nuance = "S275") Then
                'Catalogue Prironor non valide avec les aciers S235 et S275: voir note LTBN Annexe 7.7
                btn_OK.Enabled = False
                lbl_tecom1.Visible = True
                lbl_tecom2.Visible = True
                lnk_tecom.Visible = True
            Else
                btn_OK.Enabled = True

                lbl_tecom1.Visible = False
                lbl_tecom2.Visible = False
                lnk_tecom.Visible = False
            End If

            img_ReductionCurve.Visible = Not (InfoPORTAL.lExpert AndAlso chk_FyImposed.Checked)
            img_ReductionCurve.Invalidate()

        Else
            ' With no usable selection the steel is emptied and OK is disabled until a row is
            ' chosen.
            With MySection.AcierNew
                .Nuance = String.Empty
                .Qualite = String.Empty
                .Reduction = String.Empty
            End With

            lbl_tecom1.Visible = False
            lbl_tecom2.Visible = False
            lnk_tecom.Visible = False

            img_ReductionCurve.Visible = False
            btn_OK.Enabled = False
        End If

        'MAJ du panneau des propriétés avec la nouvelle nuance
        FillProperties()

    End Sub
    ''' <summary>
    ''' The scale is computed twice: the first pass fits the bare section and gives CRed, which
    ''' turns the label offset into section units for margins on all four sides; the second pass
    ''' fits the enlarged box.
    ''' </summary>
    Private Sub Update_ParametresAffichage(ByVal sWi As Single, ByVal sHi As Single, ByRef sDecalF As Single)
        'Procédure permettant d'actualiser les paramètres d'affichage pour une zone d'affichage de taille: sWi et sHi
        'Ces nouveaux paramètres sont contenus dans la variable MyParAff de type struc_Affichage
        'sDecalF sert au dessin pour décaller les étiquettes en dessous du profil

        'Définition d'un décalage d'étiquettes
        sDecalF = CType(DecalLabel / 2000.0#, Single)

        'Calcul d'une échelle temporaire:
        MyParAff = GetParametresAffichage(-MySection.Bf / 2.0#, -MySection.H / 2.0#, MySection.Bf, MySection.H, sWi, sHi)

        'Calcul des extrémités du profil pour l'affichage en incluant le décalage du texte
        Dim MaxX As Single = CType(MySection.Bf / 2.0# + 2 * DecalLabel / MyParAff.CRed, Single)
        ' Example: Bf = 0.2, DecalLabel = 10 and CRed = 1000 give a margin of 2 * 10 / 1000 =
        ' 0.02, so MinX = -0.12, MaxX = 0.12 and the width is 0.24.
        Dim MinX As Single = CType(-MySection.Bf / 2.0# - 2 * DecalLabel / MyParAff.CRed, Single)
        Dim MinY As Single = CType(-MySection.H / 2.0# - 2 * DecalLabel / MyParAff.CRed, Single)
        Dim MaxY As Single = CType(MySection.H / 2.0# + 2 * DecalLabel / MyParAff.CRed, Single)

        'Calcul des paramètres d'affichage définitifs
        MyParAff = GetParametresAffichage(MinX, MinY, MaxX - MinX, MaxY - MinY, sWi, sHi)

    End Sub
    ''' <summary>
    ''' PAINT sur un picturebox différent du workspace: fenêtre tampon créée temporairement...
    ''' </summary>
    Public Sub DrawSectionProfile(ByVal MyGr As Graphics, ByVal Img As PictureBox)
        'Intermédiaire de dessin du profil
        Dim H, W, SDecalF As Single

        ' The scale is rebuilt from the picture's current client size on every paint, so resizing
        ' needs only a repaint.
        W = CType(Img.ClientRectangle.Width, Single)
        H = CType(Img.ClientRectangle.Height, Single)

        'Mise à jour des paramètres d'affichage MyParAff et décalage des étiquettes SDecalF
        Update_ParametresAffichage(W, H, SDecalF)

        ' The imposed-fy state is synced again just before drawing, as in FillProperties, so the
        ' drawing uses the fy of the checkbox's current state.
        MySection.AcierNew.lUser = chk_FyImposed.Checked
        If MySection.AcierNew.lUser = True Then
            'MAJ de Fy0 pour avoir la bonne limite fy
            MySection.AcierNew.FyImpose = StockFy
        End If

        ' DrawSection takes the height before the width.
        MySection.DrawSection(MyGr, H, W, MyParAff)

    End Sub
    Private Sub img_Profile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_Profile.Paint
        ' FillProperties and ShowRolledProfile call Invalidate on img_Profile to reach this
        ' handler.
        DrawSectionProfile(e.Graphics, img_Profile)
    End Sub
    Private Sub lst_PRSCatalogue_Serie_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_PRSCatalogue_Serie.SelectedIndexChanged
        'Procédure qui est lancée lorsque l'on change de série de profilés reconstitués soudés PRS, elle remplit la liste des profils
        If Me.lst_PRSCatalogue_Serie.SelectedItems.Count > 0 Then
            Dim MyProfile As KeyValuePair(Of String, cls_Section)
            Dim MySerie As SeriePRS

            'effacement de la liste de choix des profils
            lst_PRSCatalogue_Profile.Items.Clear()

            'Remplissage de la liste des profils PRS associés à une série
            MySerie = CataloguePRS(CType(lst_PRSCatalogue_Serie.SelectedItem, String))

            ' Unlike the rolled list, PRS profiles are listed by dictionary key, with no
            ' compatibility filter.
            For Each MyProfile In MySerie.PRS

                lst_PRSCatalogue_Profile.Items.Add(MyProfile.Key)

            Next

            If lst_PRSCatalogue_Profile.Items.Count > 0 Then
                ' Selecting index 0 after Clear always raises lst_PRSCatalogue_Profile's
                ' SelectedIndexChanged event for the first profile.
                lst_PRSCatalogue_Profile.SelectedIndex = 0
            End If
        End If
    End Sub

#End Region


End Class
