' Lets the user edit the wind parameters of the current building. On load, captions come from the
' language file, MyVent is filled from the building's wind data, and every control is then
' populated from MyVent. Text boxes are locked or unlocked, and panels are shown or moved,
' depending on whether the French national annex applies. Three owner-painted buttons switch
' between the general, sides and calculation-note panels. They share the state dictionaries
' lBtnSelected and lBtnTouched with the paint handler. The load order matters because later steps
' read fields and data set by earlier ones.
Imports Elnevik_Analys2D_PTP
Imports System.Math


Partial Public Class Frm_MeteoVentNewGeneral
    Inherits System.Windows.Forms.Form


#Region "Declaration des etiquettes et textbox, etc ..."

#End Region

#Region "Initialisations"

    ''' <summary>
    ''' GestionLangue must run first because it sets strZone and strRegion, which the combo-filling
    ''' methods use. TransfertData must precede InitialisationFenetre because every displayed value
    ''' is read from MyVent.
    ''' </summary>
    Private Sub Frm_MeteoVentNewGeneral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GestionLangue()
        TransfertData()
        InitialisationFenetre()

    End Sub

    Private Sub TransfertData()

        ' Every display method after this point reads MyVent, not MyBatiment.VentN, so this call
        ' decides what the form shows.
        MyVent.TransfertFrom(MyBatiment.VentN)

    End Sub

    ''' <summary>
    ''' Initialisation de la langue (Récupération des captions, etc ...)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GestionLangue()

        Dim MyLine As New Dictionary(Of String, String)
        ' The lookups below expect CreationBloc to have filled MyLine with the keys of the
        ' "#FRMMETEOVENT" block of the language file.
        Dim lm As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMMETEOVENT")

        lm.CreationBloc(MyLine)
        ' A missing key throws at that line, so every caption after it keeps its designer text and
        ' only one error message is shown.
        Try
            Me.Text = MyLine("TITLE")
            btn_OK.Text = MyLine("BTNOK")
            btn_Cancel.Text = MyLine("BTNCANCEL")
            Btn_GeneralN.Text = MyLine("GENERAL")
            Btn_PignonA.Text = MyLine("SIDES")
            Btn_NdC.Text = MyLine("CSHEET")

            etq_BaseVitesseVent.Text = MyLine("BASEVB0")
            etq_RegionVent.Text = MyLine("REGIONVENT")
            etq_CoefSaison.Text = MyLine("CSEASON")
            etq_Orientation.Text = MyLine("ORIENTATION")
            etq_ZoneCoefDir.Text = MyLine("ZONEFNA")
            opt_ReductionCorrelation.Text = MyLine("REDCORRELATION")
            opt_CdirEgal1.Text = MyLine("CDIR1")
            etq_CoefDirection.Text = MyLine("CDIR")
            etq_CategorieTerrain.Text = MyLine("TERRAINCATEGORY")
            etq_Orography.Text = MyLine("OROGRAPHY")
            etq_GableA.Text = MyLine("PIGNON") & " A"
            ' The label for the second gable is numbered with the building's last gable index
            ' rather than a fixed letter. The same applies to the long sides with
            ' IndiceDernierLongPan.
            etq_GableX.Text = MyLine("PIGNON") & " " & MyBatiment.IndiceDernierPignon
            etq_LongPan1.Text = MyLine("LONGPAN") & " 1"
            etq_LongPanN.Text = MyLine("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            etq_Turbulence.Text = MyLine("TURBULENCEFACT")
            etq_NdC_Parameters.Text = MyLine("OPTIONSNDC")
            chk_Parameters.Text = MyLine("PARAMETERS")
            chk_PortalActions.Text = MyLine("PORTALACTIONS")
            chk_DrawZones.Text = MyLine("DRAWFIGURES")
            btn_Edit.Text = MyLine("EDITNDC")

            chk_LongPan1.Text = MyLine("WINDLONGPAN") & " 1"
            chk_LongPanN.Text = MyLine("WINDLONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            chk_PignonA.Text = MyLine("WINDPIGNON") & " A"
            chk_PignonX.Text = MyLine("WINDPIGNON") & " " & MyBatiment.IndiceDernierPignon

            ' These strings are kept in fields rather than on controls because
            ' RemplirComboRegionVent and RemplirComboZoneCoefDir build their items from them
            ' later.
            strZone = MyLine("ZONE")
            strRegion = MyLine("REGION")
            strLongPan = MyLine("LONGPAN")
            strPignon = MyLine("PIGNON")

            lbl_Frequence.Text = MyLine("FREQUENCY")
            rbtn_ValeursParDefaut.Text = MyLine("DEFAULTVALUES")
            rbtn_ValeursSaisies.Text = MyLine("USERVALUES")
            lbl_DirectionLong.Text = MyLine("DIRECTIONLONG")
            lbl_DirectionTrans.Text = MyLine("DIRECTIONTRANS")

        Catch Ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            ' The dictionary is cleared in the Finally block whether reading succeeded or failed;
            ' the captions have already been copied to the controls.
            MyLine.Clear()
        End Try

    End Sub

    Private Sub InitialisationFenetre()

        hlp_Vent.HelpNamespace = FilePORTAL.Help

        Me.Icon = Frm_PortalPlus.Icon
        ' lBuild stays True until the end of this method, which marks the period in which controls
        ' are filled by code rather than by the user.
        lBuild = True

        ClrBackG = Pan_Main.BackColor
        ClrBackG = Color.White
        Pan_Main.BackColor = ClrBackG
        ClrFond = Me.BackColor
        FontBase = etq_Orography.Font.Name
        FontSize = etq_Orography.Font.Size
        ' lFrenchNA drives the terrain category lists, the visibility of the region and
        ' orientation panels, and which boxes are read-only.
        lFrenchNA = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)

        ' The dictionaries must exist before the next lines index lBtnSelected and before the
        ' button paint handler reads both dictionaries.
        IntialiseDictionnaries()

        AffType = Enu_Affichage.General
        ' The General tab is shown first, so its flag is set for the owner-drawn paint to draw it
        ' as selected.
        lBtnSelected(Btn_GeneralN.Name) = True
        AffichageTabEnCours()

        ' This runs before the combos are filled so that owner drawing and the DrawItem handler
        ' are in place when items are added.
        InitialiseStyle()
        RemplirComboRegionVent()
        RemplirComboZoneCoefDir()
        ' Index 0 is only a placeholder; AfficheOneSide in InitialiseValeurs then selects each
        ' side's stored category.
        RemplirComboCategorieTerrain(cmb_CategoriePignonA, lFrenchNA, 0)
        RemplirComboCategorieTerrain(cmb_CategoriePignonX, lFrenchNA, 0)
        RemplirComboCategorieTerrain(cmb_CategorieLongPan1, lFrenchNA, 0)
        RemplirComboCategorieTerrain(cmb_CategorieLongPanN, lFrenchNA, 0)

        InitialiseValeurs()
        ' This runs after InitialiseValeurs because it locks boxes that InitialiseValeurs has just
        ' filled.
        InitialiseObjetFrenchNA()

        InitialisationErrorsProviders()
        ' The edit button is enabled only when the base wind speed is strictly positive, so a zero
        ' speed disables it.
        MAJ_BoutonEdition()

        lBuild = False

    End Sub

    Private Sub InitialisationErrorsProviders()

        PrepareErreurTextBox(Err_CSeason, txt_CoefSaison, False)
        PrepareErreurTextBox(Err_COroLongpan1, txt_OrographyLongPan1, False)
        PrepareErreurTextBox(Err_COroLongPanN, txt_OrographyLongPanN, False)
        PrepareErreurTextBox(Err_COroPignonA, txt_OrographyPignonA, False)
        PrepareErreurTextBox(Err_COroPignonX, txt_OrographyPignonX, False)
        PrepareErreurTextBox(Err_CDirLongPan1, txt_CDirLongPan1, False)
        PrepareErreurTextBox(Err_CDirLongPanN, txt_CDirLongPanN, False)
        PrepareErreurTextBox(Err_CDirPignonA, txt_CDirPignonA, False)
        PrepareErreurTextBox(Err_CDirPignonX, txt_CDirPignonX, False)
        PrepareErreurTextBox(Err_CTurbLongPan1, txt_CoefTurbulenceLongPan1, False)
        PrepareErreurTextBox(Err_CTurbLongPanN, txt_CoefTurbulenceLongPanN, False)
        PrepareErreurTextBox(Err_CTurbPignonA, txt_CoefTurbulencePignonA, False)
        PrepareErreurTextBox(Err_CTurbPignonX, txt_CoefTurbulencePignonX, False)
        PrepareErreurTextBox(Err_Orientation, txt_Orientation, False)

    End Sub

    ''' <summary>
    ''' Initialisation of wind parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialiseValeurs()

        txt_CoefSaison.Text = GetStringInUnit(MyVent.CoefSeason, enu_TypeVariable.SansDimension, 3, 2, False)
        txt_Orientation.Text = GetStringInUnit(MyVent.OrientationBatiment, enu_TypeVariable.SansDimension, 3, 2, False)
        txt_BaseVitesseVent.Text = GetStringInUnit(MyVent.VitesseBase, enu_TypeVariable.SansDimension, 3, 1, False)
        ' The two radio buttons receive opposite values of lFrequenceUser, so exactly one of them
        ' is checked.
        opt_ReductionCorrelation.Checked = MyVent.lRedLackCorrelation
        rbtn_ValeursParDefaut.Checked = Not MyVent.lFrequenceUser
        rbtn_ValeursSaisies.Checked = MyVent.lFrequenceUser

        ' This must follow the line above because InitialiseFrequences branches on
        ' MyVent.lFrequenceUser.
        InitialiseFrequences()

        opt_CdirEgal1.Checked = MyVent.lCdir1Imposed

        chk_DrawZones.Checked = OptionsNDCVent.lDrawFiguresCpe
        chk_Parameters.Checked = OptionsNDCVent.lParameters
        chk_PortalActions.Checked = OptionsNDCVent.lActionsPortals
        chk_LongPan1.Checked = OptionsNDCVent.lLongPan1
        chk_LongPanN.Checked = OptionsNDCVent.lLongPanN
        chk_PignonA.Checked = OptionsNDCVent.lPignonA
        chk_PignonX.Checked = OptionsNDCVent.lPignonX

        ' Side indices are 0 for gable A, 1 for the last gable, 2 for long side 1 and 3 for the
        ' last long side. They index the per-side arrays of MyVent.
        AfficheOneSide(0, cmb_CategoriePignonA, txt_OrographyPignonA, txt_CDirPignonA, txt_Z0PignonA, txt_ZMinPignonA, txt_kRPignonA, txt_CoefTurbulencePignonA)
        AfficheOneSide(1, cmb_CategoriePignonX, txt_OrographyPignonX, txt_CDirPignonX, txt_Z0PignonX, txt_ZMinPignonX, txt_KrPignonX, txt_CoefTurbulencePignonX)
        AfficheOneSide(2, cmb_CategorieLongPan1, txt_OrographyLongPan1, txt_CDirLongPan1, txt_Z0LongPan1, txt_ZMinLongPan1, txt_KRLongPan1, txt_CoefTurbulenceLongPan1)
        AfficheOneSide(3, cmb_CategorieLongPanN, txt_OrographyLongPanN, txt_CDirLongPanN, txt_Z0LongPanN, txt_ZMinLongPanN, txt_KRLongPanN, txt_CoefTurbulenceLongPanN)

    End Sub

    Private Sub InitialiseFrequences()

        ' Unless the user chose their own frequencies, the stored values are replaced by the
        ' computed defaults each time the window opens or the default values are chosen.
        If Not MyVent.lFrequenceUser Then

            ' Each frequency is sqrt(d) / (0.1 * h), where d is the building dimension parallel to
            ' the wind and h is the maximum height. For example, d = 25 and h = 10 give 5 / 1 = 5.
            ' If h is 0, Double division yields Infinity rather than an exception.
            Dim HauteurMax As Double = VentHauteurMax(MyBatiment)
            Dim Dimension As Double

            ' A wind angle of 0 gives the longitudinal dimension, and an angle of 90 gives the
            ' transversal one.
            Dimension = DimensionBatParalleleVent(MyBatiment, 0)
            MyVent.FrequenceLongitudinal = Sqrt(Dimension) / (0.1 * HauteurMax)

            Dimension = DimensionBatParalleleVent(MyBatiment, 90)
            MyVent.FrequenceTransversal = Sqrt(Dimension) / (0.1 * HauteurMax)

        End If

        txt_FrequenceLong.Text = GetStringInUnit(MyVent.FrequenceLongitudinal, enu_TypeVariable.SansDimension, 4, 3, False)
        txt_FrequenceTrans.Text = GetStringInUnit(MyVent.FrequenceTransversal, enu_TypeVariable.SansDimension, 4, 3, False)

        ' Computed default frequencies are read-only; frequencies entered by the user stay
        ' editable.
        If Not MyVent.lFrequenceUser Then
            VerrouilleTxtBox(txt_FrequenceLong)
            VerrouilleTxtBox(txt_FrequenceTrans)
        Else
            DeVerrouilleTxtBox(txt_FrequenceLong)
            DeVerrouilleTxtBox(txt_FrequenceTrans)
        End If

    End Sub

    Private Sub InitialiseObjetFrenchNA()

        Pan_OrientationFrenchNA.Visible = lFrenchNA
        Pan_RegionVent.Visible = lFrenchNA

        If lFrenchNA Then

            ' Under the French annex, the direction and turbulence coefficients and the base speed
            ' are displayed here but cannot be edited.
            VerrouilleTxtBox(txt_CDirPignonA)
            VerrouilleTxtBox(txt_CoefTurbulencePignonA)

            VerrouilleTxtBox(txt_BaseVitesseVent)

            VerrouilleTxtBox(txt_CDirPignonX)
            VerrouilleTxtBox(txt_CoefTurbulencePignonX)

            VerrouilleTxtBox(txt_CDirLongPan1)
            VerrouilleTxtBox(txt_CoefTurbulenceLongPan1)

            VerrouilleTxtBox(txt_CDirLongPanN)
            VerrouilleTxtBox(txt_CoefTurbulenceLongPanN)

        Else

            ' Outside the French annex the base speed box stays editable and takes the season
            ' coefficient box's colour so that it looks like the other input boxes.
            txt_BaseVitesseVent.BackColor = txt_CoefSaison.BackColor

        End If

        If lFrenchNA Then

        Else

            ' The hidden region panel's Top is reused so the controls below move up into the freed
            ' space. Each control is placed 3 pixels below the previous one.
            Pan_VitesseBase.Top = Pan_RegionVent.Top
            Pan_CoefSaison.Top = Pan_VitesseBase.Top + Pan_VitesseBase.Height + 3

            opt_ReductionCorrelation.Top = Pan_CoefSaison.Top + Pan_CoefSaison.Height + 3

            lbl_Frequence.Top = opt_ReductionCorrelation.Top + opt_ReductionCorrelation.Height + 3
            rbtn_ValeursParDefaut.Top = lbl_Frequence.Top
            rbtn_ValeursSaisies.Top = rbtn_ValeursParDefaut.Top + rbtn_ValeursParDefaut.Height + 3

            lbl_DirectionLong.Top = rbtn_ValeursSaisies.Top + rbtn_ValeursSaisies.Height + 3
            txt_FrequenceLong.Top = lbl_DirectionLong.Top
            lbl_DirectionLong_Unit.Top = lbl_DirectionLong.Top
            lbl_DirectionTrans.Top = lbl_DirectionLong.Top + lbl_DirectionLong.Height + 3
            txt_FrequenceTrans.Top = lbl_DirectionTrans.Top
            lbl_DirectionTrans_Unit.Top = lbl_DirectionTrans.Top

        End If

    End Sub

    ''' <summary>
    ''' Initialisation des Dictionnaires utilisés pour le controle de saisie et l'affichage des boutons
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IntialiseDictionnaries()

        lBtnSelected = New Dictionary(Of String, Boolean)   ' Dictionnaire permettant de savoir si le bouton correspondant est Selectionné
        lBtnTouched = New Dictionary(Of String, Boolean)    ' Dictionnaire permettant de savoir si le bouton est survolé

        lBtnSelected.Add(Btn_PignonA.Name, False)
        lBtnSelected.Add(Btn_NdC.Name, False)
        lBtnSelected.Add(Btn_GeneralN.Name, False)

        lBtnTouched.Add(Btn_PignonA.Name, False)
        lBtnTouched.Add(Btn_NdC.Name, False)
        lBtnTouched.Add(Btn_GeneralN.Name, False)

        ' lSaisieOK is keyed by text box Name, and every entry starts True, so the values loaded
        ' from MyVent count as valid input.
        lSaisieOK = New Dictionary(Of String, Boolean)

        lSaisieOK.Add(txt_CDirLongPan1.Name, True)
        lSaisieOK.Add(txt_CDirLongPanN.Name, True)
        lSaisieOK.Add(txt_CDirPignonA.Name, True)
        lSaisieOK.Add(txt_CDirPignonX.Name, True)

        lSaisieOK.Add(txt_OrographyLongPan1.Name, True)
        lSaisieOK.Add(txt_OrographyLongPanN.Name, True)
        lSaisieOK.Add(txt_OrographyPignonA.Name, True)
        lSaisieOK.Add(txt_OrographyPignonX.Name, True)

        lSaisieOK.Add(txt_CoefTurbulenceLongPan1.Name, True)
        lSaisieOK.Add(txt_CoefTurbulenceLongPanN.Name, True)
        lSaisieOK.Add(txt_CoefTurbulencePignonA.Name, True)
        lSaisieOK.Add(txt_CoefTurbulencePignonX.Name, True)

    End Sub

    Private Sub InitialiseStyle()

        ' The z0, zmin and kr boxes are always read-only; MAJ_CoefficientRugosite writes their
        ' values.
        VerrouilleTxtBox(txt_Z0PignonA)
        VerrouilleTxtBox(txt_ZMinPignonA)
        VerrouilleTxtBox(txt_kRPignonA)

        VerrouilleTxtBox(txt_Z0PignonX)
        VerrouilleTxtBox(txt_ZMinPignonX)
        VerrouilleTxtBox(txt_KrPignonX)

        VerrouilleTxtBox(txt_Z0LongPan1)
        VerrouilleTxtBox(txt_ZMinLongPan1)
        VerrouilleTxtBox(txt_KRLongPan1)

        VerrouilleTxtBox(txt_Z0LongPanN)
        VerrouilleTxtBox(txt_ZMinLongPanN)
        VerrouilleTxtBox(txt_KRLongPanN)

        Pan_General.BorderStyle = BorderStyle.None
        Pan_Facade.BorderStyle = BorderStyle.None
        Pan_NdC.BorderStyle = BorderStyle.None

        ' OwnerDrawFixed makes these combos raise DrawItem, so Combos_DrawItem renders every item.
        cmb_CategorieLongPan1.DrawMode = DrawMode.OwnerDrawFixed
        cmb_CategorieLongPanN.DrawMode = DrawMode.OwnerDrawFixed
        cmb_CategoriePignonA.DrawMode = DrawMode.OwnerDrawFixed
        cmb_CategoriePignonX.DrawMode = DrawMode.OwnerDrawFixed

        AddHandler cmb_CategorieLongPan1.DrawItem, AddressOf Combos_DrawItem
        AddHandler cmb_CategorieLongPanN.DrawItem, AddressOf Combos_DrawItem
        AddHandler cmb_CategoriePignonA.DrawItem, AddressOf Combos_DrawItem
        AddHandler cmb_CategoriePignonX.DrawItem, AddressOf Combos_DrawItem

    End Sub

    Private Sub RemplirComboRegionVent()

        cmb_RegionVent.Items.Clear()

        ' Items 0 to 3 are regions 1 to 4 and items 4 to 7 are the overseas regions; the Select
        ' Case below must follow this order. A value matching no case leaves SelectedIndex at -1.
        For Ind As Int32 = 1 To 4
            cmb_RegionVent.Items.Add(strRegion & " " & Ind)
        Next

        cmb_RegionVent.Items.Add("Guadeloupe")
        cmb_RegionVent.Items.Add("Guyane")
        cmb_RegionVent.Items.Add("Martinique")
        cmb_RegionVent.Items.Add("Réunion")

        Select Case MyVent.RegionFrenchNA
            Case enu_RegionVentFrenchNA.Region_1
                cmb_RegionVent.SelectedIndex = 0
            Case enu_RegionVentFrenchNA.Region_2
                cmb_RegionVent.SelectedIndex = 1
            Case enu_RegionVentFrenchNA.Region_3
                cmb_RegionVent.SelectedIndex = 2
            Case enu_RegionVentFrenchNA.Region_4
                cmb_RegionVent.SelectedIndex = 3
            Case enu_RegionVentFrenchNA.Guadeloupe
                cmb_RegionVent.SelectedIndex = 4
            Case enu_RegionVentFrenchNA.Guyane
                cmb_RegionVent.SelectedIndex = 5
            Case enu_RegionVentFrenchNA.Martinique
                cmb_RegionVent.SelectedIndex = 6
            Case enu_RegionVentFrenchNA.Réunion
                cmb_RegionVent.SelectedIndex = 7
        End Select

    End Sub

    Private Sub RemplirComboZoneCoefDir()

        cmb_ZoneCoefDir.Items.Clear()
        cmb_ZoneCoefDir.Items.Add(strZone & " 1")
        cmb_ZoneCoefDir.Items.Add(strZone & " 2")
        cmb_ZoneCoefDir.Items.Add(strZone & " 3")

        ' Indices 0 to 2 match zones 1 to 3; a value matching no case leaves the combo unselected.
        Select Case MyVent.ZoneCoefDirectionFNA
            Case enu_ZoneCoefDirFrenchNA.Zone1
                cmb_ZoneCoefDir.SelectedIndex = 0
            Case enu_ZoneCoefDirFrenchNA.Zone2
                cmb_ZoneCoefDir.SelectedIndex = 1
            Case enu_ZoneCoefDirFrenchNA.Zone3
                cmb_ZoneCoefDir.SelectedIndex = 2
        End Select

    End Sub

    Private Sub RemplirComboCategorieTerrain(ByVal CmbCategorie As ComboBox, ByVal lFrenchNA As Boolean, ByVal Categorie As Int32)

        CmbCategorie.Items.Clear()

        ' Both lists have five entries, so indices 0 to 4 are valid in either mode, but an index
        ' means a different category in each. For example, index 1 is "II" under the French annex
        ' and "I" otherwise. An index above 4 makes the SelectedIndex assignment throw.
        If lFrenchNA Then

            CmbCategorie.Items.Add("0")
            CmbCategorie.Items.Add("II")
            CmbCategorie.Items.Add("IIIa")
            CmbCategorie.Items.Add("IIIb")
            CmbCategorie.Items.Add("IV")

        Else

            CmbCategorie.Items.Add("0")
            CmbCategorie.Items.Add("I")
            CmbCategorie.Items.Add("II")
            CmbCategorie.Items.Add("III")
            CmbCategorie.Items.Add("IV")

        End If

        CmbCategorie.SelectedIndex = Categorie

    End Sub

    Private Sub AfficheOneSide(ByVal SideEnCours As Int32, _
                            ByVal CmbCategorie As System.Windows.Forms.ComboBox, _
                            ByVal TxtOrography As System.Windows.Forms.TextBox, _
                            ByVal TxtCoefDir As System.Windows.Forms.TextBox, _
                            ByVal TxtZ0 As System.Windows.Forms.TextBox, _
                            ByVal TxtZMin As System.Windows.Forms.TextBox, _
                            ByVal TxtKR As System.Windows.Forms.TextBox, _
                            ByVal TxtCoefTurbulence As System.Windows.Forms.TextBox)

        ' The terrain category is stored as a combo index, so its meaning depends on which list
        ' lFrenchNA selected.
        CmbCategorie.SelectedIndex = MyVent.CategorieTerrain(SideEnCours)
        TxtOrography.Text = GetStringInUnit(MyVent.C0_Orography(SideEnCours), enu_TypeVariable.SansDimension, 3, 2, False)
        TxtCoefDir.Text = GetStringWithUnit(MyVent.CoefficientDirection(SideEnCours), enu_TypeVariable.SansDimension, False)

        ' Roughness and turbulence values are refreshed after the category is set for this side.
        MAJ_CoefficientRugosite(SideEnCours, TxtZ0, TxtZMin, TxtKR)
        MAJ_CoefficientTurbulence(SideEnCours, TxtCoefTurbulence)

    End Sub

    ''' <summary>
    '''  Met en lecture seule la textbox
    ''' </summary>
    ''' <param name="MyTextBox">Textbox à verrouiller</param>
    ''' <remarks></remarks>
    Private Sub VerrouilleTxtBox(ByVal MyTextBox As TextBox)
        MyTextBox.ReadOnly = True
        ' ColorFixe marks a locked box; DeVerrouilleTxtBox restores the system window colour.
        MyTextBox.BackColor = ColorFixe
    End Sub

    ''' <summary>
    ''' Rend la textbox modifiable
    ''' </summary>
    ''' <param name="MyTextBox">Textbox à déverrouiller</param>
    ''' <remarks></remarks>
    Private Sub DeVerrouilleTxtBox(ByVal MyTextBox As TextBox)
        MyTextBox.ReadOnly = False
        MyTextBox.BackColor = System.Drawing.SystemColors.Window
    End Sub

    Private Sub MAJ_BoutonEdition()

        btn_Edit.Enabled = MyVent.VitesseBase > 0

    End Sub
#End Region

#Region "Gestion des boutons Orientation"

    Private Sub GereUnSelect(ByVal AffTypeOld As Enu_Affichage)

        ' Only the previous tab's flag is cleared, and its button is invalidated so it repaints as
        ' unselected.
        Select Case AffTypeOld

            Case Enu_Affichage.General
                lBtnSelected(Btn_GeneralN.Name) = False
                Btn_GeneralN.Invalidate()

            Case Enu_Affichage.Sides
                lBtnSelected(Btn_PignonA.Name) = False
                Btn_PignonA.Invalidate()

            Case Enu_Affichage.NdCalcul
                lBtnSelected(Btn_NdC.Name) = False
                Btn_NdC.Invalidate()

        End Select

    End Sub

    Private Sub AffichageTabEnCours()

        ' All panels are hidden before one is shown, so at most one panel is visible at a time.
        Pan_General.Visible = False
        Pan_Facade.Visible = False
        Pan_NdC.Visible = False

        Select Case AffType

            Case Enu_Affichage.General
                PreparerPanEnCours(Pan_General)

            Case Enu_Affichage.Sides
                PreparerPanEnCours(Pan_Facade)

            Case Enu_Affichage.NdCalcul
                PreparerPanEnCours(Pan_NdC)

        End Select

        Pan_Main.Invalidate()

    End Sub

    Private Sub PreparerPanEnCours(ByVal MyPan As Panel)

        MyPan.Left = 5
        MyPan.Top = 5
        ' The panel fills Pan_Main's client area with a 5-pixel margin on every side. For example,
        ' a client area 400 wide gives a panel 390 wide placed at Left 5.
        MyPan.Width = Pan_Main.ClientRectangle.Width - 10.0F
        MyPan.Height = Pan_Main.ClientRectangle.Height - 10.0F
        MyPan.Visible = True
        MyPan.BackColor = Pan_Main.BackColor

    End Sub

    Private Sub ClickBouttonsN(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_GeneralN.Click, Btn_PignonA.Click, Btn_NdC.Click

        Dim OldAff As Enu_Affichage = AffType
        Dim lUnSelect As Boolean = True

        ' This runs before AffType changes, so it still sees the tab being left.
        GestionLeaveTableauSide()

        ' sender.name is late-bound, and its value is matched against the three button names.
        Select Case sender.name

            Case Btn_PignonA.Name

                AffType = Enu_Affichage.Sides

            Case Btn_NdC.Name

                AffType = Enu_Affichage.NdCalcul
                lUnSelect = False

            Case Btn_GeneralN.Name

                AffType = Enu_Affichage.General
                lUnSelect = False


        End Select

        ' The clicked button is flagged before the old one is cleared. Clicking the current tab
        ' again leaves AffType unchanged, so its flag stays True.
        GereSelectBouton(CType(sender, Button))
        If OldAff <> AffType Then
            GereUnSelect(OldAff)
        End If

        AffichageTabEnCours()

    End Sub

    Private Sub PaintButtons(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Btn_GeneralN.Paint, Btn_PignonA.Paint, Btn_NdC.Paint

        ' The button's properties are read late-bound from sender, and the last argument is True
        ' only for the General button. Both dictionaries must already hold the button's name.
        DrawBtnTab(e.Graphics, sender.bounds, lBtnTouched(sender.name), lBtnSelected(sender.name), sender.text, sender.font, (sender.name = Btn_GeneralN.Name))

    End Sub

#End Region


End Class
