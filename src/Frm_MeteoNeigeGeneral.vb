' Lets the user edit the snow-load data of the current building on a working copy, MyNeige, and
' writes that copy back to MyBatiment.Neige only when OK succeeds. On load, the language labels
' are read, MyBatiment.Neige is copied into MyNeige and the controls are laid out; the layout
' branches on lFrenchNA. Under that branch, Sk and the exceptional load are read-only values read
' back from MyNeige after an altitude or region change, unless specific values are checked. Each
' change handler validates its box, stores the value in MyNeige and refreshes dependent boxes,
' while lBuild keeps the handlers silent during setup. OK validates the visible boxes, copies
' MyNeige back if it differs and resets the generation flags of every entry of
' MyBatiment.Portiques; Cancel simply drops the copy.
Imports PortalPlus.Mod_NoteCalculNeige
Imports PortalPlus.Mod_Declarations
Imports System.Math
Imports PortalPlus.Cls_Rapport
Imports PortalPlus.Mod_Outils
Imports PortalPlus.cls_LinesOfFile

Public Class Frm_MeteoNeigeGeneral

#Region "Declaration des variables locales"


    ''' <summary>
    ''' Bounds for the altitude box while typing; ValideSaisie also uses ALTITUDEMAX on OK, but only
    ''' under the French annex.
    ''' </summary>
    Const ALTITUDEMAX As Double = 2000
    Const ALTITUDEMIN As Double = 0
    ''' <summary>
    ''' Range accepted for Ce and Ct in CoefChanged; on OK, ValideSaisie passes COEFMAX again with 0
    ''' in the lower-bound slot.
    ''' </summary>
    Const COEFMIN As Double = 0.0R
    Const COEFMAX As Double = 2.0R
    Const SMIN As Double = 0

    ''' <summary>
    ''' True while InitialiseFenetre fills the controls; every change handler exits at once while it
    ''' is set, so programmatic Text, Checked and SelectedIndex assignments are not written back
    ''' into MyNeige.
    ''' </summary>
    Dim lBuild As Boolean

    ''' <summary>
    ''' Working copy edited by every handler; MyBatiment.Neige only receives it in TransfertSaisie,
    ''' so closing without OK leaves the building unchanged.
    ''' </summary>
    Public MyNeige As New Cls_Neige(False)

    ''' <summary>
    ''' Prefix text read from the language block and put before each region code in the region
    ''' combo.
    ''' </summary>
    Dim strRegion As String
    ''' <summary>
    ''' True when the building follows the French national annex; it drives visibility, read-only
    ''' states and which boxes ValideSaisie checks.
    ''' </summary>
    Dim lFrenchNA As Boolean
    ''' <summary>
    ''' Order matters: combo item i is built from TabRegion(i), so the selected index maps straight
    ''' back to a code, e.g. index 3 gives "B2".
    ''' </summary>
    Dim TabRegion() As String = New String() {"A1", "A2", "B1", "B2", "C1", _
                                              "C2", "D", "E"}
    ''' <summary>
    ''' Default back colour of an editable box, captured in InitialiseFenetre before any colour is
    ''' changed, used to restore boxes that leave read-only mode.
    ''' </summary>
    Dim ColorNormal As Color

    ''' <summary>
    ''' FormClosing cancels the close while this is False.
    ''' </summary>
    Dim lFermetureOK As Boolean = True

