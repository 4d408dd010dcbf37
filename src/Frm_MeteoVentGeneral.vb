''' <summary>
''' Edits the general wind parameters of the current building on a working copy, MyVent, which is
''' loaded from MyBatiment.VentN when the form opens and written back only when OK passes
''' validation. Load runs in a fixed order: language texts first, because they supply the zone and
''' region labels used in the combos, then the copy, then the display. Every change handler ignores
''' events while lBuild is True, so code that fills controls does not feed values back into MyVent.
''' Per-face arrays use index 0 for PignonA, 1 for PignonX, 2 for LongPan1 and 3 for LongPanN, which
''' the validation messages label 0°, 180°, 270° and 90°. lFrenchNA decides the combo contents,
''' which fields are editable and which fields are checked on OK.
''' </summary>
Public Class Frm_MeteoVentGeneral

    ''' <summary>
    ''' The MAX values are handed to the entry checks in ValideSaisie and the change handlers, next
    ''' to the ERRVALHLIM message: C0MAX 2.0 for orography c0, kLMAX 10 for turbulence kL, and 1 for
    ''' season, orientation and direction coefficients.
    ''' </summary>
    Const COEFMIN As Double = 0
    Const COEFMAX As Double = 2.0
    Const C0MIN As Double = 0
    Const C0MAX As Double = 2.0
    Const CSEASONMIN As Double = 0
    Const CSEASONMAX As Double = 1
    Const CORIENTMIN As Double = 0
    Const CORIENTMAX As Double = 1
    Const CDIRMIN As Double = 0
    Const CDIRMAX As Double = 1
    Const kLMIN As Double = 0
    Const kLMAX As Double = 10
    '-----------------------
    Private lBuild As Boolean
    ''' <summary>
    ''' True when MyBatiment.Parameters.Standard is EurocodeANFrance. It is set once in
    ''' InitialisationFenetre and read by every handler that treats the two standards differently.
    ''' </summary>
    Private lFrenchNA As Boolean
    '-----------------------
    Public MyVent As New Cls_Vent(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
    '-----------------------
    Private ColorFondFixe As Color = Color.LightGray
    '-----------------------
    Private strZone As String
    ''' <summary>
    ''' Label prefixes read from the language file and reused when the region and zone combos are
    ''' filled, giving items such as "&lt;prefix&gt; 1". They stay Nothing if the language block
    ''' fails before they are read.
    ''' </summary>
    Private strRegion As String
    ''' <summary>
    ''' Gate checked by FormClosing: False cancels the next closing attempt, after which FormClosing
    ''' sets it back to True. It starts True, so the window's own close box works.
    ''' </summary>
    Private lFermetureOK As Boolean = True

    '--------------------------------------------------------------------------------------
    ' Initialisation des données de la form
    '--------------------------------------------------------------------------------------
    Private Sub Frm_MeteoVentGeneral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here: GestionLangue fills strZone and strRegion before the combos use
        ' them, and TransfertData loads MyVent before InitialisationFenetre displays it.
        GestionLangue()
        TransfertData()
        InitialisationFenetre()
    End Sub

    '--------------------------------------------------------------------------------------
    '	Transfert des valeurs de la class Vent dans l'instance de travail
    '--------------------------------------------------------------------------------------
    Private Sub TransfertData()
        ' Copies the building's stored wind data into the working copy. Within this form,
        ' MyBatiment.VentN is written again only in TransfertSaisie, so Cancel leaves it
        ' unchanged.
        MyVent.TransfertFrom(MyBatiment.VentN)
    End Sub

    '--------------------------------------------------------------------------------------
    ' Gestion de la langue
    '--------------------------------------------------------------------------------------
    Private Sub GestionLangue()
        ' Receives the key/text pairs of the #FRMMETEOVENT block of the language file; it is
        ' cleared in Finally once the controls are labelled.
        Dim BlocLangue As New Dictionary(Of String, String)

        Dim MyFileOfLines As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMMETEOVENT")
        MyFileOfLines.CreationBloc(BlocLangue)
        ' Dictionary.Item throws KeyNotFoundException on a missing key, so one absent entry skips
        ' all later assignments in this block and shows the error box instead; controls already
        ' labelled keep their text.
        Try
            Me.Text = BlocLangue.Item("TITLE")
            '
            btn_OK.Text = BlocLangue.Item("BTNOK")
            btn_Cancel.Text = BlocLangue.Item("BTNCANCEL")
            '
            grp_ValeursReference.Text = BlocLangue.Item("GRPREFVALUES")
            etq_BaseVitesseVent.Text = BlocLangue.Item("BASEVB0")
            etq_RegionVent.Text = BlocLangue.Item("REGIONVENT")
            etq_CoefSaison.Text = BlocLangue.Item("CSEASON")
            strRegion = BlocLangue.Item("REGION")
            ' These text boxes serve as face headers. With IndiceDernierPignon = 4, for example,
            ' this one reads "<PIGNON text> 4". The same headers are repeated for the roughness
            ' and turbulence rows below.
            txt_PignonA.Text = BlocLangue.Item("PIGNON") & " A"
            txt_PignonX.Text = BlocLangue.Item("PIGNON") & " " & MyBatiment.IndiceDernierPignon
            txt_Longpan1.Text = BlocLangue.Item("LONGPAN") & " 1"
            txt_LongpanN.Text = BlocLangue.Item("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            '
            txt_PignonARugo.Text = BlocLangue.Item("PIGNON") & " A"
            txt_PignonXRugo.Text = BlocLangue.Item("PIGNON") & " " & MyBatiment.IndiceDernierPignon
            txt_Longpan1Rugo.Text = BlocLangue.Item("LONGPAN") & " 1"
            txt_LongPanNRugo.Text = BlocLangue.Item("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            '
            txt_PignonATurbulence.Text = BlocLangue.Item("PIGNON") & " A"
            txt_PignonXTurbulence.Text = BlocLangue.Item("PIGNON") & " " & MyBatiment.IndiceDernierPignon
            txt_LongPan1Turbulence.Text = BlocLangue.Item("LONGPAN") & " 1"
            txt_LongPanNTurbulence.Text = BlocLangue.Item("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            '---
            etq_Orientation.Text = BlocLangue.Item("ORIENTATION")
            etq_ZoneCoefDir.Text = BlocLangue.Item("ZONEFNA")
            strZone = BlocLangue.Item("ZONE")
            etq_CoefDirection.Text = BlocLangue.Item("CDIR")
            grp_Rugosite.Text = BlocLangue.Item("ROUGHNESS")
            etq_CategorieTerrain.Text = BlocLangue.Item("TERRAINCATEGORY")
            etq_FaceRugosite.Text = BlocLangue.Item("FACE")
            etq_Orography.Text = BlocLangue.Item("OROGRAPHY") & " c0"
            grp_Turbulence.Text = BlocLangue.Item("TURBULENCE")
            '-----------------
            etq_FaceTurbulence.Text = BlocLangue.Item("FACE")
            etq_CoefficientTurbulence.Text = BlocLangue.Item("TURBULENCEFACT")
            Grp_General.Text = BlocLangue.Item("GENERAL")
            opt_ReductionCorrelation.Text = BlocLangue.Item("REDCORRELATION")
            '------------------
            grp_NDC.Text = BlocLangue.Item("GRPNDC")
            btn_Edit.Text = BlocLangue.Item("EDIT")
            chk_Parameters.Text = BlocLangue.Item("PARAMETERS")
            chk_PortalActions.Text = BlocLangue.Item("PORTALACTIONS")
            chk_DrawZones.Text = BlocLangue.Item("DRAWFIGURES")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", vbCritical + vbOKOnly, "Error")
        Finally
            BlocLangue.Clear()
        End Try
    End Sub

    '--------------------------------------------------------------------------------------
    ' Initialisation de la fenetre
    '--------------------------------------------------------------------------------------
    Private Sub InitialisationFenetre()
        ' Raised for the whole setup so that filling combos and text boxes does not run the change
        ' handlers and rewrite MyVent with half-built values. It is lowered at the end.
        lBuild = True

        Me.Icon = Frm_PortalPlus.Icon

        ' Computed before the combos are filled, because RemplirComboCategorieTerrain and the
        ' roughness lookups take it as an argument.
        lFrenchNA = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance

        RemplirComboRegionVent()
        RemplirComboZoneCoefDir()

        ' Season coefficient, orientation and base speed are formatted from MyVent. The same texts
        ' are parsed back by their TextChanged handlers once lBuild drops.
        txt_CoefSaison.Text = GetStringInUnit(MyVent.CoefSeason, enu_TypeVariable.SansDimension, 3, 2)
        txt_Orientation.Text = GetStringInUnit(MyVent.OrientationBatiment, enu_TypeVariable.SansDimension, 3, 2)
        txt_BaseVitesseVent.Text = GetStringInUnit(MyVent.VitesseBase, enu_TypeVariable.SansDimension, 3, 1)

        AfficheCoefficientsDirection()

        ' The four face headers are fixed labels, not inputs, so they are made read-only with the
        ' fixed background.
        txt_Longpan1.BackColor = ColorFondFixe
        txt_LongpanN.BackColor = ColorFondFixe
        txt_PignonA.BackColor = ColorFondFixe
        txt_PignonX.BackColor = ColorFondFixe

        txt_Longpan1.ReadOnly = True
        txt_LongpanN.ReadOnly = True
        txt_PignonA.ReadOnly = True
        txt_PignonX.ReadOnly = True

        ' z0, zMin and kR are derived from each face's terrain category, so their boxes are locked
        ' and only refreshed by the MAJ_CoefficientRugosite routines.
        VerrouilleTxtBox(Me.txt_Longpan1Rugo)
        VerrouilleTxtBox(Me.txt_LongPanNRugo)
        VerrouilleTxtBox(Me.txt_PignonARugo)
        VerrouilleTxtBox(Me.txt_PignonXRugo)
        '
        VerrouilleTxtBox(Me.txt_Z0LongPan1)
        VerrouilleTxtBox(Me.txt_Z0LongPanN)
        VerrouilleTxtBox(Me.txt_Z0PignonA)
        VerrouilleTxtBox(Me.txt_Z0PignonX)
        '
        VerrouilleTxtBox(Me.txt_ZMinLongPan1)
        VerrouilleTxtBox(Me.txt_ZMinLongPanN)
        VerrouilleTxtBox(Me.txt_ZMinPignonA)
        VerrouilleTxtBox(Me.txt_ZMinPignonX)
        '
        VerrouilleTxtBox(Me.txt_kRLongPan1)
        VerrouilleTxtBox(Me.txt_kRLongPanN)
        VerrouilleTxtBox(Me.txt_kRPignonA)
        VerrouilleTxtBox(Me.txt_kRPignonX)
        '
        RemplirComboCategorieTerrain(cmb_CategoriePignonA, lFrenchNA, MyVent.CategorieTerrain(0))
        RemplirComboCategorieTerrain(cmb_CategoriePignonX, lFrenchNA, MyVent.CategorieTerrain(1))
        RemplirComboCategorieTerrain(cmb_CategorieLongPan1, lFrenchNA, MyVent.CategorieTerrain(2))
        RemplirComboCategorieTerrain(cmb_CategorieLongPanN, lFrenchNA, MyVent.CategorieTerrain(3))
        '
        MAJ_CoefficientRugositeZ0()
        MAJ_CoefficientRugositeZMin()
        MAJ_CoefficientRugositeKR()
        '
        txt_OrographyLongPan1.Text = GetStringInUnit(MyVent.C0_Orography(2), enu_TypeVariable.SansDimension, 3, 2)
        txt_OrographyLongPanN.Text = GetStringInUnit(MyVent.C0_Orography(3), enu_TypeVariable.SansDimension, 3, 2)
        txt_OrographyPignonA.Text = GetStringInUnit(MyVent.C0_Orography(0), enu_TypeVariable.SansDimension, 3, 2)
        txt_OrographyPignonX.Text = GetStringInUnit(MyVent.C0_Orography(1), enu_TypeVariable.SansDimension, 3, 2)
        '
        VerrouilleTxtBox(Me.txt_LongPan1Turbulence)
        VerrouilleTxtBox(Me.txt_LongPanNTurbulence)
        VerrouilleTxtBox(Me.txt_PignonATurbulence)
        VerrouilleTxtBox(Me.txt_PignonXTurbulence)
        '
        If lFrenchNA Then
            VerrouilleTxtBox(Me.txt_CoefTurbulenceLongPan1)
            VerrouilleTxtBox(Me.txt_CoefTurbulenceLongPanN)
            VerrouilleTxtBox(Me.txt_CoefTurbulencePignonA)
            VerrouilleTxtBox(Me.txt_CoefTurbulencePignonX)
            '
            txt_CoefTurbulenceLongPan1.Text = GetStringInUnit(MyVent.CoefficientTurbulence(2), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulenceLongPanN.Text = GetStringInUnit(MyVent.CoefficientTurbulence(3), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulencePignonA.Text = GetStringInUnit(MyVent.CoefficientTurbulence(0), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulencePignonX.Text = GetStringInUnit(MyVent.CoefficientTurbulence(1), enu_TypeVariable.SansDimension, 3, 2)
        Else
            txt_CoefTurbulenceLongPan1.Text = GetStringInUnit(MyVent.CoefficientTurbulence(2), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulenceLongPanN.Text = GetStringInUnit(MyVent.CoefficientTurbulence(3), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulencePignonA.Text = GetStringInUnit(MyVent.CoefficientTurbulence(0), enu_TypeVariable.SansDimension, 3, 2)
            txt_CoefTurbulencePignonX.Text = GetStringInUnit(MyVent.CoefficientTurbulence(1), enu_TypeVariable.SansDimension, 3, 2)
        End If
        '
        Pan_OrientationFrenchNA.Visible = lFrenchNA
        Pan_RegionVent.Visible = lFrenchNA
        '
        txt_BaseVitesseVent.ReadOnly = lFrenchNA
        txt_CDirLongpan1.ReadOnly = lFrenchNA
        txt_CDirLongpanN.ReadOnly = lFrenchNA
        txt_CDirPignonA.ReadOnly = lFrenchNA
        txt_CDirPignonX.ReadOnly = lFrenchNA
        '
        If lFrenchNA Then
            txt_BaseVitesseVent.BackColor = ColorFixe
            txt_CDirLongpan1.BackColor = ColorFixe
            txt_CDirLongpanN.BackColor = ColorFixe
            txt_CDirPignonA.BackColor = ColorFixe
            txt_CDirPignonX.BackColor = ColorFixe
        Else
            ' Borrowing txt_CoefSaison's back colour makes these boxes look like the other
            ' editable fields.
            txt_BaseVitesseVent.BackColor = txt_CoefSaison.BackColor
            txt_CDirLongpan1.BackColor = txt_CoefSaison.BackColor
            txt_CDirLongpanN.BackColor = txt_CoefSaison.BackColor
            txt_CDirPignonA.BackColor = txt_CoefSaison.BackColor
            txt_CDirPignonX.BackColor = txt_CoefSaison.BackColor
        End If
        '
        chk_Parameters.Checked = True
        chk_PortalActions.Checked = True
        chk_DrawZones.Checked = True
        '
        opt_ReductionCorrelation.Checked = MyVent.lRedLackCorrelation
        '
        PrepareErreurTextBox(Err_CSeason, txt_CoefSaison)
        PrepareErreurTextBox(Err_COroLongpan1, txt_OrographyLongPan1)
        PrepareErreurTextBox(Err_COroLongPanN, txt_OrographyLongPanN)
        PrepareErreurTextBox(Err_COroPignonA, txt_OrographyPignonA)
        PrepareErreurTextBox(Err_COroPignonX, txt_OrographyPignonX)
        PrepareErreurTextBox(Err_CDirLongPan1, txt_CDirLongpan1)
        PrepareErreurTextBox(Err_CDirLongPanN, txt_CDirLongpanN)
        PrepareErreurTextBox(Err_CDirPignonA, txt_CDirPignonA)
        PrepareErreurTextBox(Err_CDirPignonX, txt_CDirPignonX)
        PrepareErreurTextBox(Err_CTurbLongPan1, txt_CoefTurbulenceLongPan1)
        PrepareErreurTextBox(Err_CTurbLongPanN, txt_CoefTurbulenceLongPanN)
        PrepareErreurTextBox(Err_CTurbPignonA, txt_CoefTurbulencePignonA)
        PrepareErreurTextBox(Err_CTurbPignonX, txt_CoefTurbulencePignonX)
        PrepareErreurTextBox(Err_Orientation, txt_Orientation)
        '
        lBuild = False
    End Sub

    ''' <summary>
    ''' Makes a box display-only: read-only and painted ColorFixe. It is used for the derived
    ''' roughness boxes, the turbulence row headers and, under EurocodeANFrance, the turbulence
    ''' values.
    ''' </summary>
    Private Sub VerrouilleTxtBox(ByVal MyTextBox As TextBox)
        MyTextBox.ReadOnly = True
        MyTextBox.BackColor = ColorFixe
    End Sub

    '--------------------------------------------------------------------------------------
    ' Affiche les coefficients de direction
    '--------------------------------------------------------------------------------------
    Private Sub AfficheCoefficientsDirection()
        ' Shows MyVent.CoefficientDirection per face (2 = LongPan1, 3 = LongPanN, 0 = PignonA, 1 =
        ' PignonX). It is called at setup and, wrapped in lBuild, after a zone or orientation
        ' change.
        txt_CDirLongpan1.Text = GetStringWithUnit(MyVent.CoefficientDirection(2), enu_TypeVariable.SansDimension)
        txt_CDirLongpanN.Text = GetStringWithUnit(MyVent.CoefficientDirection(3), enu_TypeVariable.SansDimension)
        txt_CDirPignonA.Text = GetStringWithUnit(MyVent.CoefficientDirection(0), enu_TypeVariable.SansDimension)
        txt_CDirPignonX.Text = GetStringWithUnit(MyVent.CoefficientDirection(1), enu_TypeVariable.SansDimension)
    End Sub

    '--------------------------------------------------------------------------------------
    '	Remplissage de la combo des zones pour les coefficients de direction
    '--------------------------------------------------------------------------------------
    Private Sub RemplirComboZoneCoefDir()
        ' Items are rebuilt in the order Zone1, Zone2, Zone3, so positions 0 to 2 match the enum;
        ' cmb_ZoneCoefDir_SelectedIndexChanged relies on the same order when reading the choice
        ' back.
        cmb_ZoneCoefDir.Items.Clear()
        cmb_ZoneCoefDir.Items.Add(strZone & " 1")
        cmb_ZoneCoefDir.Items.Add(strZone & " 2")
        cmb_ZoneCoefDir.Items.Add(strZone & " 3")
        '
        Select Case MyVent.ZoneCoefDirectionFNA
            Case enu_ZoneCoefDirFrenchNA.Zone1
                cmb_ZoneCoefDir.SelectedIndex = 0
            Case enu_ZoneCoefDirFrenchNA.Zone2
                cmb_ZoneCoefDir.SelectedIndex = 1
            Case enu_ZoneCoefDirFrenchNA.Zone3
                cmb_ZoneCoefDir.SelectedIndex = 2
        End Select
    End Sub

    '--------------------------------------------------------------------------------------
    '	Remplissage de la combo des régions de vent (french NA)
    '--------------------------------------------------------------------------------------
    Private Sub RemplirComboRegionVent()
        ' Four numbered regions followed by four named ones give positions 0 to 7. This Select and
        ' the one in cmb_RegionVent_SelectedIndexChanged must keep that order; Martinique, for
        ' example, is position 6 in both directions.
        cmb_RegionVent.Items.Clear()
        For i = 1 To 4
            cmb_RegionVent.Items.Add(strRegion & " " & i)
        Next
        cmb_RegionVent.Items.Add("Guadeloupe")
        cmb_RegionVent.Items.Add("Guyane")
        cmb_RegionVent.Items.Add("Martinique")
        cmb_RegionVent.Items.Add("Réunion")
        '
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

    '--------------------------------------------------------------------------------------
    '	Remplissage des catégories de terrain pour la rugosite
    '--------------------------------------------------------------------------------------
    Private Sub RemplirComboCategorieTerrain(ByVal CmbCategorie As ComboBox, ByVal lFrenchNA As Boolean, ByVal Categorie As Integer)
        ' The stored category is used directly as list position, so it must lie between 0 and 4;
        ' setting SelectedIndex outside the list throws ArgumentOutOfRangeException.
        CmbCategorie.Items.Clear()
        ' Both lists hold five labels but name them differently. Under EurocodeANFrance position 1
        ' shows "II" and position 2 "IIIa", while otherwise they show "I" and "II". The index
        ' stored in MyVent is the position either way.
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


    '--------------------------------------------------------------------------------------
    ' Rugosite Z_0
    '--------------------------------------------------------------------------------------
    Private Sub MAJ_CoefficientRugositeZ0()
        ' Recomputes z0 for all four faces from the stored category index and lFrenchNA. It runs
        ' at setup and after any category change, even though only one face changed.
        Dim z_0 As Double
        '
        z_0 = GetRugositeZ0(MyVent.CategorieTerrain(2), lFrenchNA)
        txt_Z0LongPan1.Text = GetStringInUnit(z_0, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        z_0 = GetRugositeZ0(MyVent.CategorieTerrain(3), lFrenchNA)
        txt_Z0LongPanN.Text = GetStringInUnit(z_0, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        z_0 = GetRugositeZ0(MyVent.CategorieTerrain(0), lFrenchNA)
        txt_Z0PignonA.Text = GetStringInUnit(z_0, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        z_0 = GetRugositeZ0(MyVent.CategorieTerrain(1), lFrenchNA)
        txt_Z0PignonX.Text = GetStringInUnit(z_0, enu_TypeVariable.SansDimension, 4, 3, False)
    End Sub

    '--------------------------------------------------------------------------------------
    ' Rugosite z_Min
    '--------------------------------------------------------------------------------------
    Private Sub MAJ_CoefficientRugositeZMin()
        ' Same pattern as MAJ_CoefficientRugositeZ0 for zMin, formatted with 3, 2 like the other
        ' coefficients instead of the 4, 3 used for z0 and kR.
        Dim z_Min As Double
        '
        z_Min = GetRugositeZMin(MyVent.CategorieTerrain(2), lFrenchNA)
        txt_ZMinLongPan1.Text = GetStringInUnit(z_Min, enu_TypeVariable.SansDimension, 3, 2, False)
        '
        z_Min = GetRugositeZMin(MyVent.CategorieTerrain(3), lFrenchNA)
        txt_ZMinLongPanN.Text = GetStringInUnit(z_Min, enu_TypeVariable.SansDimension, 3, 2, False)
        '
        z_Min = GetRugositeZMin(MyVent.CategorieTerrain(0), lFrenchNA)
        txt_ZMinPignonA.Text = GetStringInUnit(z_Min, enu_TypeVariable.SansDimension, 3, 2, False)
        '
        z_Min = GetRugositeZMin(MyVent.CategorieTerrain(1), lFrenchNA)
        txt_ZMinPignonX.Text = GetStringInUnit(z_Min, enu_TypeVariable.SansDimension, 3, 2, False)
    End Sub

    '--------------------------------------------------------------------------------------
    ' Rugosite kR
    '--------------------------------------------------------------------------------------
    Private Sub MAJ_CoefficientRugositeKR()
        ' Same pattern again for kR, using the 4, 3 formatting of z0.
        Dim kR As Double
        '
        kR = GetRugositeKR(MyVent.CategorieTerrain(2), lFrenchNA)
        txt_kRLongPan1.Text = GetStringInUnit(kR, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        kR = GetRugositeKR(MyVent.CategorieTerrain(3), lFrenchNA)
        txt_kRLongPanN.Text = GetStringInUnit(kR, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        kR = GetRugositeKR(MyVent.CategorieTerrain(0), lFrenchNA)
        txt_kRPignonA.Text = GetStringInUnit(kR, enu_TypeVariable.SansDimension, 4, 3, False)
        '
        kR = GetRugositeKR(MyVent.CategorieTerrain(1), lFrenchNA)
        txt_kRPignonX.Text = GetStringInUnit(kR, enu_TypeVariable.SansDimension, 4, 3, False)
    End Sub

    '--------------------------------------------------------------------------------------
    '	Coefficients de turbulence
    '--------------------------------------------------------------------------------------
    Private Sub MAJ_CoefficientTurbulence()
        ' Redisplays the turbulence coefficients held by MyVent. It is called only under
        ' EurocodeANFrance after a category or orography change, where these boxes are locked.
        ' lBuild is not raised here; CoefTurbulenceChanged exits on lFrenchNA instead.
        txt_CoefTurbulenceLongPan1.Text = GetStringInUnit(MyVent.CoefficientTurbulence(2), enu_TypeVariable.SansDimension, 3, 2)
        txt_CoefTurbulenceLongPanN.Text = GetStringInUnit(MyVent.CoefficientTurbulence(3), enu_TypeVariable.SansDimension, 3, 2)
        txt_CoefTurbulencePignonA.Text = GetStringInUnit(MyVent.CoefficientTurbulence(0), enu_TypeVariable.SansDimension, 3, 2)
        txt_CoefTurbulencePignonX.Text = GetStringInUnit(MyVent.CoefficientTurbulence(1), enu_TypeVariable.SansDimension, 3, 2)
    End Sub

    '--------------------------------------------------------------------------------------
    '   Reduction au lack de correlation
    '--------------------------------------------------------------------------------------
    Private Sub opt_ReductionCorrelation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_ReductionCorrelation.CheckedChanged
        ' Ignored during setup. Otherwise the check box state is copied straight to MyVent with no
        ' further check.
        If lBuild Then Exit Sub

        MyVent.lRedLackCorrelation = opt_ReductionCorrelation.Checked
    End Sub

    '--------------------------------------------------------------------------------------
    '	Region du vent avec impact sur la vitesse de base Vb0
    '--------------------------------------------------------------------------------------
    Private Sub cmb_RegionVent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_RegionVent.SelectedIndexChanged
        ' Ignored during setup. Otherwise the list position is converted back to the enum in the
        ' same order used to fill the combo.
        If lBuild Then Exit Sub
        ' If SelectedIndex is -1, no case matches and RegFNA keeps its default zero value before
        ' being stored.
        Dim RegFNA As enu_RegionVentFrenchNA

        Select Case cmb_RegionVent.SelectedIndex
            Case 0
                RegFNA = enu_RegionVentFrenchNA.Region_1
            Case 1
                RegFNA = enu_RegionVentFrenchNA.Region_2
            Case 2
                RegFNA = enu_RegionVentFrenchNA.Region_3
            Case 3
                RegFNA = enu_RegionVentFrenchNA.Region_4
            Case 4
                RegFNA = enu_RegionVentFrenchNA.Guadeloupe
            Case 5
                RegFNA = enu_RegionVentFrenchNA.Guyane
            Case 6
                RegFNA = enu_RegionVentFrenchNA.Martinique
            Case 7
                RegFNA = enu_RegionVentFrenchNA.Réunion
        End Select
        MyVent.RegionFrenchNA = RegFNA
        '--------------------------------
        Dim b0 As Double = MyVent.VitesseBase
        lBuild = True
        txt_BaseVitesseVent.Text = GetStringWithUnit(b0, enu_TypeVariable.SansDimension, False)
        lBuild = False
    End Sub

    '--------------------------------------------------------------------------------------
    '	Zone de direction utilisé pour les coefficients de direction en french NA model
    '--------------------------------------------------------------------------------------
    Private Sub cmb_ZoneCoefDir_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_ZoneCoefDir.SelectedIndexChanged
        ' Ignored during setup. After the zone is stored, the direction coefficients are
        ' redisplayed from MyVent.
        If lBuild Then Exit Sub

        Select Case cmb_ZoneCoefDir.SelectedIndex
            Case 0
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone1
            Case 1
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone2
            Case 2
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone3
        End Select
        '
        MAJ_CoefDirectionFrenchNA()
    End Sub

    Private Sub MAJ_CoefDirectionFrenchNA()
        ' Raising lBuild keeps CDirTextChanged from re-parsing the four texts that
        ' AfficheCoefficientsDirection writes.
        lBuild = True
        AfficheCoefficientsDirection()
        lBuild = False
    End Sub


    '--------------------------------------------------------------------------------------
    '	Vitesse de base Vb,0
    '--------------------------------------------------------------------------------------
    Private Sub txt_BaseVitesseVent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BaseVitesseVent.TextChanged
        ' Each edit is validated at once, and errorCode 0 means accepted. Only accepted text
        ' reaches MyVent.VitesseBase. Rejected text turns ColorError, and MyVent keeps the last
        ' accepted speed.
        If lBuild Then Exit Sub
        Dim VitesseBase As Double
        Dim errorCode As Integer

        ' ValideSaisie repeats this same check on OK for buildings not under EurocodeANFrance.
        ' Here 100 sits where the other checks pass their upper bound.
        errorCode = ValideSaisieTextBox(txt_BaseVitesseVent.Text, True, True, 0, True, True, 100, 1, False, VitesseBase)
        '
        If errorCode = 0 Then
            MyVent.VitesseBase = VitesseBase
            txt_BaseVitesseVent.ForeColor = ColorOK
        Else
            txt_BaseVitesseVent.ForeColor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Coefficient de saison
    '--------------------------------------------------------------------------------------
    Private Sub txt_CoefSaison_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CoefSaison.TextChanged
        If lBuild Then Exit Sub
        Dim CoefSeason As Double
        Dim errorCode As Integer

        ' Accepted values are stored and the box's error marker is cleared. Rejected text only
        ' changes colour and leaves the previous value in MyVent.
        errorCode = ValideSaisieTextBox(txt_CoefSaison.Text, True, True, 0, True, True, 1, 1, False, CoefSeason)
        '
        If errorCode = 0 Then
            MyVent.CoefSeason = CoefSeason
            txt_CoefSaison.ForeColor = ColorOK
            Err_CSeason.SetError(txt_CoefSaison, "")
        Else
            txt_CoefSaison.ForeColor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Coefficient de direction
    '--------------------------------------------------------------------------------------
    Private Sub CDirTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CDirPignonA.TextChanged, txt_CDirPignonX.TextChanged, txt_CDirLongpanN.TextChanged, txt_CDirLongpan1.TextChanged
        ' Shared by the four direction boxes. sender is late-bound (sender.text, sender.name), so
        ' the face is found by comparing control names; txt_CDirPignonX, for example, writes index
        ' 1.
        If lBuild Then Exit Sub
        Dim CoefDir As Double
        Dim errorCode As Integer

        errorCode = ValideSaisieTextBox(sender.text, True, True, 0, True, True, 1, 1, False, CoefDir)
        '
        If errorCode = 0 Then
            sender.forecolor = ColorOK
            Select Case sender.name
                Case txt_CDirLongpan1.Name
                    MyVent.CoefficientDirection(2) = CoefDir
                    Err_CDirLongPan1.SetError(txt_CDirLongpan1, "")

                Case txt_CDirLongpanN.Name
                    MyVent.CoefficientDirection(3) = CoefDir
                    Err_CDirLongPanN.SetError(txt_CDirLongpanN, "")

                Case txt_CDirPignonA.Name
                    MyVent.CoefficientDirection(0) = CoefDir
                    Err_CDirPignonA.SetError(txt_CDirPignonA, "")

                Case txt_CDirPignonX.Name
                    MyVent.CoefficientDirection(1) = CoefDir
                    Err_CDirPignonX.SetError(txt_CDirPignonX, "")
            End Select
        Else
            sender.forecolor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Orientation du batiment
    '--------------------------------------------------------------------------------------
    Private Sub txt_Orientation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Orientation.TextChanged
        ' Orientation is checked with False in the flag positions where the other fields pass
        ' True. On success the direction coefficients are redisplayed, so the shown values follow
        ' MyVent after it takes the new orientation.
        If lBuild Then Exit Sub
        Dim Orientation As Double
        Dim errorCode As Integer

        errorCode = ValideSaisieTextBox(txt_Orientation.Text, False, False, 0, False, False, 1, 1, False, Orientation)
        '
        If errorCode = 0 Then
            MyVent.OrientationBatiment = Orientation
            txt_Orientation.ForeColor = ColorOK
            MAJ_CoefDirectionFrenchNA()
            Err_Orientation.SetError(txt_Orientation, "")
        Else
            txt_Orientation.ForeColor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Categorie de terrain
    '--------------------------------------------------------------------------------------
    Private Sub CategorieTerrainChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_CategorieLongPan1.SelectedIndexChanged, cmb_CategorieLongPanN.SelectedIndexChanged, cmb_CategoriePignonA.SelectedIndexChanged, cmb_CategoriePignonX.SelectedIndexChanged

        ' Ignored during setup. A new category is stored only for the face whose combo raised the
        ' event, and the combo position itself is the stored value.
        If lBuild Then Exit Sub

        Select Case sender.name
            Case cmb_CategorieLongPan1.Name
                MyVent.CategorieTerrain(2) = cmb_CategorieLongPan1.SelectedIndex
            Case cmb_CategorieLongPanN.Name
                MyVent.CategorieTerrain(3) = cmb_CategorieLongPanN.SelectedIndex
            Case cmb_CategoriePignonA.Name
                MyVent.CategorieTerrain(0) = cmb_CategoriePignonA.SelectedIndex
            Case cmb_CategoriePignonX.Name
                MyVent.CategorieTerrain(1) = cmb_CategoriePignonX.SelectedIndex
        End Select

        ' The roughness displays of all four faces are rebuilt, not just the changed one.
        MAJ_CoefficientRugositeZ0()
        MAJ_CoefficientRugositeZMin()
        MAJ_CoefficientRugositeKR()

        '------------------------------------------
        If lFrenchNA Then
            MAJ_CoefficientTurbulence()
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Coefficient d'orographie c0
    '--------------------------------------------------------------------------------------
    Private Sub OrographyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_OrographyPignonA.TextChanged, txt_OrographyPignonX.TextChanged, txt_OrographyLongPanN.TextChanged, txt_OrographyLongPan1.TextChanged
        If lBuild Then Exit Sub
        Dim c0 As Double
        Dim errorCode As Integer

        ' Same shared-handler pattern as CDirTextChanged, with C0MAX (2.0) in the upper-bound
        ' position.
        errorCode = ValideSaisieTextBox(sender.text, True, True, 0, True, True, C0MAX, 1, False, c0)
        '
        If errorCode = 0 Then
            sender.forecolor = ColorOK
            Select Case sender.name
                Case txt_OrographyLongPan1.Name
                    MyVent.C0_Orography(2) = c0
                    Err_COroLongpan1.SetError(txt_OrographyLongPan1, "")

                Case txt_OrographyLongPanN.Name
                    MyVent.C0_Orography(3) = c0
                    Err_COroLongPanN.SetError(txt_OrographyLongPanN, "")

                Case txt_OrographyPignonA.Name
                    MyVent.C0_Orography(0) = c0
                    Err_COroPignonA.SetError(txt_OrographyPignonA, "")

                Case txt_OrographyPignonX.Name
                    MyVent.C0_Orography(1) = c0
                    Err_COroPignonX.SetError(txt_OrographyPignonX, "")
            End Select
            '----------------------
            If lFrenchNA Then
                MAJ_CoefficientTurbulence()
            End If
        Else
            sender.forecolor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Coefficient de turbulence kl
    '--------------------------------------------------------------------------------------
    Private Sub CoefTurbulenceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CoefTurbulencePignonA.TextChanged, txt_CoefTurbulencePignonX.TextChanged, txt_CoefTurbulenceLongPanN.TextChanged, txt_CoefTurbulenceLongPan1.TextChanged
        ' Under EurocodeANFrance these boxes are locked and filled from MyVent. Their TextChanged
        ' events, including those raised by MAJ_CoefficientTurbulence, which runs without lBuild,
        ' must therefore not be parsed back.
        If lFrenchNA Then Exit Sub
        If lBuild Then Exit Sub
        Dim skl As Double
        Dim errorCode As Integer

        ' kLMAX (10) sits in the upper-bound position. The fifth argument is False here, unlike
        ' the other coefficient checks.
        errorCode = ValideSaisieTextBox(sender.text, True, True, 0, False, True, kLMAX, 1, False, skl)
        '
        If errorCode = 0 Then
            sender.forecolor = ColorOK
            Select Case sender.name
                Case txt_CoefTurbulenceLongPan1.Name
                    MyVent.CoefficientTurbulence(2) = skl
                    Err_CTurbLongPan1.SetError(txt_CoefTurbulenceLongPan1, "")

                Case txt_CoefTurbulenceLongPanN.Name
                    MyVent.CoefficientTurbulence(3) = skl
                    Err_CTurbLongPanN.SetError(txt_CoefTurbulenceLongPanN, "")

                Case txt_CoefTurbulencePignonA.Name
                    MyVent.CoefficientTurbulence(0) = skl
                    Err_CTurbPignonA.SetError(txt_CoefTurbulencePignonA, "")

                Case txt_CoefTurbulencePignonX.Name
                    MyVent.CoefficientTurbulence(1) = skl
                    Err_CTurbPignonX.SetError(txt_CoefTurbulencePignonX, "")
            End Select
        Else
            sender.forecolor = ColorError
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Valide la saisie
    '--------------------------------------------------------------------------------------
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Cleared first, so a failed validation leaves it False. The form stays open, and
        ' FormClosing will then cancel one later closing attempt before resetting the flag.
        lFermetureOK = False
        If ValideSaisie() Then
            ' MyBatiment.VentN is written only when ValideSaisie returns True; the flag is
            ' restored just before Close so FormClosing lets it through.
            TransfertSaisie()
            lFermetureOK = True
            Me.Close()
        End If
    End Sub

    '--------------------------------------------------------------------------------------
    '	Annuler la saisie
    '--------------------------------------------------------------------------------------
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        ' Cancel closes without TransfertSaisie, so the edits stay in MyVent only and
        ' MyBatiment.VentN keeps its loaded values.
        lFermetureOK = True
        Me.Close()
    End Sub

    '--------------------------------------------------------------------------------------
    ' Valide la saisie
    '--------------------------------------------------------------------------------------
    Private Function ValideSaisie() As Boolean
        ' Every check runs even after a failure, so each wrong box gets its error marker. The
        ' result is combined after each check.
        ValideSaisie = True
        Dim lOK As Boolean
        '----------------------------------------------------------------------
        GestionErreurTextBox(txt_CoefSaison, Err_CSeason, 0, True, True, CSEASONMAX, True, True, 1, False, lOK, "CSeason", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ' The If yields 0 or 1, which converts to False or True. Once the running result or lOK is
        ' False, the result stays False; for example, True followed by a failed season check gives
        ' 0, and False holds for every later step.
        ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        GestionErreurTextBox(txt_OrographyLongPan1, Err_COroLongpan1, 0, True, True, C0MAX, True, True, 1, False, lOK, "C0-270°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        GestionErreurTextBox(txt_OrographyLongPanN, Err_COroLongPanN, 0, True, True, C0MAX, True, True, 1, False, lOK, "C0-90°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        GestionErreurTextBox(txt_OrographyPignonA, Err_COroPignonA, 0, True, True, C0MAX, True, True, 1, False, lOK, "C0-0°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        GestionErreurTextBox(txt_OrographyPignonX, Err_COroPignonX, 0, True, True, C0MAX, True, True, 1, False, lOK, "C0-180°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        '
        If lFrenchNA Then
            GestionErreurTextBox(txt_Orientation, Err_Orientation, 0, True, True, CORIENTMAX, True, True, 1, False, lOK, "Orientation", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        Else
            Dim VitesseBase As Double
            ' The base speed has no ErrorProvider here, so a failure shows only as ColorError and
            ' a False result.
            If ValideSaisieTextBox(txt_BaseVitesseVent.Text, True, True, 0, True, True, 100, 1, False, VitesseBase) <> 0 Then
                txt_BaseVitesseVent.ForeColor = ColorError
                ValideSaisie = False
            End If
            ' Direction checks use CDIRMAX and are labelled by angle; CDir-270°, for example, is
            ' LongPan1 at index 2.
            GestionErreurTextBox(txt_CDirLongpan1, Err_CDirLongPan1, 0, True, True, CDIRMAX, True, True, 1, False, lOK, "CDir-270°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CDirLongpanN, Err_CDirLongPanN, 0, True, True, CDIRMAX, True, True, 1, False, lOK, "CDir-90°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CDirPignonA, Err_CDirPignonA, 0, True, True, CDIRMAX, True, True, 1, False, lOK, "CDir-0°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CDirPignonX, Err_CDirPignonX, 0, True, True, CDIRMAX, True, True, 1, False, lOK, "CDir-180°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            '-------------------------------------------------------------------
            GestionErreurTextBox(txt_CoefTurbulenceLongPan1, Err_CTurbLongPan1, 0, True, True, kLMAX, True, True, 1, False, lOK, "kL-270°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CoefTurbulenceLongPanN, Err_CTurbLongPanN, 0, True, True, kLMAX, True, True, 1, False, lOK, "kL-90°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CoefTurbulencePignonA, Err_CTurbPignonA, 0, True, True, kLMAX, True, True, 1, False, lOK, "kL-0°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
            GestionErreurTextBox(txt_CoefTurbulencePignonX, Err_CTurbPignonX, 0, True, True, kLMAX, True, True, 1, False, lOK, "kL-180°", BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            ValideSaisie = If(ValideSaisie = False OrElse lOK = False, 0, 1)
        End If
    End Function


    '--------------------------------------------------------------------------------------
    ' Transfert de la saisie
    '--------------------------------------------------------------------------------------
    Private Sub TransfertSaisie()
        'Affectation à l'instance
        MyBatiment.VentN.TransfertFrom(MyVent)
        'Signaler aux portiques que leurs caractéristiques ne sont plus valides
        For i = 0 To MyBatiment.nbPortiques - 1
            ' With the new wind data stored, lCasVentNeigeGeneres and lCombinaisonsGenerees are
            ' cleared on every portal. With nbPortiques = 0 the loop does nothing.
            MyBatiment.Portiques(i).lCasVentNeigeGeneres = False
            MyBatiment.Portiques(i).lCombinaisonsGenerees = False
            MyBatiment(i) = True
        Next
    End Sub

    Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click
        ' Builds the wind note and opens it for viewing.
        EditeNoteVent(True)
    End Sub

    '--------------------------------------------------------------------------------------
    '	Edition de la note de vent
    '--------------------------------------------------------------------------------------
    Private Sub EditeNoteVent(ByVal lOuvrirNote As Boolean)
        ' A fresh report replaces the shared MyNote each time, and TypeNote is set before
        ' NOTEdeCALCUL_Vent fills it. The note is built from the working copy MyVent, so it
        ' reflects edits not yet confirmed with OK.
        MyNote = New Cls_Rapport("Arial", 1.5F, 3, 3)
        TypeNote = Enu_TypeNoteCalcul.Vent
        NOTEdeCALCUL_Vent(MyVent, lFrenchNA, InfoPORTAL.LangueNote, OptionsNDCVent)
        '
        If lOuvrirNote Then
            ' Cleared before the modal note is shown, so the next closing attempt on this form is
            ' cancelled once, after which FormClosing sets the flag back to True.
            lFermetureOK = False
            Frm_NoteCalcul.ShowDialog(Me)
            ' Frm_NoteCalcul is the VB default instance; disposing it after ShowDialog means the
            ' next use creates a new instance.
            Frm_NoteCalcul.Dispose()
        End If
    End Sub

    Private Sub Frm_MeteoVentGeneral_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancels the close whenever the flag is False, then sets it back to True, so each
        ' clearing blocks only one attempt.
        e.Cancel = Not lFermetureOK
        lFermetureOK = True
    End Sub
End Class
