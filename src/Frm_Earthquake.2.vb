' Sets up and runs the earthquake settings dialog: it fills lists and rich-text captions with
' defaults, loads translated captions, copies values from the working MySeisme object into the
' controls, and on OK writes MySeisme back into MyBatiment.Seisme. The Load handler fixes the
' order: DefaultWindow builds every list before InitialiseWindow selects items in them, and lBuild
' stays True throughout so handlers fired while controls are filled can tell the form is still
' being built. lANF selects which variant of the indexed seismic values is shown and saved, and
' the building's Standard decides which controls are visible, enabled or read-only.
Imports Elnevik_Analys2D_PTP

Partial Public Class Frm_Earthquake
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set default values to controls before any reading of file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DefaultWindow()
        ' ------------------------------------------------------------------------------------
        ' Zone Value
        cmb_Zone.Items.Clear()
        ' Zone items are the integers 1 to 5, so InitialiseWindow selects index Zone - 1; zone 3
        ' lands on index 2, which shows 3.
        For i As Integer = 1 To 5
            cmb_Zone.Items.Add(i)
        Next
        ' Selecting index 0 gives the list a valid selection before saved values are applied;
        ' InitialiseWindow later overrides it.
        cmb_Zone.SelectedIndex = 0
        ' The zone label and list show only when lANF is True.
        lbl_Zone.Visible = lANF
        cmb_Zone.Visible = lANF
        ' ------------------------------------------------------------------------------------
        ' PGA value
        rtxt_agr.Text = String.Empty
        ' Each SelectedText assignment inserts at the caret, which sits at 0 after Text is
        ' cleared, and leaves the caret after the inserted run. SelectionFont and
        ' SelectionCharOffset set beforehand apply to the next run, so the order of assignments
        ' builds the caption piece by piece.
        rtxt_agr.SelectedText = "a"
        ' A -3 offset lowers the next run as a subscript; the font is left unchanged here, so "gr"
        ' is lowered but not resized.
        rtxt_agr.SelectionCharOffset = -3
        rtxt_agr.SelectedText = "gr"
        ' FontNormal and offset 0 restore plain text so the trailing " =" is not lowered.
        rtxt_agr.SelectionFont = FontNormal
        rtxt_agr.SelectionCharOffset = 0
        rtxt_agr.SelectedText = " ="
        rtxt_agr_Unit.Text = String.Empty
        ' Unit caption: an offset of +3 with the smaller FontSubscript raises the 2 as an exponent
        ' after m/s.
        rtxt_agr_Unit.SelectedText = "m/s"
        rtxt_agr_Unit.SelectionCharOffset = 3
        rtxt_agr_Unit.SelectionFont = FontSubscript
        rtxt_agr_Unit.SelectedText = "2"
        ' ------------------------------------------------------------------------------------
        ' TB-h value
        rtxt_TBh.Text = String.Empty
        ' Same pattern as agr: the letter after T is lowered by 3 without a font change, then
        ' normal text resumes for " =". TC and TD below repeat it.
        rtxt_TBh.SelectedText = "T"
        rtxt_TBh.SelectionCharOffset = -3
        rtxt_TBh.SelectedText = "B"
        rtxt_TBh.SelectionFont = FontNormal
        rtxt_TBh.SelectionCharOffset = 0
        rtxt_TBh.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' TC-h value
        rtxt_TCh.Text = String.Empty
        rtxt_TCh.SelectedText = "T"
        rtxt_TCh.SelectionCharOffset = -3
        rtxt_TCh.SelectedText = "C"
        rtxt_TCh.SelectionFont = FontNormal
        rtxt_TCh.SelectionCharOffset = 0
        rtxt_TCh.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' TD-h value
        rtxt_TDh.Text = String.Empty
        rtxt_TDh.SelectedText = "T"
        rtxt_TDh.SelectionCharOffset = -3
        rtxt_TDh.SelectedText = "D"
        rtxt_TDh.SelectionFont = FontNormal
        rtxt_TDh.SelectionCharOffset = 0
        rtxt_TDh.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' Gamma I value
        rtxt_gammaI.Text = String.Empty
        rtxt_gammaI.SelectionFont = FontSymbol
        rtxt_gammaI.SelectedText = "g"
        rtxt_gammaI.SelectionFont = FontSubscript
        rtxt_gammaI.SelectionCharOffset = -3
        rtxt_gammaI.SelectedText = "I"
        rtxt_gammaI.SelectionFont = FontNormal
        rtxt_gammaI.SelectionCharOffset = 0
        rtxt_gammaI.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' a-g value
        rtxt_ag.Text = String.Empty
        ' Unlike agr, the subscript g here is both lowered and set in FontSubscript.
        rtxt_ag.SelectedText = "a"
        rtxt_ag.SelectionCharOffset = -3
        rtxt_ag.SelectionFont = FontSubscript
        rtxt_ag.SelectedText = "g"
        rtxt_ag.SelectionFont = FontNormal
        rtxt_ag.SelectionCharOffset = 0
        rtxt_ag.SelectedText = " ="
        rtxt_ag_Unit.Text = String.Empty
        rtxt_ag_Unit.SelectedText = "m/s"
        rtxt_ag_Unit.SelectionCharOffset = 3
        rtxt_ag_Unit.SelectionFont = FontSubscript
        rtxt_ag_Unit.SelectedText = "2"
        ' ------------------------------------------------------------------------------------
        ' xi damping value
        rtxt_xi.Text = String.Empty
        ' The damping captions (xi, eta, beta) have no subscript: one symbol-font letter, then
        ' normal " =". Resetting the offset to 0 keeps these blocks in the same shape as the
        ' others.
        rtxt_xi.SelectionFont = FontSymbol
        rtxt_xi.SelectedText = "x"
        rtxt_xi.SelectionFont = FontNormal
        rtxt_xi.SelectionCharOffset = 0
        rtxt_xi.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' eta damping value
        rtxt_eta.Text = String.Empty
        rtxt_eta.SelectionFont = FontSymbol
        rtxt_eta.SelectedText = "h"
        rtxt_eta.SelectionFont = FontNormal
        rtxt_eta.SelectionCharOffset = 0
        rtxt_eta.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' beta value
        rtxt_beta.Text = String.Empty
        rtxt_beta.SelectionFont = FontSymbol
        rtxt_beta.SelectedText = "b"
        rtxt_beta.SelectionFont = FontNormal
        rtxt_beta.SelectionCharOffset = 0
        rtxt_beta.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' Soil nature list
        cmb_GroundType.Items.Clear()
        ' Loops over the enum from A to E inclusive. InitialiseWindow selects CInt(GroundType) as
        ' the index, so list position follows the enum's integer value, with A at index 0.
        For i As enu_TypedeSol = enu_TypedeSol.A To enu_TypedeSol.E
            ' STRTypedeSol supplies the displayed text for each ground type.
            cmb_GroundType.Items.Add(Mod_Outils.STRTypedeSol(i))
        Next
        cmb_GroundType.SelectedIndex = 0
        ' ------------------------------------------------------------------------------------
        ' Importance classes list
        cmb_ImportanceClass.Items.Clear()
        For i As enu_ClasseImportance = enu_ClasseImportance.I To enu_ClasseImportance.IV
            cmb_ImportanceClass.Items.Add(Mod_Outils.STRClasseImportance(i))
        Next
        cmb_ImportanceClass.SelectedIndex = 0
        ' ------------------------------------------------------------------------------------
        'Spectra present only for EC8
        lbl_TypeSpectre.Visible = (MyBatiment.Parameters.Standard = enu_Reglements.Eurocode)
        cmb_TypeSpectre.Visible = (MyBatiment.Parameters.Standard = enu_Reglements.Eurocode)

        'Spectrum type could be choose between 1 or 2
        cmb_TypeSpectre.Items.Clear()
        ' Items are the integers 1 and 2, matched by SpectrumType - 1 in InitialiseWindow.
        cmb_TypeSpectre.Items.Add(1)
        cmb_TypeSpectre.Items.Add(2)
        cmb_TypeSpectre.SelectedIndex = 0

        ' ------------------------------------------------------------------------------------
        'Nu factor enabled for EC8 only
        txt_nu.Enabled = (MyBatiment.Parameters.Standard = enu_Reglements.Eurocode)
        ' ------------------------------------------------------------------------------------
        'Cumulation method
        cmb_CumulMethod.Items.Clear()
        ' Two empty placeholders are added and then replaced, giving index 0 SRSS and index 1 CQC.
        ' InitialiseWindow selects CInt(CumulMethod), so this order must match CumulMethod's
        ' values.
        cmb_CumulMethod.Items.Add(String.Empty)
        cmb_CumulMethod.Items.Add(String.Empty)

        cmb_CumulMethod.Items(0) = "SRSS"
        cmb_CumulMethod.Items(1) = "CQC"

        cmb_CumulMethod.SelectedIndex = 0

        ' The Default button shows only for plain Eurocode. Under EurocodeANFrance the spectrum
        ' and factor boxes below become read-only: they display values but accept no typing. Under
        ' other standards they stay editable. txt_nu is also disabled above for every standard
        ' other than Eurocode.
        btn_Default.Visible = MyBatiment.Parameters.Standard = enu_Reglements.Eurocode
        txt_Sh.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_TBh.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_TCh.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_TDh.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_gammaI.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_agr.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_nu.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_beta.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        ' ------------------------------------------------------------------------------------
        'Limitation
        rtxt_Limitation.Text = String.Empty
        ' Builds the drift limit caption: d with subscript r, a symbol-font nu after a space, then
        ' " <= c" with subscript h, then " h". Each font or offset change applies only to the run
        ' inserted after it.
        rtxt_Limitation.SelectedText = "d"
        rtxt_Limitation.SelectionFont = FontSubscript
        rtxt_Limitation.SelectionCharOffset = -3
        rtxt_Limitation.SelectedText = "r"

        rtxt_Limitation.SelectionCharOffset = 0
        rtxt_Limitation.SelectionFont = FontSymbol
        rtxt_Limitation.SelectedText = " n"
        rtxt_Limitation.SelectionFont = FontNormal
        rtxt_Limitation.SelectedText = " <= c"
        rtxt_Limitation.SelectionFont = FontSubscript
        rtxt_Limitation.SelectionCharOffset = -3
        rtxt_Limitation.SelectedText = "h"
        rtxt_Limitation.SelectionFont = FontNormal
        rtxt_Limitation.SelectionCharOffset = 0
        rtxt_Limitation.SelectedText = " h"


        ' Caption for the ch selector, using the same subscript pattern as the limitation text.
        rtxt_ch.Text = String.Empty
        rtxt_ch.SelectedText = "c"
        rtxt_ch.SelectionFont = FontSubscript
        rtxt_ch.SelectionCharOffset = -3
        rtxt_ch.SelectedText = "h"
        rtxt_ch.SelectionFont = FontNormal
        rtxt_ch.SelectionCharOffset = 0
        rtxt_ch.SelectedText = " ="

        cmb_ch.Items.Clear()
        ' Three limit values; 0.0075 needs a four-digit format to show all its digits. Format
        ' follows the current culture, so the decimal separator may be a comma.
        cmb_ch.Items.Add(Format(0.005, "0.000"))
        cmb_ch.Items.Add(Format(0.0075, "0.0000"))
        cmb_ch.Items.Add(Format(0.01, "0.000"))
        ' Index 1 is the default. InitialiseWindow then sets SelectedIndex from LimitationDrift,
        ' which is stored as a list index from 0 to 2, not as the value itself.
        cmb_ch.SelectedIndex = 1

        ' ------------------------------------------------------------------------------------
        ' agS value
        rtxt_agS.Text = String.Empty
        rtxt_agS.SelectedText = "a"
        rtxt_agS.SelectionCharOffset = -3
        rtxt_agS.SelectionFont = FontSubscript
        rtxt_agS.SelectedText = "g"
        rtxt_agS.SelectionFont = FontNormal
        rtxt_agS.SelectionCharOffset = 0
        ' "S/g" follows the subscripted g in normal text, so the caption reads a-sub-g S/g.
        rtxt_agS.SelectedText = "S/g ="
        ' ------------------------------------------------------------------------------------
        ' TB( v ) value
        rtxt_TBv.Text = String.Empty
        ' The vertical period captions reuse the horizontal T-with-lowered-letter pattern.
        rtxt_TBv.SelectedText = "T"
        rtxt_TBv.SelectionCharOffset = -3
        rtxt_TBv.SelectedText = "B"
        rtxt_TBv.SelectionFont = FontNormal
        rtxt_TBv.SelectionCharOffset = 0
        rtxt_TBv.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' TC( v ) value
        rtxt_TCv.Text = String.Empty
        rtxt_TCv.SelectedText = "T"
        rtxt_TCv.SelectionCharOffset = -3
        rtxt_TCv.SelectedText = "C"
        rtxt_TCv.SelectionFont = FontNormal
        rtxt_TCv.SelectionCharOffset = 0
        rtxt_TCv.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' TD( v ) value
        rtxt_TDv.Text = String.Empty
        rtxt_TDv.SelectedText = "T"
        rtxt_TDv.SelectionCharOffset = -3
        rtxt_TDv.SelectedText = "D"
        rtxt_TDv.SelectionFont = FontNormal
        rtxt_TDv.SelectionCharOffset = 0
        rtxt_TDv.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' Avg agv/ag value
        rtxt_avg_ag.Text = String.Empty
        ' Two subscripts in one caption: offset and font return to normal between "vg" and "/a",
        ' then the final g is lowered again.
        rtxt_avg_ag.SelectedText = "a"
        rtxt_avg_ag.SelectionCharOffset = -3
        rtxt_avg_ag.SelectionFont = FontSubscript
        rtxt_avg_ag.SelectedText = "vg"
        rtxt_avg_ag.SelectionFont = FontNormal
        rtxt_avg_ag.SelectionCharOffset = 0
        rtxt_avg_ag.SelectedText = "/a"
        rtxt_avg_ag.SelectionCharOffset = -3
        rtxt_avg_ag.SelectionFont = FontSubscript
        rtxt_avg_ag.SelectedText = "g"
        rtxt_avg_ag.SelectionFont = FontNormal
        rtxt_avg_ag.SelectionCharOffset = 0
        rtxt_avg_ag.SelectedText = " ="
        ' ------------------------------------------------------------------------------------
        ' Avg agv value
        rtxt_avg.Text = String.Empty
        rtxt_avg.SelectedText = "a"
        rtxt_avg.SelectionCharOffset = -3
        rtxt_avg.SelectionFont = FontSubscript
        rtxt_avg.SelectedText = "vg"
        rtxt_avg.SelectionFont = FontNormal
        rtxt_avg.SelectionCharOffset = 0
        rtxt_avg.SelectedText = " ="
        ' Same raised-exponent unit caption as for agr and ag.
        rtxt_avg_Unit.Text = String.Empty
        rtxt_avg_Unit.SelectedText = "m/s"
        rtxt_avg_Unit.SelectionCharOffset = 3
        rtxt_avg_Unit.SelectionFont = FontSubscript
        rtxt_avg_Unit.SelectedText = "2"

        ' ------------------------------------------------------------------------------------
        ' Sv value
        txt_Sv.ReadOnly = True
        ' ------------------------------------------------------------------------------------
        ' TB( v ) value
        txt_avg_ag.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        ' Under EurocodeANFrance the vertical-spectrum inputs are read-only too, matching the
        ' horizontal ones; txt_Sv is read-only under every standard.
        txt_TBv.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_TCv.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        txt_TDv.ReadOnly = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
    End Sub
    ''' <summary>
    ''' Captions and messages internationalization
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GestionLangue()
        ' One dictionary serves both language blocks. CreationBloc fills it from the section of
        ' FilePORTAL.Langue named by the key passed to cls_LinesOfFile.
        Dim MyDictionary As Generic.Dictionary(Of String, String) = New Generic.Dictionary(Of String, String)
        Dim MyFile As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMEARTHQUAKE")
        MyFile.CreationBloc(MyDictionary)
        ' A missing key throws, which skips every caption after it. Those controls keep their
        ' existing text, and the user sees a single error box.
        Try
            Me.Text = MyDictionary("TITLE")
            btn_OK.Text = MyDictionary("BTNOK")
            btn_Cancel.Text = MyDictionary("BTNCANCEL")

            chk_Earthquake.Text = MyDictionary("CALCULATION")

            grp_Parameters.Text = MyDictionary("PARAMETERS")
            lbl_Zone.Text = MyDictionary("ZONE")
            lbl_GroundType.Text = MyDictionary("GROUNDTYPE")
            lbl_TypeSpectre.Text = MyDictionary("SPECTRUMTYPE")
            lbl_agr.Text = MyDictionary("AGR")
            lbl_ImportanceClass.Text = MyDictionary("IMPORTANCE")
            lbl_ImportanceFactor.Text = MyDictionary("IMPORTANCEFACTOR")
            lbl_ag.Text = MyDictionary("AG")
            lbl_xi.Text = MyDictionary("DAMPING")
            lbl_eta.Text = MyDictionary("DAMPINGETA")
            lbl_beta.Text = MyDictionary("BETA")
            lbl_q.Text = MyDictionary("BEHAVIOURFACTOR")
            ' ------------------------------------------------------------------------------------
            grp_CalculationParameters.Text = MyDictionary("CALCULATION")
            grp_HSpectrumParam.Text = MyDictionary("SPECTRUMPARAM")
            grp_VSpectrumParam.Text = MyDictionary("SPECTRUMPARAM")

            grp_HSpectre.Text = MyDictionary("HSPECTRUM")
            grp_VSpectre.Text = MyDictionary("VSPECTRUM")

            tab_Horizontal.Text = MyDictionary("HCOMPONENT")
            tab_Vertical.Text = MyDictionary("VCOMPONENT")

            lbl_nu.Text = MyDictionary("LIMITATION")

            btn_Copy_HSpectrum.Text = MyDictionary("BTNCOPY")
            btn_Copy_VSpectrum.Text = MyDictionary("BTNCOPY")

            lbl_nbModes.Text = MyDictionary("MODESNUMBER")
            lbl_CumulMethod.Text = MyDictionary("CUMUL")

            btn_Default.Text = MyDictionary("BTNDEFAULT")

            grp_CalculationParameters.Text = MyDictionary("OPTIONS")

            ' str_Condition is the text btn_OK_Click shows when the condition check fails.
            str_Condition = MyDictionary("CHECK")
            str_Neglected = MyDictionary("IGNORED")
            str_Accounting = MyDictionary("ACCOUNTING")

        Catch ex As Exception
            MsgBox("Error in reading language file " & FilePORTAL.Langue, MsgBoxStyle.Critical, Me.Text)
        Finally
            ' Clearing in Finally empties the dictionary even after an error, so the second block
            ' starts with no keys.
            MyDictionary.Clear()
        End Try
        ' Error message strings come from their own block. The empty Catch means a missing key
        ' silently leaves the remaining str_ERR values unchanged.
        MyFile = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        MyFile.CreationBloc(MyDictionary)
        Try
            str_ERRVALEUR = MyDictionary("ERRVALEUR")
            str_ERRVALNUM = MyDictionary("ERRVALNUM")
            str_ERRVALHLIM = MyDictionary("ERRVALHLIM")
            str_ERRVALINT = MyDictionary("ERRVALINT")
        Catch ex As Exception
        Finally
            MyDictionary.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Copies the working MySeisme into the controls, showing only the variant of each indexed
    ''' value chosen by lANF. Zone, SpectrumType and ClasseImportance subtract 1 because their lists
    ''' start at 1, while GroundType, CumulMethod and LimitationDrift are used directly as indices.
    ''' Each index must fall inside the list DefaultWindow built, or setting SelectedIndex throws.
    ''' </summary>
    Private Sub InitialiseWindow()
        ' ------------------------------------------------------------------------------------
        With MySeisme
            ' ------------------------------------------------------------------------------------
            'Earthquake calculation
            chk_Earthquake.Checked = .lEarthquakeCalculation
            ' ------------------------------------------------------------------------------------
            'Data for spectrum calculation
            'Zone
            cmb_Zone.SelectedIndex = CInt(.Zone) - 1
            'AGR
            txt_agr.Text = Mod_Outils.GetStringWithUnit(.agr(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'Ground type
            cmb_GroundType.SelectedIndex = CInt(.GroundType)
            'Spectrum type
            cmb_TypeSpectre.SelectedIndex = CInt(.SpectrumType) - 1
            'Importance class
            cmb_ImportanceClass.SelectedIndex = CInt(.ClasseImportance) - 1
            'Gamma I
            txt_gammaI.Text = Mod_Outils.GetStringWithUnit(.gammaI(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'ag
            txt_ag.Text = Mod_Outils.GetStringWithUnit(.ag(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'Dampings
            'Xi
            txt_xi.Text = Mod_Outils.GetStringWithUnit(.CoefAmortissement, enu_TypeVariable.SansDimension, False)
            'eta
            txt_eta.Text = Mod_Outils.GetStringWithUnit(.CoefficientCorrectionAmortissement, enu_TypeVariable.SansDimension, False)
            'betas
            txt_beta.Text = Mod_Outils.GetStringWithUnit(.beta(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'q factor
            txt_q.Text = Mod_Outils.GetStringWithUnit(.q, enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'nu coefficient
            txt_nu.Text = Mod_Outils.GetStringWithUnit(.nu(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
            'Number of modes
            txt_nbModes.Text = CStr(.nbModes)
            'Cumulation method
            cmb_CumulMethod.SelectedIndex = CInt(.CumulMethod)
            ' ------------------------------------------------------------------------------------
            'Accounting Limitation
            cmb_ch.SelectedIndex = .LimitationDrift
            ' ------------------------------------------------------------------------------------
            'Vertical component
            txt_avg_ag.Text = Mod_Outils.GetStringWithUnit(.avg_ag(lANF), enu_TypeVariable.SansDimension, False)
            ' ------------------------------------------------------------------------------------
        End With
        ' The refresh routines run only after every control holds MySeisme's values;
        ' MAJCalculation then enables or disables inputs from lEarthquakeCalculation.
        MAJCalculation()
        MAJ_ParametresSpectre()
        MAJ_q()
        MAJ_ag()
        MAJ_ch()
    End Sub

    ''' <summary>
    ''' Order matters: DefaultWindow must fill the lists before InitialiseWindow selects items in
    ''' them, and GestionLangue captions controls that already exist.
    ''' </summary>
    Private Sub Frm_Earthquake_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Attention : Des évènements liés à l'affichage des résultats sont déclenchés lors de l'affichage de la fenêtre
        '(au moins sur le composant Horizontal)
        'il est donc impératif d'attendre la fin de saisie des données pour déclencher les calculs et affichages
        'C'est le but du verrou suivant mis à vraie lors de l'affichage de la fenêtre
        lBuild = True
        ' ------------------------------------------------------------------------------------
        'Load of help information
        hlp_Parameters.HelpNamespace = FilePORTAL.Help
        'Sets default values
        Call DefaultWindow()
        'Module language
        Call GestionLangue()
        ' ------------------------------------------------------------------------------------
        'Read of data and display
        Call InitialiseWindow()
        'Draw spectra
        img_HSpectre.Invalidate()
        ' Invalidate only queues a repaint, so the spectra are drawn after Load returns, when
        ' lBuild is already False.
        img_VSpectre.Invalidate()

        ' Releasing the lock lets later control events trigger calculations and display.
        lBuild = False
    End Sub
    ''' <summary>
    ''' Confirm of data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_OK.Click
        'Check IsOK
        If Not MySeisme.IsOK_Condition_ANF_q2(lANF) Then
            ' When the check fails, the form stays open and nothing is written back.
            MsgBox(str_Condition, MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        ' ------------------------------------------------------------------------------------
        'We save form datas if changed
        Dim iPortique As Integer
        ' Writes back only when the calculation flag differs or IsTheSame reports a difference;
        ' otherwise the building is untouched. Values indexed by lANF are copied for that index
        ' only, so the other variant in MyBatiment.Seisme stays as it was.
        With Mod_Declarations.MyBatiment.Seisme
            'Earthquake calculation
            If .lEarthquakeCalculation <> MySeisme.lEarthquakeCalculation OrElse
               Not .IsTheSame(MySeisme) Then
                'Earthquake calculation
                .lEarthquakeCalculation = MySeisme.lEarthquakeCalculation
                'Zone value
                .Zone = MySeisme.Zone
                'agr value
                .agr(lANF) = MySeisme.agr(lANF)
                'Soil nature
                .GroundType = MySeisme.GroundType
                'Spectrum type
                .SpectrumType = MySeisme.SpectrumType
                'Importance class
                .ClasseImportance = MySeisme.ClasseImportance
                'xi factor
                .CoefAmortissement = MySeisme.CoefAmortissement
                'beta factor
                .beta(lANF) = MySeisme.beta(lANF)
                'nu factor
                .nu(lANF) = MySeisme.nu(lANF)
                'q factor
                .q = MySeisme.q
                'Number of modes
                .nbModes = MySeisme.nbModes
                'Cumulation method
                .CumulMethod = MySeisme.CumulMethod
                'Sh value
                .Sh(lANF) = MySeisme.Sh(lANF)
                'TBh value
                .TBh(lANF) = MySeisme.TBh(lANF)
                'TCh value
                .TCh(lANF) = MySeisme.TCh(lANF)
                'TDh value
                .TDh(lANF) = MySeisme.TDh(lANF)
                'gamma I value
                .gammaI(lANF) = MySeisme.gammaI(lANF)
                'Limitation drift
                .LimitationDrift = MySeisme.LimitationDrift
                'Avg(agv)/ag value
                .avg_ag(lANF) = MySeisme.avg_ag(lANF)
                'TBv value
                .TBv(lANF) = MySeisme.TBv(lANF)
                'TCv value
                .TCv(lANF) = MySeisme.TCv(lANF)
                'TDv value
                .TDv(lANF) = MySeisme.TDv(lANF)
                'Earthquake calculation
                MyBatiment.IsModified = True
                ' Each frame's generated wind/snow cases and combinations are marked as not
                ' generated after a change. The loop does nothing for a building with zero frames.
                For iPortique = 0 To MyBatiment.Portiques.Count - 1
                    MyBatiment.Portiques(iPortique).lCasVentNeigeGeneres = False
                    MyBatiment.Portiques(iPortique).lCombinaisonsGenerees = False
                    Mod_Declarations.MyBatiment(iPortique) = True
                Next
            End If
        End With
        ' The form closes whether or not anything changed.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Ties the enabled state of every seismic input, spectrum button and selector listed here to
    ''' lEarthquakeCalculation, so unticking the calculation greys them all out.
    ''' </summary>
    Private Sub MAJCalculation()
        ' ------------------------------------------------------------------------------------
        cmb_Zone.Enabled = MySeisme.lEarthquakeCalculation
        txt_agr.Enabled = MySeisme.lEarthquakeCalculation
        txt_ag.Enabled = MySeisme.lEarthquakeCalculation
        cmb_GroundType.Enabled = MySeisme.lEarthquakeCalculation
        cmb_TypeSpectre.Enabled = MySeisme.lEarthquakeCalculation
        cmb_ImportanceClass.Enabled = MySeisme.lEarthquakeCalculation
        txt_xi.Enabled = MySeisme.lEarthquakeCalculation
        txt_beta.Enabled = MySeisme.lEarthquakeCalculation
        txt_q.Enabled = MySeisme.lEarthquakeCalculation
        txt_nu.Enabled = MySeisme.lEarthquakeCalculation
        txt_nbModes.Enabled = MySeisme.lEarthquakeCalculation
        cmb_CumulMethod.Enabled = MySeisme.lEarthquakeCalculation
        ' ------------------------------------------------------------------------------------
        'Horizontal Component
        txt_agS.Enabled = MySeisme.lEarthquakeCalculation
        ' Enabled is independent of ReadOnly: under EurocodeANFrance these boxes become enabled
        ' here but remain read-only from DefaultWindow.
        txt_Sh.Enabled = MySeisme.lEarthquakeCalculation
        txt_TBh.Enabled = MySeisme.lEarthquakeCalculation
        txt_TCh.Enabled = MySeisme.lEarthquakeCalculation
        txt_TDh.Enabled = MySeisme.lEarthquakeCalculation
        btn_Copy_HSpectrum.Enabled = MySeisme.lEarthquakeCalculation
        ' ------------------------------------------------------------------------------------
        'Vertical Component
        txt_avg_ag.Enabled = MySeisme.lEarthquakeCalculation
        txt_avg.Enabled = MySeisme.lEarthquakeCalculation
        txt_Sv.Enabled = MySeisme.lEarthquakeCalculation
        txt_TBv.Enabled = MySeisme.lEarthquakeCalculation
        txt_TCv.Enabled = MySeisme.lEarthquakeCalculation
        txt_TDv.Enabled = MySeisme.lEarthquakeCalculation
        btn_Copy_VSpectrum.Enabled = MySeisme.lEarthquakeCalculation
        'Default values
        btn_Default.Enabled = MySeisme.lEarthquakeCalculation
        'Spectra Parameters
        txt_gammaI.Enabled = MySeisme.lEarthquakeCalculation
        cmb_ch.Enabled = MySeisme.lEarthquakeCalculation
        txt_eta.Enabled = MySeisme.lEarthquakeCalculation
    End Sub
End Class