#End Region

    ''' <summary>
    ''' TransfertData must run before InitialiseFenetre, which reads MyNeige. GestionLangue must
    ''' also come first, because it fills the slope combos that InitialiseFenetre then selects by
    ''' index 0 or 1.
    ''' </summary>
    Private Sub Frm_MeteoNeigeGeneral_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' lecture des informations langue 
        ' ===============================
        GestionLangue()

        ' transfert neige batiment
        '-------------------------
        TransfertData()


        ' Initialisation de la fenetre
        '-----------------------------
        InitialiseFenetre()

    End Sub

#Region "Gestion des données "

    Private Sub TransfertData()

        MyNeige.TransfertFrom(MyBatiment.Neige)

    End Sub

#End Region

#Region "Initialisation de la fenetre"

    Private Sub GestionLangue()

        Dim BlocLangue As New Dictionary(Of String, String)
        ' Reads the "#FRMMETEONEIGE" block of the language file into BlocLangue as key/text pairs.
        Dim MyFile As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMMETEONEIGE")

        MyFile.CreationBloc(BlocLangue)

        ' A missing key throws on the first absent entry, so assignments after it are skipped and
        ' the message is shown; Exit Sub in the Catch still runs the Finally.
        Try

            Me.Text = BlocLangue("TITLE")
            Btn_OK.Text = BlocLangue("BTNOK")
            btn_Cancel.Text = BlocLangue("BTNCANCEL")
            btn_Edit.Text = BlocLangue("BTNEDIT")

            grp_FrenchNA.Text = BlocLangue("POSITION")
            etq_Altitude.Text = BlocLangue("ALTITUDE")
            etq_Region.Text = BlocLangue("SNOWREGION")
            ' Not shown directly; kept for RemplirComboRegionNeige, which prefixes each region
            ' code with it.
            strRegion = BlocLangue("REGION")
            chk_ValeursSpecifiques.Text = BlocLangue("SPECIFIC")
            grp_Parameters.Text = BlocLangue("GRPPARAMETERS")
            etq_SkCaracteristique.Text = BlocLangue("CHARACTERISTIC")
            etq_CoefExposition.Text = BlocLangue("COEFEXPO")
            etq_CoefThermique.Text = BlocLangue("COEFTHERMIQUE")
            etq_PriseCompteChutteExceptionnelle.Text = BlocLangue("CONSIDERESL")
            chk_ChutteExceptionnelle.Text = BlocLangue("CONSIDERESL")
            chk_AccumulationExceptionnelle.Text = BlocLangue("CONSIDERACC")
            etq_CoefNeigeExceptionnelle.Text = BlocLangue("COEFESL")
            etq_ChargeNeigeExceptionnelle.Text = BlocLangue("EXCEPTIONALSL")
            grp_EcoulementEau.Text = BlocLangue("ECOULEMENT")
            etq_EcoulementParapet.Text = BlocLangue("PENTEACCRO")
            etq_EcoulementNoue.Text = BlocLangue("PENTENOUE")
            ' Items are added in the order PENTE3 then PENTEG3, so index 0 means MoinsQue3 and
            ' index 1 means PlusQue3 in InitialiseFenetre and PenteChanged.
            cmb_PenteNoue.Items.Clear()
            cmb_PenteParapet.Items.Clear()
            cmb_PenteParapet.Items.Add(BlocLangue("PENTE3"))
            cmb_PenteParapet.Items.Add(BlocLangue("PENTEG3"))
            cmb_PenteNoue.Items.Add(BlocLangue("PENTE3"))
            cmb_PenteNoue.Items.Add(BlocLangue("PENTEG3"))

        Catch myErr As Exception

            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", _
                   MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
            Exit Sub

        Finally

            BlocLangue.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Initialise les différents éléments de la fenetre frm_neige
    ''' </summary>
    ''' <remarks>
    ''' <para>Date de création : 4 septembre 2008</para>
    ''' </remarks>
    Private Sub InitialiseFenetre()

        Dim dCharAdm As Double
        Dim dChargeESLAdm As Double

        Dim lEcoulementEau As Boolean

        Dim lPenteNoue As Enu_PenteEcoulementEau
        Dim lPenteParapet As Enu_PenteEcoulementEau

        hlp_Neige.HelpNamespace = FilePORTAL.Help
        ' From here until the last line, change handlers ignore the assignments below.
        lBuild = True

        Me.Icon = Frm_PortalPlus.Icon

        grp_Parameters.Anchor = AnchorStyles.Top + AnchorStyles.Left + AnchorStyles.Right

        lFrenchNA = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)

        ' Read before any box is recoloured, so it holds the control's default back colour.
        ColorNormal = txt_Altitude.BackColor

        ' cas du reglement francais
        '==========================
        ' Gestion du type de reglement :
        '--------------------------------
        etq_Region.Visible = lFrenchNA
        cmb_RegionNeige.Visible = lFrenchNA


        chk_ValeursSpecifiques.Visible = lFrenchNA
        ' Under the French annex, Sk starts locked; MAJ_SaisieParametresFrenchNA unlocks it when
        ' specific values are on.
        txt_Sk.ReadOnly = lFrenchNA

        ' Outside the French annex this box stays read-only and is refilled from MyNeige after
        ' each CoefESL change; only French specific mode unlocks it.
        txt_ChargeNeigeExceptionnelle.ReadOnly = True
        txt_ChargeNeigeExceptionnelle.BackColor = ColorFixe

        ' chargeneige exceptionnelle
        If MyNeige.PriseEnCompteChutteExceptionnelle Then
            chk_ChutteExceptionnelle.Checked = True
            MAJ_LookChargeExceptionnelle(True)
        Else
            chk_ChutteExceptionnelle.Checked = False
            MAJ_LookChargeExceptionnelle(lFrenchNA)
        End If

        chk_AccumulationExceptionnelle.Checked = MyNeige.PriseEnCompteAccumulationExceptionnelle

        ' Under the French annex this is overridden below by MAJ_SaisieParametresFrenchNA, which
        ' enables the checkbox only in specific mode.
        chk_ChutteExceptionnelle.Enabled = Not (lFrenchNA)

        etq_CoefNeigeExceptionnelle.Visible = Not (lFrenchNA)
        txt_CoefNeigeExceptionnelle.Visible = Not (lFrenchNA)
        etq_SymbolCoefESL.Visible = Not (lFrenchNA)
        etq_IndiceCoefESL.Visible = Not (lFrenchNA)

        ' The label and the checkbox carry the same text; in the French layout one of them shows
        ' it and the other is blank or hidden, as MAJ_SaisieParametresFrenchNA swaps them.
        etq_PriseCompteChutteExceptionnelle.Visible = lFrenchNA
        chk_AccumulationExceptionnelle.Visible = Not (lFrenchNA)

        'altitude
        '--------------------
        txt_Altitude.Text = GetStringInUnit(MyNeige.Altitude, enu_TypeVariable.SansDimension, 4, 0, False)
        etq_UnitAltitude.Text = "m"


        If lFrenchNA Then

            RemplirComboRegionNeige()

            ' valeurs sk
            '-------------------
            txt_Sk.BackColor = ColorFixe

            chk_ChutteExceptionnelle.Text = ""

            ' The water-flow group is needed only with a parapet or more than one bay, and each
            ' slope combo is shown only for its own case.
            lEcoulementEau = MyBatiment.lAcrotere OrElse MyBatiment.nbTravees > 1
            grp_EcoulementEau.Visible = lEcoulementEau
            If lEcoulementEau Then
                etq_EcoulementParapet.Visible = MyBatiment.lAcrotere
                cmb_PenteParapet.Visible = MyBatiment.lAcrotere
                etq_EcoulementNoue.Visible = MyBatiment.nbTravees > 1
                cmb_PenteNoue.Visible = MyBatiment.nbTravees > 1
            Else
                ' ajustement taille
                '------------------
                Dim deltaH As Single
                ' The hidden group sits above the buttons, so the form shrinks by the gap between
                ' them, e.g. OK at 400 and group at 300 removes 100 pixels.
                deltaH = Btn_OK.Top - grp_EcoulementEau.Top
                Me.Height = Me.Height - deltaH
            End If

            chk_ValeursSpecifiques.Checked = MyNeige.lSpecificFNA
            ' Applies the read-only and colour state matching the stored specific flag, after the
            ' defaults set above.
            MAJ_SaisieParametresFrenchNA(MyNeige.lSpecificFNA)
            If MyNeige.lSpecificFNA Then
                chk_ChutteExceptionnelle.Checked = MyNeige.PriseEnCompteChutteExceptionnelle
            End If

        Else

            ' Outside the French annex the water-flow group is never used, so the form always
            ' shrinks.
            Dim deltaHeight As Single
            deltaHeight = Btn_OK.Top - grp_EcoulementEau.Top
            Me.Height = Me.Height - deltaHeight

            txt_Sk.BackColor = ColorNormal
            grp_EcoulementEau.Visible = False

        End If

        'valeur caracteristique neige sur toiture
        '----------------------------------------
        dCharAdm = MyNeige.ValeurCaracteristique
        txt_Sk.Text = GetStringInUnit(dCharAdm, enu_TypeVariable.ChargeSurfacique, 4, 3, False)

        ' coefficient ce
        '---------------
        txt_CoefExposition.Text = GetStringInUnit(MyNeige.CoefCe, enu_TypeVariable.SansDimension, 4, 3, False)

        ' coefficient ct
        '---------------
        txt_CoefThermique.Text = GetStringInUnit(MyNeige.CoefCt, enu_TypeVariable.SansDimension, 4, 3, False)

        ' coefficient cese
        '-----------------
        txt_CoefNeigeExceptionnelle.Text = GetStringInUnit(MyNeige.CoefESL, enu_TypeVariable.SansDimension, 4, 3, False)

        ' Neige exceptionnelle
        '----------------------------------
        dChargeESLAdm = MyNeige.ValeurExceptionnelle
        txt_ChargeNeigeExceptionnelle.Text = GetStringInUnit(dChargeESLAdm, enu_TypeVariable.ChargeSurfacique, 4, 3, False)

        ' Pente Noue
        '-----------
        lPenteNoue = MyNeige.PenteNoue
        ' Any value other than MoinsQue3 selects the second item.
        If lPenteNoue = Enu_PenteEcoulementEau.MoinsQue3 Then
            cmb_PenteNoue.SelectedIndex = 0
        Else
            cmb_PenteNoue.SelectedIndex = 1
        End If


        ' Pente parapet
        '--------------
        lPenteParapet = MyNeige.PenteParapet
        If lPenteParapet = Enu_PenteEcoulementEau.MoinsQue3 Then
            cmb_PenteParapet.SelectedIndex = 0
        Else
            cmb_PenteParapet.SelectedIndex = 1
        End If

        ' preparation des erreurs de saisies
        PrepareErreurTextBox(ErrAltitude, txt_Altitude, False)
        PrepareErreurTextBox(ErrCoefCe, txt_CoefExposition, False)
        PrepareErreurTextBox(ErrCoefCt, txt_CoefThermique, False)
        PrepareErreurTextBox(ErrCoefESL, txt_CoefNeigeExceptionnelle, False)
        PrepareErreurTextBox(ErrValSk, txt_Sk, False)

        lBuild = False

    End Sub

    Private Sub RemplirComboRegionNeige()

        cmb_RegionNeige.Items.Clear()

        ' With strRegion "Region", the items read "Region A1" through "Region E", in TabRegion
        ' order.
        For i As Integer = 0 To TabRegion.GetUpperBound(0)
            cmb_RegionNeige.Items.Add(strRegion & " " & TabRegion(i))
        Next

        Dim lTrouve As Boolean
        Dim x As Integer

        lTrouve = False
        x = 0

        ' Linear search for the stored region code; if it is not in TabRegion, no item is
        ' selected.
        While (x <= TabRegion.GetUpperBound(0) AndAlso Not (lTrouve))

            lTrouve = (TabRegion(x) = MyNeige.RegionNeige)
            If Not (lTrouve) Then
                x += 1
            End If

        End While

        If lTrouve Then
            cmb_RegionNeige.SelectedIndex = x
        End If

    End Sub

    '----------------------------------------------------------------------
    ' procedures concernant la saisies des donnees
    '----------------------------------------------------------------------

    Private Sub MAJ_VariableRegleFrenchNA()

        ' Refreshes the read-only values from MyNeige after altitude or region changes, or when
        ' specific mode is left; in specific mode the typed values are kept untouched.
        Dim dCharAdm As Double
        Dim dChargeESLAdm As Double

        If Not (MyNeige.lSpecificFNA) Then

            ' valeur de sk 
            '--------------
            dCharAdm = MyNeige.ValeurCaracteristique
            txt_Sk.Text = GetStringInUnit(dCharAdm, enu_TypeVariable.ChargeSurfacique, 4, 3, False)

            ' chutte neige exceptionnelle
            '----------------------------
            chk_ChutteExceptionnelle.Checked = MyNeige.PriseEnCompteChutteExceptionnelle

            ' charge neige exceptionnelle
            '----------------------------
            dChargeESLAdm = MyNeige.ValeurExceptionnelle
            ' Rewriting these texts re-enters their TextChanged handlers, which exit under the
            ' French annex without specific values, so the refreshed values are not re-parsed.
            txt_ChargeNeigeExceptionnelle.Text = GetStringInUnit(dChargeESLAdm, enu_TypeVariable.ChargeSurfacique, 4, 3, False)

        End If

    End Sub

    ''' <summary>
    ''' Switches Sk and the exceptional load between locked values and typed values; the checkbox
    ''' takes over the label's text only when it can be edited.
    ''' </summary>
    Private Sub MAJ_SaisieParametresFrenchNA(ByVal lSpecific As Boolean)

        ' maj des saisies 
        '-----------------
        txt_Sk.ReadOnly = Not (lSpecific)
        txt_ChargeNeigeExceptionnelle.ReadOnly = Not (lSpecific)

        If lSpecific Then
            txt_Sk.BackColor = ColorNormal
            txt_ChargeNeigeExceptionnelle.BackColor = ColorNormal
            chk_ChutteExceptionnelle.Text = etq_PriseCompteChutteExceptionnelle.Text
        Else
            txt_Sk.BackColor = ColorFixe
            txt_ChargeNeigeExceptionnelle.BackColor = ColorFixe
            chk_ChutteExceptionnelle.Text = ""
        End If

        chk_ChutteExceptionnelle.Enabled = lSpecific
        etq_PriseCompteChutteExceptionnelle.Visible = Not (lSpecific)

    End Sub


    ''' <summary>
    ''' Shared by both slope combos; the selected index gives the slope and the sender's name tells
    ''' which MyNeige property receives it.
    ''' </summary>
    Private Sub PenteChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PenteNoue.SelectedIndexChanged, _
                                                                                                   cmb_PenteParapet.SelectedIndexChanged

        If lBuild Then Exit Sub

        Dim lPente As Enu_PenteEcoulementEau = Enu_PenteEcoulementEau.MoinsQue3

        ' Late-bound access on sender, so it relies on sender being one of the two combos listed
        ' in Handles.
        Select Case sender.selectedindex

            Case 0
                lPente = Enu_PenteEcoulementEau.MoinsQue3
            Case Else
                lPente = Enu_PenteEcoulementEau.PlusQue3

        End Select

        Select Case sender.name

            Case cmb_PenteNoue.Name
                MyNeige.PenteNoue = lPente
            Case cmb_PenteParapet.Name
                MyNeige.PenteParapet = lPente

        End Select

    End Sub


    Private Sub cmb_RegionNeige_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_RegionNeige.SelectedIndexChanged

        If lBuild Then Exit Sub

        ' The combo index maps one-to-one onto TabRegion, so the selected code is stored and the
        ' dependent values are refreshed.
        MyNeige.RegionNeige = TabRegion(cmb_RegionNeige.SelectedIndex)

        MAJ_VariableRegleFrenchNA()


    End Sub

    ''' <summary>
    ''' Validates against ALTITUDEMIN and ALTITUDEMAX with factor 1; an invalid entry only turns
    ''' red, and MyNeige keeps the last valid altitude.
    ''' </summary>
    Private Sub txt_Altitude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Altitude.TextChanged

        If lBuild Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer

        With txt_Altitude

            iRetour = ValideSaisieTextBox(.Text, True, True, ALTITUDEMIN, True, True, ALTITUDEMAX, 1, False, dValeur)

            If iRetour = enu_CodeRetour.Ok Then

                ' on stocke la valeur saisie dans la porteuse
                '--------------------------------------------
                MyNeige.Altitude = dValeur

                txt_Altitude.ForeColor = ColorOk

                ' Altitude changes the values shown when specific values are off, so those boxes
                ' are refreshed.
                MAJ_VariableRegleFrenchNA()

                ErrAltitude.SetError(txt_Altitude, "")

            Else

                txt_Altitude.ForeColor = ColorError

            End If

        End With

    End Sub

    ''' <summary>
    ''' Stores the exceptional-snowfall flag and enables or disables the related fields to match.
    ''' </summary>
    Private Sub chk_ChutteExceptionnell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ChutteExceptionnelle.CheckedChanged

        If lBuild Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer

        MyNeige.PriseEnCompteChutteExceptionnelle = chk_ChutteExceptionnelle.Checked

        MAJ_LookChargeExceptionnelle(chk_ChutteExceptionnelle.Checked)

        ' In French specific mode the exceptional load is typed, so the box is re-parsed with the
        ' surface-load unit factor and stored again once the flag changes; an invalid text leaves
        ' MyNeige unchanged.
        If lFrenchNA AndAlso chk_ValeursSpecifiques.Checked Then

            With txt_ChargeNeigeExceptionnelle

                iRetour = ValideSaisieTextBox(.Text, True, True, 0, False, False, 0, _
                                        kUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique), False, dValeur)


                If iRetour = enu_CodeRetour.Ok Then
                    MyNeige.ValeurExceptionnelle = dValeur
                End If

            End With

        End If

    End Sub

    Private Sub chk_AccumulationExceptionnelle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AccumulationExceptionnelle.CheckedChanged
        If lBuild Then Exit Sub

        MyNeige.lExceptionalAcc = chk_AccumulationExceptionnelle.Checked
    End Sub

    ''' <summary>
    ''' Enables or disables the exceptional-load inputs, together with their formula symbols and
    ''' indices.
    ''' </summary>
    Private Sub MAJ_LookChargeExceptionnelle(ByVal lChargeESL As Boolean)

        ' variables de sisie 
        '-------------------
        etq_CoefNeigeExceptionnelle.Enabled = lChargeESL
        txt_CoefNeigeExceptionnelle.Enabled = lChargeESL
        etq_ChargeNeigeExceptionnelle.Enabled = lChargeESL
        txt_ChargeNeigeExceptionnelle.Enabled = lChargeESL
        etq_UnitChargeNeigeExceptionnelle.Enabled = lChargeESL

        ' formules
        '---------
        etq_IndiceChargeESL.Enabled = lChargeESL
        etq_IndiceCoefESL.Enabled = lChargeESL
        etq_SymbolChargeESL.Enabled = lChargeESL
        etq_SymbolCoefESL.Enabled = lChargeESL

    End Sub

    Private Sub txt_Sk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Sk.TextChanged

        If lBuild Then Exit Sub

        ' Under the French annex, Sk is user data only in specific mode; otherwise the text was
        ' written by MAJ_VariableRegleFrenchNA and must not be stored back.
        If lFrenchNA And Not (MyNeige.lSpecificFNA) Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer


        With txt_Sk

            ' The surface-load unit factor is passed where the dimensionless boxes pass 1, and the
            ' upper-limit slots hold False and 0, unlike the altitude and coefficient checks.
            iRetour = ValideSaisieTextBox(.Text, True, True, 0, False, False, 0, kUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique), False, dValeur)


            If iRetour = enu_CodeRetour.Ok Then
                ' on stocke la valeur saisie dans la porteuse
                '--------------------------------------------
                MyNeige.ValeurCaracteristique = dValeur

                txt_Sk.ForeColor = ColorOk

                ErrValSk.SetError(txt_Sk, "")

            Else
                txt_Sk.ForeColor = ColorError
            End If

        End With

    End Sub

    ''' <summary>
    ''' Shared by the Ce and Ct boxes. Both are validated against COEFMIN and COEFMAX, and the
    ''' sender's name selects which coefficient and error provider to update.
    ''' </summary>
    Private Sub CoefChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CoefExposition.TextChanged, _
                                                                                         txt_CoefThermique.TextChanged

        If lBuild Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer

        With sender

            iRetour = ValideSaisieTextBox(.text, True, True, COEFMIN, True, True, COEFMAX, 1, False, dValeur)

            If iRetour = enu_CodeRetour.Ok Then

                ' on stocke la valeur saisie dans la porteuse
                '--------------------------------------------
                Select Case sender.name

                    Case txt_CoefThermique.Name
                        MyNeige.CoefCt = dValeur
                        ErrCoefCt.SetError(txt_CoefThermique, "")

                    Case txt_CoefExposition.Name
                        MyNeige.CoefCe = dValeur
                        ErrCoefCe.SetError(txt_CoefExposition, "")

                End Select

                sender.ForeColor = ColorOk

            Else

                sender.ForeColor = ColorError

            End If

        End With

    End Sub

    ''' <summary>
    ''' CoefESL is only editable outside the French annex, where its box is visible, and is accepted
    ''' from 0 to 4.
    ''' </summary>
    Private Sub txt_CoefNeigeExceptionnelle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CoefNeigeExceptionnelle.TextChanged

        If lBuild Then Exit Sub

        If lFrenchNA Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer


        With txt_CoefNeigeExceptionnelle

            iRetour = ValideSaisieTextBox(.Text, True, True, 0, True, True, 4, 1, False, dValeur)

            If iRetour = enu_CodeRetour.Ok Then

                ' on stocke la valeur saisie dans la porteuse
                '--------------------------------------------
                MyNeige.CoefESL = dValeur

                txt_CoefNeigeExceptionnelle.ForeColor = ColorOk

                ' maj charge neige exceptionnelle
                '--------------------------------
                MAJ_ChargeNeigeExceptionnelle()

                ErrCoefESL.SetError(txt_CoefNeigeExceptionnelle, "")

            Else
                txt_CoefNeigeExceptionnelle.ForeColor = ColorError
            End If

        End With

    End Sub

    ''' <summary>
    ''' Shows MyNeige.ValeurExceptionnelle in the current surface-load unit with four and three as
    ''' the format arguments, matching InitialiseFenetre.
    ''' </summary>
    Private Sub MAJ_ChargeNeigeExceptionnelle()

        Dim dChargeESLAdm As Double

        ' Neige exceptionnelle
        '----------------------------------
        dChargeESLAdm = MyNeige.ValeurExceptionnelle
        txt_ChargeNeigeExceptionnelle.Text = GetStringInUnit(dChargeESLAdm, enu_TypeVariable.ChargeSurfacique, 4, 3, False)

    End Sub

    Private Sub txt_ChargeNeigeExceptionnelle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_ChargeNeigeExceptionnelle.TextChanged

        If lBuild Then Exit Sub

        ' Same guard as for Sk: under the French annex the box holds user data only in specific
        ' mode.
        If lFrenchNA AndAlso Not (MyNeige.lSpecificFNA) Then Exit Sub

        Dim dValeur As Double
        Dim iRetour As Integer

        With txt_ChargeNeigeExceptionnelle

            iRetour = ValideSaisieTextBox(.Text, True, True, 0, False, False, 0, kUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique), False, dValeur)


            If iRetour = enu_CodeRetour.Ok Then

                ' on stocke la valeur saisie dans la porteuse
                '--------------------------------------------
                MyNeige.ValeurExceptionnelle = dValeur

                txt_ChargeNeigeExceptionnelle.ForeColor = ColorOk

            Else

                txt_ChargeNeigeExceptionnelle.ForeColor = ColorError

            End If

        End With

    End Sub

    ''' <summary>
    ''' Toggles between values computed under the annex and values typed by the user.
    ''' </summary>
    Private Sub chk_ValeursSpecifiques_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ValeursSpecifiques.CheckedChanged
        If lBuild Then Exit Sub

        ' Read before lSpecificFNA changes, so the exceptional load shown under the previous mode
        ' is written back once specific mode is on and becomes the starting typed value.
        Dim dCharESL As Double = MyNeige.ValeurExceptionnelle

        MyNeige.lSpecificFNA = chk_ValeursSpecifiques.Checked

        MAJ_SaisieParametresFrenchNA(MyNeige.lSpecificFNA)

        If MyNeige.lSpecificFNA Then
            ' maj charge neige exceptionnelle
            '--------------------------------
            MyNeige.ValeurExceptionnelle = dCharESL
        Else
            ' maj des parametres dans le cas du reglement français
            '-----------------------------------------------------
            MAJ_VariableRegleFrenchNA()
        End If

    End Sub

#End Region

#Region "Transfert des données vers le batiment"

    ''' <summary>
    ''' Copies the working data back only when it differs, so an unchanged OK keeps the generated
    ''' cases and combinations of each frame.
    ''' </summary>
    Private Sub TransfertSaisie()

        Dim n As Integer

        If Not (MyBatiment.Neige.IsTheSameNeige(MyNeige)) Then

            ' maj data
            '----------
            MyBatiment.Neige.TransfertFrom(MyNeige)

            ' Every entry of Portiques loses its generated wind/snow cases and combinations; with
            ' nbPortiques at 0 the loop does nothing.
            For n = 0 To MyBatiment.nbPortiques - 1

                MyBatiment.Portiques(n).lCasVentNeigeGeneres = False
                MyBatiment.Portiques(n).lCombinaisonsGenerees = False

                ' indique que les données meteo sont modifiées par rapport à la note
                '-------------------------------------------------------------------
                MyBatiment(n) = True

            Next

        End If

    End Sub

#End Region

#Region "Gestion des Btn"

    ''' <summary>
    ''' Closes without TransfertSaisie, so edits made to MyNeige are discarded.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click

        lFermetureOK = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' The form stays open when any checked box is invalid; otherwise the data is copied back
    ''' before closing.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click

        If ValideSaisie() Then

            TransfertSaisie()

            lFermetureOK = True

            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Checks every box visible in the current layout and sets its error provider, returning True
    ''' only when all pass.
    ''' </summary>
    Private Function ValideSaisie() As Boolean

        Dim lTry As Boolean
        Dim lOk As Boolean = True

        GestionErreurTextBox(txt_CoefExposition, ErrCoefCe, 0, _
                             True, True, COEFMAX, True, True, 1, False, _
                             lTry, "Ce", _
                             BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), _
                             BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        ' Each check is made before lTry is combined, so a failing Ce still lets Ct and the others
        ' show their own error markers.
        lOk = lOk AndAlso lTry

        GestionErreurTextBox(txt_CoefThermique, ErrCoefCt, 0, _
                             True, True, COEFMAX, True, True, 1, False, _
                             lTry, "Ct", _
                             BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), _
                             BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
        lOk = lOk AndAlso lTry

        ' Under the French annex only altitude is checked here, since Sk and the exceptional load
        ' are computed or locked; other standards check the typed Sk and CoefESL instead.
        If lFrenchNA Then

            ' CAS DU REGLEMENT FRANCAIS
            '--------------------------
            ' altitude
            '---------
            GestionErreurTextBox(txt_Altitude, ErrAltitude, 0, True, True, ALTITUDEMAX, _
                                 True, True, 1, False, lTry, "A", _
                                 BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), _
                                 BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), _
                                 "m")
            lOk = lOk AndAlso lTry

        Else

            ' CAS AUTRE QUE LE REGLEMENT FRANCAIS
            '------------------------------------
            GestionErreurTextBox(txt_Sk, ErrValSk, 0, True, True, 0, _
                                 False, False, kUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique), False, lTry, "A", _
                                 BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), _
                                 BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), _
                                 tabUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique))
            lOk = lOk AndAlso lTry

            GestionErreurTextBox(txt_CoefNeigeExceptionnelle, ErrCoefESL, 0, _
                                 True, True, 4, True, True, 1, False, _
                                 lTry, "CEsl", _
                                 BlocMessage("ERRVALEUR"), BlocMessage("ERRVALNUM"), _
                                 BlocMessage("ERRVALHLIM"), BlocMessage("ERRVALINT"), "")
            lOk = lOk AndAlso lTry

        End If

        Return lOk

    End Function


    Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click
        EditeNoteNeige(True)
    End Sub

    ''' <summary>
    ''' Builds the snow calculation note from MyNeige, so unsaved edits appear in it; when
    ''' lOuvrirNote is True, the note form is shown modally and disposed afterwards.
    ''' </summary>
    Private Sub EditeNoteNeige(ByVal lOuvrirNote As Boolean)

        ' A new report is created on each call, replacing any previous MyNote.
        MyNote = New Cls_Rapport("Arial", 1.5F, 3, 3)

        ' generation de la note
        '----------------------
        TypeNote = enu_TypeNoteCalcul.Neige

        ' TypeNote must be set before generation, and lFrenchNA selects the annex variant of the
        ' note.
        GenereNdCNeige(MyNeige, lFrenchNA, InfoPORTAL.LangueNote)

        If lOuvrirNote Then

            Frm_NoteCalcul.ShowDialog(Me)
            Frm_NoteCalcul.Dispose()

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Cancels the close while lFermetureOK is False, then resets it to True so the next close
    ''' request is not blocked again.
    ''' </summary>
    Private Sub Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' test de fermeture 
        '------------------
        e.Cancel = Not (lFermetureOK)
        lFermetureOK = True

    End Sub


End Class
