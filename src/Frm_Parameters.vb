''' <summary>
''' Dialog for editing either the current project's design parameters or the program's default
''' parameters; which one depends on whether the form's Tag is "0" when it loads. Loading builds a
''' three-column grid whose row indices equal the enu_Parameters values, lays check boxes and combo
''' boxes over the value cells of rows 1, 2, 11, 12, 13 and 14, and fills everything from a working
''' record, MyParameters, while InitialParameters keeps the values the dialog opened with. Each
''' finished cell edit is checked against its limits and, when accepted, written straight into
''' MyParameters; a rejected cell goes to GestionErreurDataGridViewCell, and OK refuses to commit
''' while any value cell carries error text. On OK the working record replaces the defaults and/or
''' MyBatiment.Parameters, and when the project is affected, frame data that depends on the
''' parameters is rebuilt or reset before the form closes. The lBuild flag mutes the control change
''' handlers while values are loaded by code.
''' </summary>
Public Class Frm_Parameters

    ''' <summary>
    ''' Each value is both the row index in grid_Parameters and the index into str_Parameters, so
    ''' CellEndEdit can switch on the edited row number directly. Rows 0, 3, 7, 10, 15, 21, 26, 31,
    ''' 36, 42 and 45 are read-only section headings. Inserting or reordering a member means
    ''' shifting every hard-coded row number in InitialiseWindow, Fill_grid_Parameters and the
    ''' Scroll handler to match.
    ''' </summary>
    Private Enum enu_Parameters
        ''' <summary>
        ''' Combinaisons
        ''' </summary>
        Combinations = 0
        ''' <summary>
        ''' Générer les combinaisons ULS
        ''' </summary>
        ULSCombinations = 1
        ''' <summary>
        ''' Générer les combinaisons SLS
        ''' </summary>
        SLSCombinations = 2
        ''' <summary>
        ''' Facteurs partiels des actions
        ''' </summary>
        PartialFactorsOnActions = 3
        ''' <summary>
        ''' Charges permanentes (défavorable)
        ''' </summary>
        permanentloads_unfavorable = 4
        ''' <summary>
        ''' Charges permanentes (favorable)
        ''' </summary>
        permanentloads_favorable = 5
        ''' <summary>
        ''' Charges variables
        ''' </summary>
        variableloads = 6
        ''' <summary>
        ''' Facteurs partiels des résistances
        ''' </summary>
        PartialFactorsOnResistances = 7
        ''' <summary>
        ''' Résistance de section (sans instabilité)
        ''' </summary>
        sectionresistance_withoutinstability = 8
        ''' <summary>
        ''' Résistance de barre (avec instabilité)
        ''' </summary>
        memberresistance_withstability = 9
        ''' <summary>
        ''' Calcul aux ELU
        ''' </summary>
        ULSLimits = 10
        ''' <summary>
        ''' Calcul de la résistance plastique de la section
        ''' </summary>
        plasticresistance = 11
        ''' <summary>
        ''' Calcul du déversement
        ''' </summary>
        ltbuckling = 12
        ''' <summary>
        ''' Facteurs Kij
        ''' </summary>
        factorsKij = 13
        ''' <summary>
        ''' Facteur f
        ''' </summary>
        factorF = 14
        ''' <summary>
        ''' Calcul aux ELS
        ''' </summary>
        SLSLimits = 15
        ''' <summary>
        ''' Déplacement horizontal en tête des poteaux
        ''' </summary>
        horizontaldeflection_topcolumns = 16
        ''' <summary>
        ''' Déplacement vertical à la faitière (sous G+Q)
        ''' </summary>
        verticaldeflection_apex_GQ = 17
        ''' <summary>
        ''' Déplacement vertical à la faitière (sous Q seul)
        ''' </summary>
        verticaldeflection_apex_Q = 18
        ''' <summary>
        ''' Déplacement vertical à mi-travée des pannes de plancher (sous G+Q)
        ''' </summary>
        verticaldeflection_floorbeam_GQ = 19
        ''' <summary>
        ''' Déplacement vertical à mi-travée des pannes de plancher (sous Q seul)
        ''' </summary>
        verticaldeflection_floorbeam_Q = 20
        ''' <summary>
        ''' Facteur psi pour le vent
        ''' </summary>
        PsiForWind = 21
        ''' <summary>
        ''' Facteur psi0 pour le vent
        ''' </summary>
        windPsi0 = 22
        ''' <summary>
        ''' Facteur psi1 pour le vent
        ''' </summary>
        windPsi1 = 23
        ''' <summary>
        ''' Facteur psi2 pour le vent
        ''' </summary>
        windPsi2 = 24
        ''' <summary>
        ''' Coefficient d'intermittence
        ''' </summary>
        winPhi = 25
        ''' <summary>
        ''' Facteurs psi pour la neige (Altitude<1000m)
        ''' </summary>
        PsiForSnow_inf1000 = 26
        ''' <summary>
        ''' Facteur psi0 pour la neige (Altitude<1000m)
        ''' </summary>
        snowPsi0_inf1000 = 27
        ''' <summary>
        ''' Facteur psi1 pour la neige (Altitude<1000m)
        ''' </summary>
        snowPsi1_inf1000 = 28
        ''' <summary>
        ''' Facteur psi2 pour la neige (Altitude<1000m)
        ''' </summary>
        snowPsi2_inf1000 = 29
        ''' <summary>
        ''' Coefficient d'intermittence (Altitude<1000m)
        ''' </summary>
        snowPhi_inf1000 = 30
        ''' <summary>
        ''' Facteurs psi pour la neige (Altitude>1000m)
        ''' </summary>
        PsiForSnow_sup1000 = 31
        ''' <summary>
        ''' Facteur psi0 pour la neige (Altitude>1000m)
        ''' </summary>
        snowPsi0_sup1000 = 32
        ''' <summary>
        ''' Facteur psi1 pour la neige (Altitude>1000m)
        ''' </summary>
        snowPsi1_sup1000 = 33
        ''' <summary>
        ''' Facteur psi2 pour la neige (Altitude>1000m)
        ''' </summary>
        snowPsi2_sup1000 = 34
        ''' <summary>
        ''' Coefficient d'intermittence (Altitude>1000m)
        ''' </summary>
        snowPhi_sup1000 = 35
        ''' <summary>
        ''' Analyse structurale 2D
        ''' </summary>
        StructuralAnalysis = 36
        ''' <summary>
        ''' Distance minimale entre 2 noeuds (éléments finis)
        ''' </summary>
        dmin2nodes = 37
        ''' <summary>
        ''' Nombre de sections minimum
        ''' </summary>
        nbSections = 38
        ''' <summary>
        ''' Nombre maximum d'interations (recherche de solutions)
        ''' </summary>
        nbIterMax = 39
        ''' <summary>
        ''' Tolérance sur le calcul Structural
        ''' </summary>
        tolerance2D = 40
        ''' <summary>
        ''' Nombre d'éléments sur une barre (éléments finis)
        ''' </summary>
        nbElements = 41
        ''' <summary>
        ''' Analyse du déversement
        ''' </summary>
        LTBAnalysis = 42
        ''' <summary>
        ''' Nombre d'éléments pour l'analyse du déversement
        ''' </summary>
        nbElementsLTB = 43
        ''' <summary>
        ''' Tolérance sur le calcul du déversement
        ''' </summary>
        toleranceLTB = 44
        ''' <summary>
        ''' Autres paramètres
        ''' </summary>
        OtherParameters = 45
        ''' <summary>
        ''' Facteur eta (EN 1993-1-5 § 5)
        ''' </summary>
        eta = 46
    End Enum

    ''' <summary>
    ''' These are the texts passed to GestionErreurDataGridViewCell for a rejected cell. The English
    ''' strings stay in force when GestionLangue cannot find the "#ERRORMESSAGES" keys, because
    ''' failures in that block are swallowed silently.
    ''' </summary>
    Private str_ERRVALEUR As String = "Enter a value"
    Private str_ERRVALNUM As String = "Enter a numerical value"
    Private str_ERRVALHLIM As String = "Value out of limits "
    Private str_ERRVALINT As String = "Enter an integer value"

    ''' <summary>
    ''' btn_OK_Click asks this question after default parameters are changed, to decide whether the
    ''' current MyBatiment should take them too. It is replaced by the "APPLY" language key when
    ''' that key is present.
    ''' </summary>
    Private str_Apply As String = "Would you like to apply these parameters to the current project ?"

    ''' <summary>
    ''' These are the items of lst_Standards. Fill_grid_Parameters selects an item by
    ''' CInt(MyParameters.Standard), and the list handler casts SelectedIndex back to
    ''' enu_Reglements, so the order here has to match the numbering of that enum.
    ''' </summary>
    Private str_Standards() As String = {"EN standards", _
                                         "EN standards + French National Annex"}

    '*********************************************************
    '*D§ Grille de saisie des paramètres de PORTAL
    '*********************************************************
    Private str_Parameters() As String = {"Combinations", _
                                          "Generation of ULS combinations according to EN 1990 (up to 2 variable actions)", _
                                          "Generation of SLS combinations according to EN 1990 (up to 2 variable actions)", _
                                          "Partial factors on loads", _
                                          "Permanent loads (unfavorable)", _
                                          "Permanent loads (ufavorable)", _
                                          "Variable loads", _
                                          "Partial factors on resistances", _
                                          "Section resistance (without instability)", _
                                          "Member resistance (with instability)", _
                                          "Ultimate Limit States", _
                                          "Design plastic resistance to combined actions (M-N or M-N-V) for doubly symmetric profiles", _
                                          "Buckling resistance of members in bending (EN 1993-1-1)", _
                                          "Interaction factors kij (clause 6.3.3 - EN 1993-1-1)", _
                                          "Application of f-factor for LT buckling calculation (clause 6.3.2.3 - EN 1993-1-1)", _
                                          "Serviceability Limit State limits", _
                                          "Horizontal deflection at the top of the columns", _
                                          "Vertical deflection at the apex (under G+Q)", _
                                          "Vertical deflection at the apex (under Q only)", _
                                          "Vertical deflection of the floor beams (under G+Q)", _
                                          "Vertical deflection of the floor beams (under Q only)", _
                                          "ψ factors for wind loads", _
                                          "Combination value", _
                                          "Frequent value", _
                                          "Quasi-permanent value", _
                                          "Factor for accounting variable actions", _
                                          "ψ factors for snow loads (Altitude<1000m)", _
                                          "Combination value", _
                                          "Frequent value", _
                                          "Quasi-permanent value", _
                                          "Factor for accounting variable actions", _
                                          "ψ factors for snow loads (Altitude>1000m)", _
                                          "Combination value", _
                                          "Frequent value", _
                                          "Quasi-permanent value", _
                                          "Factor for accounting variable actions", _
                                          "2D Finite element structural analysis", _
                                          "Min distance between 2 nodes", _
                                          "Number of sections", _
                                          "Number max of iterations", _
                                          "Calculation tolerance", _
                                          "Number of elements", _
                                          "Lateral torsional buckling analysis", _
                                          "Number of elements", _
                                          "Calculation tolerance", _
                                          "Other parameters", _
                                          "Parameter defined in EN 1993-1-5 § 5"}

    ''' <summary>
    ''' This is the working record edited by the dialog. Every accepted cell, combo and check box
    ''' writes into it, btn_DefaultValues replaces it, and btn_OK_Click commits it to
    ''' DefaultParameters and/or MyBatiment.Parameters.
    ''' </summary>
    Private MyParameters As struc_Parameters
    ''' <summary>
    ''' Holds the values loaded at opening, assigned from the same source as MyParameters.
    ''' CheckDifference compares the two records to decide whether the user changed anything.
    ''' </summary>
    Private InitialParameters As struc_Parameters

    ''' <summary>
    ''' Every grid row is this many pixels high. Overlay controls are placed at ColumnHeadersHeight
    ''' + row × LINEHEIGHT, so this constant must equal the row height set in InitialiseWindow.
    ''' Example: with a 23-pixel header, row 12 starts at 23 + 12 × 21 = 275.
    ''' </summary>
    Private Const LINEHEIGHT As Integer = 21
    Private Const str_Gamma As String = "γ"
    Private Const str_Eta As String = "η"
    Private Const str_Psi As String = "ψ"
    Private Const str_Epsilon As String = "ε"
    Private Const str_Phi As String = "φ"
    ''' <summary>
    ''' CellBeginEdit captures these cell coordinates and CellEndEdit reuses them instead of its own
    ''' event arguments, so every lookup after an edit goes through these two fields.
    ''' </summary>
    Private rIndex, cIndex As Integer
    ''' <summary>
    ''' Set while the form loads its values. The SelectedIndexChanged and CheckedChanged handlers
    ''' exit at once while it is True, so selections made by Fill_grid_Parameters during Load do not
    ''' write back into MyParameters or force the kij choice.
    ''' </summary>
    Private lBuild As Boolean

    Private lDefaultParameters As Boolean = False 'Indique qu'il s'agit des paramètres par défaut

    ''' <summary>
    ''' Replaces the English captions, grid labels, combo items and messages with those from the
    ''' language file. It must run after InitialiseDefaultWindow, because it overwrites the combo
    ''' items at index 0 and 1 instead of adding them, and after lDefaultParameters is set, because
    ''' the window title depends on that flag. It must also run before InitialiseWindow, which
    ''' copies str_Parameters and str_Standards into the controls.
    ''' </summary>
    Private Sub GestionLangue()

        ' One dictionary serves both language blocks, and each Finally clears it before it is
        ' reused.
        Dim MyDic As New Generic.Dictionary(Of String, String)
        Dim ReadLang As cls_LinesOfFile

        'Récupération des messages dans le fichier de langue
        '***************************************************
        ReadLang = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMPARAMETERS")
        ' Loads the key/value pairs of the "#FRMPARAMETERS" block into MyDic.
        ReadLang.CreationBloc(MyDic)

        ' Dictionary.Item throws when a key is missing, so the first absent key stops all the
        ' assignments after it. Texts set before that key are localized, texts after it keep their
        ' English defaults, and one message box reports the problem.
        Try

            ' There are two possible titles: one for editing the program defaults (Tag "0") and
            ' one for the current project's parameters.
            If lDefaultParameters = True Then
                Me.Text = MyDic.Item("DEFAULT")
            Else
                Me.Text = MyDic.Item("TITLE")
            End If

            btn_OK.Text = MyDic.Item("BTNOK")
            btn_Cancel.Text = MyDic.Item("BTNCANCEL")
            grp_Standards.Text = MyDic.Item("GRPSTANDARDS")
            ' Overwrites the entries of str_Standards in place; InitialiseWindow later loads this
            ' array into lst_Standards.
            str_Standards(0) = MyDic.Item("EN")
            str_Standards(1) = MyDic.Item("NFEN")
            grp_Parameters.Text = MyDic.Item("GRPPARAMETERS")
            col_Parameter.HeaderText = MyDic.Item("PARAMETER")
            col_Symbol.HeaderText = MyDic.Item("SYMBOL")
            col_Value.HeaderText = MyDic.Item("VALUE")
            ' Labels are stored by enu_Parameters index, which keeps each translated text on the
            ' grid row with the same number.
            str_Parameters(enu_Parameters.Combinations) = MyDic.Item("COMBINATIONS")
            str_Parameters(enu_Parameters.ULSCombinations) = MyDic.Item("ULSCOMBINATIONS")
            str_Parameters(enu_Parameters.SLSCombinations) = MyDic.Item("SLSCOMBINATIONS")
            str_Parameters(enu_Parameters.PartialFactorsOnActions) = MyDic.Item("FACTORSACTIONS")
            ' Some labels are built from several keys. For example, PERMANENTLOADS and UNFAVORABLE
            ' give "<permanent loads> (<unfavorable>)", and row 5 reuses the first key with
            ' FAVORABLE.
            str_Parameters(enu_Parameters.permanentloads_unfavorable) = MyDic.Item("PERMANENTLOADS") & " (" & MyDic.Item("UNFAVORABLE") & ")"
            str_Parameters(enu_Parameters.permanentloads_favorable) = MyDic.Item("PERMANENTLOADS") & " (" & MyDic.Item("FAVORABLE") & ")"
            str_Parameters(enu_Parameters.variableloads) = MyDic.Item("VARIABLELOADS")
            str_Parameters(enu_Parameters.PartialFactorsOnResistances) = MyDic.Item("FACTORSRESISTANCES")
            str_Parameters(enu_Parameters.sectionresistance_withoutinstability) = MyDic.Item("SECTIONRESISTANCE") & " (" & MyDic.Item("WITHOUT") & " " & MyDic.Item("INSTABILITY") & ")"
            str_Parameters(enu_Parameters.memberresistance_withstability) = MyDic.Item("MEMBERRESISTANCE") & " (" & MyDic.Item("WITH") & " " & MyDic.Item("INSTABILITY") & ")"
            str_Parameters(enu_Parameters.ULSLimits) = MyDic.Item("ULS")
            str_Parameters(enu_Parameters.plasticresistance) = MyDic.Item("PLASTICRESISTANCE")
            str_Parameters(enu_Parameters.ltbuckling) = MyDic.Item("LTBUCKLING")
            str_Parameters(enu_Parameters.factorsKij) = MyDic.Item("FACTORSKIJ")
            str_Parameters(enu_Parameters.factorF) = MyDic.Item("FACTORF")
            str_Parameters(enu_Parameters.SLSLimits) = MyDic.Item("SLS")
            str_Parameters(enu_Parameters.horizontaldeflection_topcolumns) = MyDic.Item("HORIZONTAL")
            str_Parameters(enu_Parameters.verticaldeflection_apex_GQ) = MyDic.Item("VERTICALAPEX") & " (" & MyDic.Item("UNDER") & " G+Q)"
            str_Parameters(enu_Parameters.verticaldeflection_apex_Q) = MyDic.Item("VERTICALAPEX") & " (" & MyDic.Item("UNDER") & " Q " & MyDic.Item("ONLY") & ")"
            str_Parameters(enu_Parameters.verticaldeflection_floorbeam_GQ) = MyDic.Item("VERTICALFLOOR") & " (" & MyDic.Item("UNDER") & " G+Q)"
            str_Parameters(enu_Parameters.verticaldeflection_floorbeam_Q) = MyDic.Item("VERTICALFLOOR") & " (" & MyDic.Item("UNDER") & " Q " & MyDic.Item("ONLY") & ")"
            ' The ψ glyph is inserted literally between the localized fragments, so the language
            ' file holds only the words around it.
            str_Parameters(enu_Parameters.PsiForWind) = MyDic.Item("FACTORS") & " ψ " & MyDic.Item("PSIFORWIND")
            str_Parameters(enu_Parameters.windPsi0) = MyDic.Item("PSI0")
            str_Parameters(enu_Parameters.windPsi1) = MyDic.Item("PSI1")
            str_Parameters(enu_Parameters.windPsi2) = MyDic.Item("PSI2")
            str_Parameters(enu_Parameters.winPhi) = MyDic.Item("PHI")
            str_Parameters(enu_Parameters.PsiForSnow_inf1000) = MyDic.Item("FACTORS") & " ψ " & MyDic.Item("PSIFORSNOW") & " (" & MyDic.Item("ALTITUDE") & "<1000m)"
            str_Parameters(enu_Parameters.snowPsi0_inf1000) = MyDic.Item("PSI0")
            str_Parameters(enu_Parameters.snowPsi1_inf1000) = MyDic.Item("PSI1")
            str_Parameters(enu_Parameters.snowPsi2_inf1000) = MyDic.Item("PSI2")
            str_Parameters(enu_Parameters.snowPhi_inf1000) = MyDic.Item("PHI")
            str_Parameters(enu_Parameters.PsiForSnow_sup1000) = MyDic.Item("FACTORS") & " ψ " & MyDic.Item("PSIFORSNOW") & " (" & MyDic.Item("ALTITUDE") & ">1000m)"
            str_Parameters(enu_Parameters.snowPsi0_sup1000) = MyDic.Item("PSI0")
            str_Parameters(enu_Parameters.snowPsi1_sup1000) = MyDic.Item("PSI1")
            str_Parameters(enu_Parameters.snowPsi2_sup1000) = MyDic.Item("PSI2")
            str_Parameters(enu_Parameters.snowPhi_sup1000) = MyDic.Item("PHI")
            str_Parameters(enu_Parameters.StructuralAnalysis) = MyDic.Item("ANALYSIS")
            str_Parameters(enu_Parameters.dmin2nodes) = MyDic.Item("DMIN")
            str_Parameters(enu_Parameters.nbSections) = MyDic.Item("NBSECTIONS")
            str_Parameters(enu_Parameters.nbIterMax) = MyDic.Item("NBITERMAX")
            str_Parameters(enu_Parameters.tolerance2D) = MyDic.Item("TOLERANCE2D")
            str_Parameters(enu_Parameters.nbElements) = MyDic.Item("NBELEMENTS")
            str_Parameters(enu_Parameters.LTBAnalysis) = MyDic.Item("LTBANALYSIS")
            str_Parameters(enu_Parameters.nbElementsLTB) = MyDic.Item("NBELEMLTB")
            str_Parameters(enu_Parameters.toleranceLTB) = MyDic.Item("TOLERANCELTB")
            str_Parameters(enu_Parameters.OtherParameters) = MyDic.Item("OTHERPARAMETERS")
            str_Parameters(enu_Parameters.eta) = MyDic.Item("ETA")

            grp_DefaultValues.Text = MyDic.Item("DEFAULTVALUES")
            btn_DefaultValues.Text = MyDic.Item("RESET")

            ' Items are replaced by position, which needs the two items added by
            ' InitialiseDefaultWindow. In all three combos the item order must keep matching
            ' enu_LTBuckling, enu_FactorsKij and enu_PlasticMoment, because the handlers cast
            ' SelectedIndex to those types.
            cmb_LTBuckling.Items(0) = MyDic.Item("CLAUSE6322")
            cmb_LTBuckling.Items(1) = MyDic.Item("CLAUSE6323")

            cmb_FactorsKij.Items(0) = MyDic.Item("ANNEXA")
            cmb_FactorsKij.Items(1) = MyDic.Item("ANNEXB")

            cmb_Mpl.Items(0) = MyDic.Item("EXACTCALCULATION")
            cmb_Mpl.Items(1) = MyDic.Item("SIMPLIFIED")

            str_Apply = MyDic.Item("APPLY")

        Catch ex As Exception
            ' Reached on a missing key or on a failed item replacement. The form stays usable with
            ' whatever mix of localized and English texts had been set up to that point.
            MsgBox("Error in reading language file " & FilePORTAL.Langue, MsgBoxStyle.Critical, Me.Text)
        Finally

            ' Emptied here so the error-message block below starts from a clean dictionary.
            MyDic.Clear()

        End Try

        '**************************************************
        ' Messages d'erreur
        '**************************************************

        ReadLang = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        ' The second block is read into the same dictionary and supplies the four validation
        ' messages.
        ReadLang.CreationBloc(MyDic)

        ' A missing key here is ignored without any message, so that message and the ones after it
        ' keep their English values from the field initializers.
        Try

            str_ERRVALEUR = MyDic.Item("ERRVALEUR")
            str_ERRVALNUM = MyDic.Item("ERRVALNUM")
            str_ERRVALHLIM = MyDic.Item("ERRVALHLIM")
            str_ERRVALINT = MyDic.Item("ERRVALINT")

        Catch ex As Exception

        Finally

            MyDic.Clear()

        End Try


    End Sub

    ''' <summary>
    ''' Chooses the source record for the session: DefaultParameters when editing defaults,
    ''' otherwise MyBatiment.Parameters. Both fields are assigned from the same source so that,
    ''' before any edit, CheckDifference finds no change.
    ''' </summary>
    Private Sub TransfertData()

        If lDefaultParameters = True Then
            MyParameters = DefaultParameters
            InitialParameters = DefaultParameters
        Else
            MyParameters = MyBatiment.Parameters
            InitialParameters = MyBatiment.Parameters
        End If

    End Sub

    ''' <summary>
    ''' Fills the three combo boxes with English items, which GestionLangue relabels later. In
    ''' default-parameter mode it also hides the reset group and shrinks the form. Example: if
    ''' btn_OK.Top is 420 and grp_DefaultValues.Top is 370, both buttons move up to 370 and the form
    ''' loses 50 pixels.
    ''' </summary>
    Private Sub InitialiseDefaultWindow()

        ' Each list is cleared first, so a repeated call never leaves more than two entries; the
        ' index-based relabelling and the enum casts rely on exactly two.
        cmb_LTBuckling.Items.Clear()
        cmb_LTBuckling.Items.Add("Clause 6.3.2.2")
        cmb_LTBuckling.Items.Add("Clause 6.3.2.3")

        cmb_FactorsKij.Items.Clear()
        cmb_FactorsKij.Items.Add("Annex A")
        cmb_FactorsKij.Items.Add("Annex B")

        cmb_Mpl.Items.Clear()
        cmb_Mpl.Items.Add("Exact calculation")
        cmb_Mpl.Items.Add("Simplified formulas")

        ' In default mode the reset group is hidden and the space it took between the grid group
        ' and the buttons is removed.
        If lDefaultParameters = True Then

            grp_DefaultValues.Visible = False
            ' The gap between the hidden group and the buttons is measured before anything moves,
            ' so the form can be shortened by exactly that amount.
            Dim costrecouv As Integer = btn_OK.Top - grp_DefaultValues.Top

            btn_OK.Top = grp_DefaultValues.Top
            btn_Cancel.Top = grp_DefaultValues.Top
            Me.Height -= costrecouv

        End If

    End Sub

    ''' <summary>
    ''' Builds the parameter grid row by row, with each row index equal to its enu_Parameters value.
    ''' It styles the heading rows, places overlay controls on the rows that use a check box or
    ''' combo instead of text, fills the values through Fill_grid_Parameters, then sizes the grid to
    ''' whole rows. It runs after GestionLangue so the labels are already localized, and after
    ''' TransfertData because Fill_grid_Parameters reads MyParameters.
    ''' </summary>
    Private Sub InitialiseWindow()

        ' Loaded with AddRange from str_Standards; lst_Standards_SelectedIndexChanged reads item
        ' index i back as enu_Reglements value i.
        lst_Standards.Items.Clear()
        lst_Standards.Items.AddRange(str_Standards)

        ' Clearing first guarantees that the hard-coded indices below match the rows just added.
        grid_Parameters.Rows.Clear()

        ' Row 0 is a section heading: read-only, with a bold first cell and a ControlLight
        ' background across all three columns. Every heading row below repeats this pattern.
        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(0).Height = LINEHEIGHT
        grid_Parameters.Rows(0).ReadOnly = True
        grid_Parameters(0, 0).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 0).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 0).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 0).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 0).Value = str_Parameters(enu_Parameters.Combinations)

        ' Row 1 has no text value; chk_ULSCombinations covers its value column.
        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(1).Height = LINEHEIGHT
        grid_Parameters(0, 1).Value = str_Parameters(enu_Parameters.ULSCombinations)

        ' The check box sits one header height plus one 21-pixel row from the top, which places it
        ' exactly over row 1.
        chk_ULSCombinations.Top = grid_Parameters.ColumnHeadersHeight + LINEHEIGHT
        chk_ULSCombinations.Width = col_Value.Width
        chk_ULSCombinations.Height = LINEHEIGHT
        ' Adding the control to grid_Parameters.Controls makes its Top and Left relative to the
        ' grid. Left is set at the end of this method, and the Scroll handler moves Top
        ' afterwards.
        grid_Parameters.Controls.Add(chk_ULSCombinations)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(2).Height = LINEHEIGHT
        grid_Parameters(0, 2).Value = str_Parameters(enu_Parameters.SLSCombinations)

        chk_SLSCombinations.Top = grid_Parameters.ColumnHeadersHeight + 2 * LINEHEIGHT
        chk_SLSCombinations.Width = col_Value.Width
        chk_SLSCombinations.Height = LINEHEIGHT
        grid_Parameters.Controls.Add(chk_SLSCombinations)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(3).Height = LINEHEIGHT
        grid_Parameters.Rows(3).ReadOnly = True
        grid_Parameters(0, 3).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 3).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 3).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 3).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 3).Value = str_Parameters(enu_Parameters.PartialFactorsOnActions)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(4).Height = LINEHEIGHT
        grid_Parameters(0, 4).Value = str_Parameters(enu_Parameters.permanentloads_unfavorable)
        ' Column 1 shows the symbol and column 2 the editable value, which Fill_grid_Parameters
        ' writes.
        grid_Parameters(1, 4).Value = "γG,sup ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(5).Height = LINEHEIGHT
        grid_Parameters(0, 5).Value = str_Parameters(enu_Parameters.permanentloads_favorable)
        grid_Parameters(1, 5).Value = "γG,inf ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(6).Height = LINEHEIGHT
        grid_Parameters(0, 6).Value = str_Parameters(enu_Parameters.variableloads)
        grid_Parameters(1, 6).Value = "γQ ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(7).Height = LINEHEIGHT
        grid_Parameters.Rows(7).ReadOnly = True
        grid_Parameters(0, 7).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 7).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 7).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 7).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 7).Value = str_Parameters(enu_Parameters.PartialFactorsOnResistances)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(8).Height = LINEHEIGHT
        grid_Parameters(0, 8).Value = str_Parameters(enu_Parameters.sectionresistance_withoutinstability)
        grid_Parameters(1, 8).Value = "γM0 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(9).Height = LINEHEIGHT
        grid_Parameters(0, 9).Value = str_Parameters(enu_Parameters.memberresistance_withstability)
        grid_Parameters(1, 9).Value = "γM1 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(10).Height = LINEHEIGHT
        grid_Parameters.Rows(10).ReadOnly = True
        grid_Parameters(0, 10).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 10).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 10).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 10).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 10).Value = str_Parameters(enu_Parameters.ULSLimits)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(11).Height = LINEHEIGHT
        grid_Parameters(0, 11).Value = str_Parameters(enu_Parameters.plasticresistance)

        ' The row 11 combo sits at header + 11 × 21, that is, header + 231 pixels.
        cmb_Mpl.Top = grid_Parameters.ColumnHeadersHeight + 11 * LINEHEIGHT
        cmb_Mpl.Width = col_Value.Width
        cmb_Mpl.Height = LINEHEIGHT
        grid_Parameters.Controls.Add(cmb_Mpl)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(12).Height = LINEHEIGHT
        grid_Parameters(0, 12).Value = str_Parameters(enu_Parameters.ltbuckling)

        cmb_LTBuckling.Top = grid_Parameters.ColumnHeadersHeight + 12 * LINEHEIGHT
        cmb_LTBuckling.Width = col_Value.Width
        cmb_LTBuckling.Height = LINEHEIGHT
        grid_Parameters.Controls.Add(cmb_LTBuckling)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(13).Height = LINEHEIGHT
        grid_Parameters(0, 13).Value = str_Parameters(enu_Parameters.factorsKij)

        cmb_FactorsKij.Top = grid_Parameters.ColumnHeadersHeight + 13 * LINEHEIGHT
        cmb_FactorsKij.Width = col_Value.Width
        cmb_FactorsKij.Height = LINEHEIGHT
        grid_Parameters.Controls.Add(cmb_FactorsKij)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(14).Height = LINEHEIGHT
        grid_Parameters(0, 14).Value = str_Parameters(enu_Parameters.factorF)

        chk_FactorF.Top = grid_Parameters.ColumnHeadersHeight + 14 * LINEHEIGHT
        chk_FactorF.Width = col_Value.Width
        chk_FactorF.Height = LINEHEIGHT
        grid_Parameters.Controls.Add(chk_FactorF)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(15).Height = LINEHEIGHT
        grid_Parameters.Rows(15).ReadOnly = True
        grid_Parameters(0, 15).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 15).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 15).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 15).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 15).Value = str_Parameters(enu_Parameters.SLSLimits)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(16).Height = LINEHEIGHT
        grid_Parameters(0, 16).Value = str_Parameters(enu_Parameters.horizontaldeflection_topcolumns)
        ' Deflection limits are stored as the divisor n of H/n or L/n, and they are shown and
        ' validated as whole numbers.
        grid_Parameters(1, 16).Value = "u<=H/n, n ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(17).Height = LINEHEIGHT
        grid_Parameters(0, 17).Value = str_Parameters(enu_Parameters.verticaldeflection_apex_GQ)
        grid_Parameters(1, 17).Value = "w<=L/n, n ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(18).Height = LINEHEIGHT
        grid_Parameters(0, 18).Value = str_Parameters(enu_Parameters.verticaldeflection_apex_Q)
        grid_Parameters(1, 18).Value = "w3<=L/n, n ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(19).Height = LINEHEIGHT
        grid_Parameters(0, 19).Value = str_Parameters(enu_Parameters.verticaldeflection_floorbeam_GQ)
        grid_Parameters(1, 19).Value = "w<=L/n, n ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(20).Height = LINEHEIGHT
        grid_Parameters(0, 20).Value = str_Parameters(enu_Parameters.verticaldeflection_floorbeam_Q)
        grid_Parameters(1, 20).Value = "w3<=L/n, n ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(21).Height = LINEHEIGHT
        grid_Parameters.Rows(21).ReadOnly = True
        grid_Parameters(0, 21).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 21).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 21).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 21).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 21).Value = str_Parameters(enu_Parameters.PsiForWind)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(22).Height = LINEHEIGHT
        ' The wind group, the snow group below 1000 m and the snow group above 1000 m each repeat
        ' the same four rows (ψ0, ψ1, ψ2, φ). Their labels come from the shared PSI0, PSI1, PSI2
        ' and PHI keys.
        grid_Parameters(0, 22).Value = str_Parameters(enu_Parameters.windPsi0)
        grid_Parameters(1, 22).Value = "ψ0 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(23).Height = LINEHEIGHT
        grid_Parameters(0, 23).Value = str_Parameters(enu_Parameters.windPsi1)
        grid_Parameters(1, 23).Value = "ψ1 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(24).Height = LINEHEIGHT
        grid_Parameters(0, 24).Value = str_Parameters(enu_Parameters.windPsi2)
        grid_Parameters(1, 24).Value = "ψ2 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(25).Height = LINEHEIGHT
        grid_Parameters(0, 25).Value = str_Parameters(enu_Parameters.winPhi)
        grid_Parameters(1, 25).Value = "φ"

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(26).Height = LINEHEIGHT
        grid_Parameters.Rows(26).ReadOnly = True
        grid_Parameters(0, 26).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 26).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 26).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 26).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 26).Value = str_Parameters(enu_Parameters.PsiForSnow_inf1000)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(27).Height = LINEHEIGHT
        grid_Parameters(0, 27).Value = str_Parameters(enu_Parameters.snowPsi0_inf1000)
        grid_Parameters(1, 27).Value = "ψ0 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(28).Height = LINEHEIGHT
        grid_Parameters(0, 28).Value = str_Parameters(enu_Parameters.snowPsi1_inf1000)
        grid_Parameters(1, 28).Value = "ψ1 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(29).Height = LINEHEIGHT
        grid_Parameters(0, 29).Value = str_Parameters(enu_Parameters.snowPsi2_inf1000)
        grid_Parameters(1, 29).Value = "ψ2 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(30).Height = LINEHEIGHT
        grid_Parameters(0, 30).Value = str_Parameters(enu_Parameters.snowPhi_inf1000)
        grid_Parameters(1, 30).Value = "φ"

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(31).Height = LINEHEIGHT
        grid_Parameters.Rows(31).ReadOnly = True
        grid_Parameters(0, 31).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 31).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 31).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 31).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 31).Value = str_Parameters(enu_Parameters.PsiForSnow_sup1000)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(32).Height = LINEHEIGHT
        grid_Parameters(0, 32).Value = str_Parameters(enu_Parameters.snowPsi0_sup1000)
        grid_Parameters(1, 32).Value = "ψ0 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(33).Height = LINEHEIGHT
        grid_Parameters(0, 33).Value = str_Parameters(enu_Parameters.snowPsi1_sup1000)
        grid_Parameters(1, 33).Value = "ψ1 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(34).Height = LINEHEIGHT
        grid_Parameters(0, 34).Value = str_Parameters(enu_Parameters.snowPsi2_sup1000)
        grid_Parameters(1, 34).Value = "ψ2 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(35).Height = LINEHEIGHT
        grid_Parameters(0, 35).Value = str_Parameters(enu_Parameters.snowPhi_sup1000)
        grid_Parameters(1, 35).Value = "φ"

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(36).Height = LINEHEIGHT
        grid_Parameters.Rows(36).ReadOnly = True
        grid_Parameters(0, 36).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 36).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 36).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 36).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 36).Value = str_Parameters(enu_Parameters.StructuralAnalysis)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(37).Height = LINEHEIGHT
        grid_Parameters(0, 37).Value = str_Parameters(enu_Parameters.dmin2nodes)
        ' The symbol includes the label of the current length unit, which matches the unit in
        ' which dmin is shown and entered.
        grid_Parameters(1, 37).Value = "dmin (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ") ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(38).Height = LINEHEIGHT
        grid_Parameters(0, 38).Value = str_Parameters(enu_Parameters.nbSections)
        grid_Parameters(1, 38).Value = "Ns ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(39).Height = LINEHEIGHT
        grid_Parameters(0, 39).Value = str_Parameters(enu_Parameters.nbIterMax)
        grid_Parameters(1, 39).Value = "Niter,max ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(40).Height = LINEHEIGHT
        grid_Parameters(0, 40).Value = str_Parameters(enu_Parameters.tolerance2D)
        grid_Parameters(1, 40).Value = "ε1 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(41).Height = LINEHEIGHT
        grid_Parameters(0, 41).Value = str_Parameters(enu_Parameters.nbElements)
        grid_Parameters(1, 41).Value = "N ="

        ' Outside expert mode the element count is drawn in a light colour and locked, so only
        ' expert users can change N.
        If InfoPORTAL.lExpert = False Then
            grid_Parameters(2, 41).Style.ForeColor = SystemColors.ControlLight
        End If
        ' A read-only cell cannot enter edit mode, so the nbElements branch of CellEndEdit is only
        ' reached when lExpert is True.
        grid_Parameters(2, 41).ReadOnly = (InfoPORTAL.lExpert = False)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(42).Height = LINEHEIGHT
        grid_Parameters.Rows(42).ReadOnly = True
        grid_Parameters(0, 42).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 42).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 42).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 42).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 42).Value = str_Parameters(enu_Parameters.LTBAnalysis)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(43).Height = LINEHEIGHT
        grid_Parameters(0, 43).Value = str_Parameters(enu_Parameters.nbElementsLTB)
        grid_Parameters(1, 43).Value = "Ne ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(44).Height = LINEHEIGHT
        grid_Parameters(0, 44).Value = str_Parameters(enu_Parameters.toleranceLTB)
        grid_Parameters(1, 44).Value = "ε2 ="

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(45).Height = LINEHEIGHT
        grid_Parameters.Rows(45).ReadOnly = True
        grid_Parameters(0, 45).Style.Font = New Font("Arial", 8, FontStyle.Bold)
        grid_Parameters(0, 45).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(1, 45).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(2, 45).Style.BackColor = SystemColors.ControlLight
        grid_Parameters(0, 45).Value = str_Parameters(enu_Parameters.OtherParameters)

        grid_Parameters.Rows.Add()
        grid_Parameters.Rows(46).Height = LINEHEIGHT
        grid_Parameters(0, 46).Value = str_Parameters(enu_Parameters.eta)
        grid_Parameters(1, 46).Value = "η ="

        ' Values are filled only after all 47 rows exist, because Fill_grid_Parameters addresses
        ' rows up to 46.
        Fill_grid_Parameters()

        ' Sizes the grid to a whole number of rows. It takes the smaller of the row count and the
        ' number of rows that fit in grp_Parameters after the grid's offset, the header and a
        ' 20-pixel margin, then adds the header and 3 pixels. Example: a group height of 500, grid
        ' Y of 20 and header of 23 give floor(437 / 21) = 20 rows, so the height is 20 × 21 + 23 +
        ' 3 = 446.
        grid_Parameters.Height = Math.Min(grid_Parameters.RowCount, Math.Floor((grp_Parameters.Height - grid_Parameters.Location.Y - grid_Parameters.ColumnHeadersHeight - 20) / LINEHEIGHT)) * LINEHEIGHT _
                                    + grid_Parameters.ColumnHeadersHeight + 3

        ' Each overlay starts where the value column starts, after the parameter and symbol
        ' columns, and takes that column's width. Each control's Top was already set when its row
        ' was added.
        cmb_LTBuckling.Left = col_Parameter.Width + col_Symbol.Width
        cmb_LTBuckling.Width = col_Value.Width

        cmb_Mpl.Left = col_Parameter.Width + col_Symbol.Width
        cmb_Mpl.Width = col_Value.Width

        cmb_FactorsKij.Left = col_Parameter.Width + col_Symbol.Width
        cmb_FactorsKij.Width = col_Value.Width

        chk_FactorF.Left = col_Parameter.Width + col_Symbol.Width
        chk_FactorF.Width = col_Value.Width

        chk_ULSCombinations.Left = col_Parameter.Width + col_Symbol.Width
        chk_ULSCombinations.Width = col_Value.Width

        chk_SLSCombinations.Left = col_Parameter.Width + col_Symbol.Width
        chk_SLSCombinations.Width = col_Value.Width

    End Sub

    ''' <summary>
    ''' The load steps must run in this order. Tag decides the mode, InitialiseDefaultWindow must
    ''' add the combo items before GestionLangue renames them, and TransfertData must set
    ''' MyParameters before InitialiseWindow fills the grid from it.
    ''' </summary>
    Private Sub Frm_Parameters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Stays set for the whole load, so the selection and check-state changes made by
        ' Fill_grid_Parameters do not trigger the change handlers.
        lBuild = True

        hlp_Parameters.HelpNamespace = FilePORTAL.Help

        ' The caller picks default-parameter mode by setting Tag to "0" before showing the form;
        ' any other Tag edits the current project.
        lDefaultParameters = (Me.Tag = "0")

        InitialiseDefaultWindow()
        GestionLangue()
        TransfertData()
        InitialiseWindow()

        ' From here on, user changes in the list, combos and check boxes flow into MyParameters.
        lBuild = False

    End Sub

    ''' <summary>
    ''' Copies MyParameters into the value column and the overlay controls, and clears every value
    ''' cell's error text. This also discards rejected entries when btn_DefaultValues reloads the
    ''' defaults. Ratios are shown with two decimals (1.35 shows "1.35", 1.5 shows "1.50") and
    ''' deflection divisors with none.
    ''' </summary>
    Private Sub Fill_grid_Parameters()

        ' Selecting by CInt of the enum relies on lst_Standards listing the standards in
        ' enu_Reglements order. Outside the load, a change of index runs
        ' lst_Standards_SelectedIndexChanged, which may reset the kij choice.
        lst_Standards.SelectedIndex = CInt(MyParameters.Standard)

        grid_Parameters(2, 4).ErrorText = String.Empty
        grid_Parameters(2, 4).Value = Format(MyParameters.GammaGSup, "0.00")

        grid_Parameters(2, 5).ErrorText = String.Empty
        grid_Parameters(2, 5).Value = Format(MyParameters.GammaGInf, "0.00")

        grid_Parameters(2, 6).ErrorText = String.Empty
        grid_Parameters(2, 6).Value = Format(MyParameters.GammaQ, "0.00")

        grid_Parameters(2, 8).ErrorText = String.Empty
        grid_Parameters(2, 8).Value = Format(MyParameters.GammaM0, "0.00")

        grid_Parameters(2, 9).ErrorText = String.Empty
        grid_Parameters(2, 9).Value = Format(MyParameters.GammaM1, "0.00")

        ' The combos follow the same rule: SelectedIndex is the numeric value of the matching
        ' enum.
        cmb_Mpl.SelectedIndex = CInt(MyParameters.PlasticMoment)
        cmb_LTBuckling.SelectedIndex = CInt(MyParameters.LTBuckling)
        cmb_FactorsKij.SelectedIndex = CInt(MyParameters.FactorsKij)
        chk_FactorF.Checked = MyParameters.lFactorF

        chk_ULSCombinations.Checked = MyParameters.lULSCombinations
        chk_SLSCombinations.Checked = MyParameters.lSLSCombinations

        grid_Parameters(2, 16).ErrorText = String.Empty
        ' Format "0" shows a whole number; for example, 300 shows as "300".
        grid_Parameters(2, 16).Value = Format(MyParameters.Fh, "0")

        grid_Parameters(2, 17).ErrorText = String.Empty
        grid_Parameters(2, 17).Value = Format(MyParameters.Fv_apex_GQ, "0")

        grid_Parameters(2, 18).ErrorText = String.Empty
        grid_Parameters(2, 18).Value = Format(MyParameters.Fv_apex_Q, "0")

        grid_Parameters(2, 19).ErrorText = String.Empty
        grid_Parameters(2, 19).Value = Format(MyParameters.Fv_floor_GQ, "0")

        grid_Parameters(2, 20).ErrorText = String.Empty
        grid_Parameters(2, 20).Value = Format(MyParameters.Fv_floor_Q, "0")

        grid_Parameters(2, 22).ErrorText = String.Empty
        grid_Parameters(2, 22).Value = Format(MyParameters.WindPsi0, "0.00")

        grid_Parameters(2, 23).ErrorText = String.Empty
        grid_Parameters(2, 23).Value = Format(MyParameters.WindPsi1, "0.00")

        grid_Parameters(2, 24).ErrorText = String.Empty
        grid_Parameters(2, 24).Value = Format(MyParameters.WindPsi2, "0.00")

        grid_Parameters(2, 25).ErrorText = String.Empty
        grid_Parameters(2, 25).Value = Format(MyParameters.Windphi, "0.00")

        grid_Parameters(2, 27).ErrorText = String.Empty
        grid_Parameters(2, 27).Value = Format(MyParameters.SnowPsi0_inf1000, "0.00")

        grid_Parameters(2, 28).ErrorText = String.Empty
        grid_Parameters(2, 28).Value = Format(MyParameters.SnowPsi1_inf1000, "0.00")

        grid_Parameters(2, 29).ErrorText = String.Empty
        grid_Parameters(2, 29).Value = Format(MyParameters.SnowPsi2_inf1000, "0.00")

        grid_Parameters(2, 30).ErrorText = String.Empty
        grid_Parameters(2, 30).Value = Format(MyParameters.Snowphi_inf1000, "0.00")

        grid_Parameters(2, 32).ErrorText = String.Empty
        grid_Parameters(2, 32).Value = Format(MyParameters.SnowPsi0_sup1000, "0.00")

        grid_Parameters(2, 33).ErrorText = String.Empty
        grid_Parameters(2, 33).Value = Format(MyParameters.SnowPsi1_sup1000, "0.00")

        grid_Parameters(2, 34).ErrorText = String.Empty
        grid_Parameters(2, 34).Value = Format(MyParameters.SnowPsi2_sup1000, "0.00")

        grid_Parameters(2, 35).ErrorText = String.Empty
        grid_Parameters(2, 35).Value = Format(MyParameters.Snowphi_sup1000, "0.00")

        grid_Parameters(2, 37).ErrorText = String.Empty
        ' dmin is shown through GetStringWithUnit in the current length unit, consistent with the
        ' unit label in the symbol column.
        grid_Parameters(2, 37).Value = GetStringWithUnit(MyParameters.dmin2nodes, enu_TypeVariable.Longueur, False)

        grid_Parameters(2, 38).ErrorText = String.Empty
        ' Counts and tolerances go into the cells as they are, without a format string.
        grid_Parameters(2, 38).Value = MyParameters.nbSections

        grid_Parameters(2, 39).ErrorText = String.Empty
        grid_Parameters(2, 39).Value = MyParameters.nbIterMax

        grid_Parameters(2, 40).ErrorText = String.Empty
        grid_Parameters(2, 40).Value = MyParameters.tolerance2D

        grid_Parameters(2, 41).ErrorText = String.Empty
        grid_Parameters(2, 41).Value = MyParameters.nbElements

        grid_Parameters(2, 43).ErrorText = String.Empty
        grid_Parameters(2, 43).Value = MyParameters.nbElementsLTB

        grid_Parameters(2, 44).ErrorText = String.Empty
        grid_Parameters(2, 44).Value = MyParameters.toleranceLTB

        grid_Parameters(2, 46).ErrorText = String.Empty
        grid_Parameters(2, 46).Value = Format(MyParameters.Eta, "0.00")

    End Sub

    ''' <summary>
    ''' Records which cell is being edited and clears its earlier error state, so a corrected entry
    ''' starts with the ColorOK text colour and no error text. CellEndEdit then works from rIndex
    ''' and cIndex.
    ''' </summary>
    Private Sub grid_Parameterss_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Parameters.CellBeginEdit

        rIndex = e.RowIndex
        cIndex = e.ColumnIndex

        grid_Parameters(cIndex, rIndex).Style.ForeColor = ColorOK
        grid_Parameters(cIndex, rIndex).ErrorText = String.Empty

    End Sub

    ''' <summary>
    ''' Checks the finished edit of the cell recorded by CellBeginEdit. For each editable row,
    ''' ValideSaisieTextBox tests the entry against that row's minimum and maximum and returns 0 on
    ''' success, with the parsed number in resValue; the value is then stored in MyParameters and
    ''' shown again in its usual format. On a nonzero result the cell goes to
    ''' GestionErreurDataGridViewCell with the same limits, the symbol, the localized messages and,
    ''' for dmin, the unit label, and MyParameters keeps its earlier value.
    ''' </summary>
    Private Sub grid_Parameters_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Parameters.CellEndEdit

        ' Stays 0 for rows without a Case (headings and rows covered by overlays), so their error
        ' text is cleared at the end.
        Dim RetourValeur As Integer = 0
        Dim badValue As Boolean
        Dim resValue As Double

        ' rIndex equals the row's enu_Parameters value because the rows were created in enum
        ' order.
        Select Case rIndex
            Case enu_Parameters.permanentloads_unfavorable
                With grid_Parameters(cIndex, rIndex)
                    ' The flag just before resValue is False for ratios and True for rows whose
                    ' value is then stored with CInt, matching the integer message str_ERRVALINT.
                    ' GAMMAMIN and GAMMAMAX bound all five partial factors.
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, resValue)
                End With
                ' For a rejected entry, such as text that is not a number, GammaGSup stays
                ' unchanged and CheckData later blocks OK while the cell's error text remains.
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, True, True, 1, False, badValue, "γG,sup", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    ' The value is formatted again after it is stored, so the cell shows what was
                    ' kept; for example, "1.4" becomes "1.40".
                    MyParameters.GammaGSup = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            Case enu_Parameters.permanentloads_favorable
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, True, True, 1, False, badValue, "γG,inf", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.GammaGInf = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            Case enu_Parameters.variableloads
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, True, True, 1, False, badValue, "γQ", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.GammaQ = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            Case enu_Parameters.sectionresistance_withoutinstability
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, True, True, 1, False, badValue, "γM0", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.GammaM0 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            Case enu_Parameters.memberresistance_withstability
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, True, True, 1, False, badValue, "γM1", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.GammaM1 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            Case enu_Parameters.horizontaldeflection_topcolumns
                With grid_Parameters(cIndex, rIndex)
                    ' In the divisor rows the flag before resValue is True; the value is stored
                    ' with CInt and shown again with format "0".
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.FHMIN, True, True, Limits.FHMAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.FHMIN, True, True, Limits.FHMAX, True, True, 1, True, badValue, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Fh = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0")
                End If
            Case enu_Parameters.verticaldeflection_apex_GQ
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.FV_APEX_GQ_MIN, True, True, Limits.FV_APEX_GQ_MAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.FV_APEX_GQ_MIN, True, True, Limits.FV_APEX_GQ_MAX, True, True, 1, True, badValue, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Fv_apex_GQ = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0")
                End If
            Case enu_Parameters.verticaldeflection_apex_Q
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.FV_APEX_Q_MIN, True, True, Limits.FV_APEX_Q_MAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.FV_APEX_Q_MIN, True, True, Limits.FV_APEX_Q_MAX, True, True, 1, True, badValue, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Fv_apex_Q = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0")
                End If
            Case enu_Parameters.verticaldeflection_floorbeam_GQ
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.FV_FLOOR_GQ_MIN, True, True, Limits.FV_FLOOR_GQ_MAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.FV_FLOOR_GQ_MIN, True, True, Limits.FV_FLOOR_GQ_MAX, True, True, 1, True, badValue, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Fv_floor_GQ = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0")
                End If
            Case enu_Parameters.verticaldeflection_floorbeam_Q
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.FV_FLOOR_Q_MIN, True, True, Limits.FV_FLOOR_Q_MAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.FV_FLOOR_Q_MIN, True, True, Limits.FV_FLOOR_Q_MAX, True, True, 1, True, badValue, "n", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Fv_floor_Q = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0")
                End If
            Case enu_Parameters.eta
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.ETAMIN, True, True, Limits.ETAMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.ETAMIN, True, True, Limits.ETAMAX, True, True, 1, False, badValue, "η", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)

                Else
                    MyParameters.Eta = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If
            ' All three ψ groups use PSIMIN and PSIMAX; the wind and snow rows differ only in the
            ' field they write.
            Case enu_Parameters.windPsi0

                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)
                End With

                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ0", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else

                    MyParameters.WindPsi0 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.windPsi1

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With


                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ1", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.WindPsi1 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.windPsi2

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ2", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.WindPsi2 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.winPhi

                With grid_Parameters(cIndex, rIndex)

                    ' The φ rows are bounded by the literal values 0 and 1 instead of named
                    ' limits, both for validation and in the error call.
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, 0, True, True, 1, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), 0, True, True, 1, True, True, 1, False, badValue, "φ", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.Windphi = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi0_inf1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ0", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi0_inf1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi1_inf1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), 0, True, True, 1, True, True, 1, False, badValue, "ψ1", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi1_inf1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi2_inf1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ2", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi2_inf1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPhi_inf1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, 0, True, True, 1, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), 0, True, True, 1, True, True, 1, False, badValue, "φ", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.Snowphi_inf1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi0_sup1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ0", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi0_sup1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi1_sup1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), 0, True, True, 1, True, True, 1, False, badValue, "ψ1", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi1_sup1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPsi2_sup1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.PSIMIN, True, True, Limits.PSIMAX, True, True, 1, False, badValue, "ψ2", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.SnowPsi2_sup1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.snowPhi_sup1000

                With grid_Parameters(cIndex, rIndex)

                    RetourValeur = ValideSaisieTextBox(.Value, True, True, 0, True, True, 1, 1, False, resValue)

                End With

                If RetourValeur <> 0 Then

                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), 0, True, True, 1, True, True, 1, False, badValue, "φ", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.Snowphi_sup1000 = resValue
                    grid_Parameters(cIndex, rIndex).Value = Format(resValue, "0.00")
                End If

            Case enu_Parameters.dmin2nodes

                With grid_Parameters(cIndex, rIndex)
                    ' This is the only row that passes the kUnitLongueur entry of the current unit
                    ' (in the slot other rows fill with 1) and gives its error message the
                    ' tabUnitLongueur label. It also passes False as the third argument, as the
                    ' two tolerance rows do. The accepted value is stored in dmin2nodes and shown
                    ' again through GetStringWithUnit.
                    RetourValeur = ValideSaisieTextBox(.Value, True, False, Limits.D2NODESMIN, True, True, Limits.D2NODESMAX, kUnitLongueur(InfoUnit.indUnitLongueur), False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.D2NODESMIN, True, False, Limits.D2NODESMAX, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, badValue, "dmin", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, _
                                                tabUnitLongueur(InfoUnit.indUnitLongueur))
                Else
                    MyParameters.dmin2nodes = resValue
                    grid_Parameters(cIndex, rIndex).Value = GetStringWithUnit(resValue, enu_TypeVariable.Longueur, False)
                End If
            Case enu_Parameters.nbSections
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.NBSECTIONSMIN, True, True, Limits.NBSECTIONSMAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.NBSECTIONSMIN, True, True, Limits.NBSECTIONSMAX, True, True, 1, True, badValue, "Ns", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    ' nbSections, nbIterMax, nbElements and nbElementsLTB store CInt(resValue) and
                    ' put resValue back into the cell without formatting.
                    MyParameters.nbSections = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
            Case enu_Parameters.nbIterMax
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.NBITERMIN, True, True, Limits.NBITERMAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.NBITERMIN, True, True, Limits.NBITERMAX, True, True, 1, True, badValue, "Niter,max", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.nbIterMax = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
            Case enu_Parameters.tolerance2D
                With grid_Parameters(cIndex, rIndex)
                    ' Like dmin, the tolerances pass False as the third argument instead of True;
                    ' they are stored and shown as given.
                    RetourValeur = ValideSaisieTextBox(.Value, True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.TOLERANCEMIN, True, False, Limits.TOLERANCEMAX, True, True, 1, False, badValue, "ε", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.tolerance2D = resValue
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
            Case enu_Parameters.nbElements
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.NBELEMENTSMIN, True, True, Limits.NBELEMENTSMAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.NBELEMENTSMIN, True, True, Limits.NBELEMENTSMAX, True, True, 1, True, badValue, "N", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.nbElements = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
            Case enu_Parameters.nbElementsLTB
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, True, Limits.NBELEMENTSLTBMIN, True, True, Limits.NBELEMENTSLTBMAX, 1, True, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.NBELEMENTSLTBMIN, True, True, Limits.NBELEMENTSLTBMAX, True, True, 1, True, badValue, "Ne", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.nbElementsLTB = CInt(resValue)
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
            Case enu_Parameters.toleranceLTB
                With grid_Parameters(cIndex, rIndex)
                    RetourValeur = ValideSaisieTextBox(.Value, True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1, False, resValue)
                End With
                If RetourValeur <> 0 Then
                    GestionErreurDataGridViewCell(grid_Parameters(cIndex, rIndex), Limits.TOLERANCEMIN, True, False, Limits.TOLERANCEMAX, True, True, 1, False, badValue, "ε2", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, String.Empty)
                Else
                    MyParameters.toleranceLTB = resValue
                    grid_Parameters(cIndex, rIndex).Value = resValue
                End If
        End Select

        ' Clears the error text after an accepted value and for rows the Select does not handle.
        ' Rejected cells keep whatever state GestionErreurDataGridViewCell gave them, and
        ' CheckData inspects that state.
        If RetourValeur = 0 Then
            grid_Parameters(cIndex, rIndex).ErrorText = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Returns False as soon as any value-column cell carries error text, so btn_OK_Click will not
    ''' commit while a rejected entry is still shown. Heading rows and overlay rows are never given
    ''' error text by this form.
    ''' </summary>
    Private Function CheckData() As Boolean

        CheckData = True

        ' Scans column 2 of every row, including the heading rows.
        For i As Integer = 0 To grid_Parameters.RowCount - 1
            If grid_Parameters(2, i).ErrorText <> String.Empty Then
                CheckData = False
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Keeps the overlay controls aligned with their rows while the grid scrolls; the code moves
    ''' them itself. It treats e.NewValue as the index of the first row shown. A control whose row
    ''' is at or below that index is placed at header + (row − NewValue) × LINEHEIGHT, and a control
    ''' whose row has scrolled off the top is hidden. Example: NewValue 5 hides both combination
    ''' check boxes and moves cmb_Mpl (row 11) to header + 6 × 21 = header + 126.
    ''' </summary>
    Private Sub grid_Parameters_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles grid_Parameters.Scroll
        Dim curVal As Integer = e.NewValue

        ' Rows 1 and 2 are written as literal numbers; the other overlays use their enu_Parameters
        ' value as the row number.
        If curVal <= 1 Then
            chk_ULSCombinations.Visible = True
            chk_ULSCombinations.Top = grid_Parameters.ColumnHeadersHeight + (1 - curVal) * LINEHEIGHT
        Else
            chk_ULSCombinations.Visible = False
        End If
        If curVal <= 2 Then
            chk_SLSCombinations.Visible = True
            chk_SLSCombinations.Top = grid_Parameters.ColumnHeadersHeight + (2 - curVal) * LINEHEIGHT
        Else
            chk_SLSCombinations.Visible = False
        End If
        If curVal <= enu_Parameters.plasticresistance Then
            cmb_Mpl.Visible = True
            cmb_Mpl.Top = grid_Parameters.ColumnHeadersHeight + (enu_Parameters.plasticresistance - curVal) * LINEHEIGHT
        Else
            cmb_Mpl.Visible = False
        End If
        If curVal <= enu_Parameters.ltbuckling Then
            cmb_LTBuckling.Visible = True
            cmb_LTBuckling.Top = grid_Parameters.ColumnHeadersHeight + (enu_Parameters.ltbuckling - curVal) * LINEHEIGHT
        Else
            cmb_LTBuckling.Visible = False
        End If
        If curVal <= enu_Parameters.factorsKij Then
            cmb_FactorsKij.Visible = True
            cmb_FactorsKij.Top = grid_Parameters.ColumnHeadersHeight + (enu_Parameters.factorsKij - curVal) * LINEHEIGHT
        Else
            cmb_FactorsKij.Visible = False
        End If
        If curVal <= enu_Parameters.factorF Then
            chk_FactorF.Visible = True
            chk_FactorF.Top = grid_Parameters.ColumnHeadersHeight + (enu_Parameters.factorF - curVal) * LINEHEIGHT
        Else
            chk_FactorF.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen standard and applies its kij rule. With the French National Annex,
    ''' cmb_FactorsKij is disabled and forced to its first item (Annex A in the English list); with
    ''' any other standard it is enabled again.
    ''' </summary>
    Private Sub lst_Standards_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Standards.SelectedIndexChanged
        If lBuild = True Then Exit Sub

        MyParameters.Standard = CType(lst_Standards.SelectedIndex, enu_Reglements)
        cmb_FactorsKij.Enabled = (MyParameters.Standard <> enu_Reglements.EurocodeANFrance)
        If MyParameters.Standard = enu_Reglements.EurocodeANFrance Then
            ' When the index actually changes, this raises cmb_FactorsKij_SelectedIndexChanged
            ' (lBuild is False here), which writes the matching FactorsKij into MyParameters.
            cmb_FactorsKij.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Each overlay handler copies its control's state into MyParameters. Combo indices are cast to
    ''' their enum, so the item order must match the enum numbering.
    ''' </summary>
    Private Sub cmb_Mpl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Mpl.SelectedIndexChanged
        If lBuild = True Then Exit Sub
        MyParameters.PlasticMoment = CType(cmb_Mpl.SelectedIndex, enu_PlasticMoment)
    End Sub

    Private Sub cmb_LTBuckling_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_LTBuckling.SelectedIndexChanged
        If lBuild = True Then Exit Sub
        MyParameters.LTBuckling = CType(cmb_LTBuckling.SelectedIndex, enu_LTBuckling)
    End Sub

    Private Sub cmb_FactorsKij_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_FactorsKij.SelectedIndexChanged
        If lBuild = True Then Exit Sub
        MyParameters.FactorsKij = CType(cmb_FactorsKij.SelectedIndex, enu_FactorsKij)
    End Sub

    Private Sub chk_FactorF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_FactorF.CheckedChanged
        If lBuild = True Then Exit Sub
        MyParameters.lFactorF = chk_FactorF.Checked
    End Sub

    Private Sub chk_ULSCombinations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ULSCombinations.CheckedChanged
        If lBuild = True Then Exit Sub
        MyParameters.lULSCombinations = chk_ULSCombinations.Checked
    End Sub

    Private Sub chk_SLSCombinations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SLSCombinations.CheckedChanged
        If lBuild = True Then Exit Sub
        MyParameters.lSLSCombinations = chk_SLSCombinations.Checked
    End Sub

    ''' <summary>
    ''' Replaces the working record with the program defaults and shows them. InitialParameters is
    ''' untouched, so CheckDifference reports the reset as a change on OK if the defaults differ
    ''' from the opening values. Fill_grid_Parameters runs with lBuild False, so the overlay
    ''' handlers fire and store the values they now display.
    ''' </summary>
    Private Sub btn_DefaultValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DefaultValues.Click
        MyParameters = DefaultParameters
        Fill_grid_Parameters()
    End Sub

    ''' <summary>
    ''' Compares InitialParameters with MyParameters field by field and returns True at the first
    ''' difference. Numbers are compared with exact &lt;&gt;, so re-entering the same value (for
    ''' example 1.35 again) does not count as a change, while any differing digit does.
    ''' </summary>
    Private Function CheckDifference() As Boolean
        ' Renvoie True si valeurs différentes, False si valeurs à l'identique
        If InitialParameters.dmin2nodes <> MyParameters.dmin2nodes Then Return True
        If InitialParameters.Eta <> MyParameters.Eta Then Return True
        If InitialParameters.PlasticMoment <> MyParameters.PlasticMoment Then Return True
        If InitialParameters.LTBuckling <> MyParameters.LTBuckling Then Return True
        If InitialParameters.FactorsKij <> MyParameters.FactorsKij Then Return True
        If InitialParameters.lFactorF <> MyParameters.lFactorF Then Return True
        If InitialParameters.lULSCombinations <> MyParameters.lULSCombinations Then Return True
        If InitialParameters.lSLSCombinations <> MyParameters.lSLSCombinations Then Return True
        If InitialParameters.Fh <> MyParameters.Fh Then Return True
        If InitialParameters.Fv_apex_GQ <> MyParameters.Fv_apex_GQ Then Return True
        If InitialParameters.Fv_apex_Q <> MyParameters.Fv_apex_Q Then Return True
        If InitialParameters.Fv_floor_GQ <> MyParameters.Fv_floor_GQ Then Return True
        If InitialParameters.Fv_floor_Q <> MyParameters.Fv_floor_Q Then Return True
        If InitialParameters.GammaGInf <> MyParameters.GammaGInf Then Return True
        If InitialParameters.GammaGSup <> MyParameters.GammaGSup Then Return True
        If InitialParameters.GammaM0 <> MyParameters.GammaM0 Then Return True
        If InitialParameters.GammaM1 <> MyParameters.GammaM1 Then Return True
        If InitialParameters.GammaQ <> MyParameters.GammaQ Then Return True
        If InitialParameters.nbSections <> MyParameters.nbSections Then Return True
        If InitialParameters.nbIterMax <> MyParameters.nbIterMax Then Return True
        If InitialParameters.SnowPsi0_inf1000 <> MyParameters.SnowPsi0_inf1000 Then Return True
        If InitialParameters.SnowPsi1_inf1000 <> MyParameters.SnowPsi1_inf1000 Then Return True
        If InitialParameters.SnowPsi2_inf1000 <> MyParameters.SnowPsi2_inf1000 Then Return True
        If InitialParameters.Snowphi_inf1000 <> MyParameters.Snowphi_inf1000 Then Return True
        If InitialParameters.SnowPsi0_sup1000 <> MyParameters.SnowPsi0_sup1000 Then Return True
        If InitialParameters.SnowPsi1_sup1000 <> MyParameters.SnowPsi1_sup1000 Then Return True
        If InitialParameters.SnowPsi2_sup1000 <> MyParameters.SnowPsi2_sup1000 Then Return True
        If InitialParameters.Snowphi_sup1000 <> MyParameters.Snowphi_sup1000 Then Return True
        If InitialParameters.Standard <> MyParameters.Standard Then Return True
        If InitialParameters.tolerance2D <> MyParameters.tolerance2D Then Return True
        If InitialParameters.nbElements <> MyParameters.nbElements Then Return True
        If InitialParameters.nbElementsLTB <> MyParameters.nbElementsLTB Then Return True
        If InitialParameters.toleranceLTB <> MyParameters.toleranceLTB Then Return True
        If InitialParameters.WindPsi0 <> MyParameters.WindPsi0 Then Return True
        If InitialParameters.WindPsi1 <> MyParameters.WindPsi1 Then Return True
        If InitialParameters.WindPsi2 <> MyParameters.WindPsi2 Then Return True
        If InitialParameters.Windphi <> MyParameters.Windphi Then Return True
        If InitialParameters.nbElements <> MyParameters.nbElements Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Commits the dialog once CheckData passes. It decides whether the project is affected
    ''' (lTemp), then rebuilds or resets frame data by comparing MyParameters with
    ''' MyBatiment.Parameters while that record still holds its old values. Next it copies the ψ/φ
    ''' factors into the load cases, resets seismic values on a change of standard, and finally
    ''' stores the record and closes. The comparisons must come before the assignment to
    ''' MyBatiment.Parameters near the end, because after it they would find no difference.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Any value cell that still carries error text keeps the dialog open without saving.
        If CheckData() = False Then
            Exit Sub
        End If

        Dim i, j As Integer
        ' True means the current MyBatiment is affected. It stays True when project parameters are
        ' edited; in default mode it depends on whether anything changed and on the user's answer.
        Dim lTemp As Boolean = True
        ' Computed once, before any assignment, against the values the dialog opened with.
        Dim lChange As Boolean = CheckDifference()

        'Si on modifie les paramètres par défaut, ils peuvent être appliqués au projet en cours
        If lDefaultParameters = True Then
            ' The question is asked only when something changed.
            If lChange = True Then
                Frm_MsgBoxYesNo.Text = Me.Text
                Frm_MsgBoxYesNo.lbl_MsgBox_Question.Text = str_Apply
                ' The answer is read from ShowDialog before the dialog is disposed.
                lTemp = Frm_MsgBoxYesNo.ShowDialog = Windows.Forms.DialogResult.Yes
                Frm_MsgBoxYesNo.Dispose()
            Else
                ' When the defaults were left unchanged, nothing is asked and the project is not
                ' touched.
                lTemp = False
            End If
        End If

        ' In default mode, all the project-side work below is skipped when the user declines or
        ' nothing changed.
        If lTemp = True Then
            ' dmin is compared with IsEqual and the element count with <>. Either difference
            ' rebuilds the EF model of every frame from MyParameters, the lAcrotere flag and
            ' HPoteaux.
            If IsEqual(MyBatiment.Parameters.dmin2nodes, MyParameters.dmin2nodes) = False _
                OrElse MyBatiment.Parameters.nbElements <> MyParameters.nbElements Then
                ' Invalidation du calcul EF 2D
                For i = 0 To MyBatiment.Portiques.Count - 1
                    MyBatiment.Portiques(i).CreationModeleEF(MyBatiment.lAcrotere, MyParameters, MyBatiment.HPoteaux)
                Next i
            End If

            ' A new standard, or a change to either combination switch, marks every frame's
            ' combinations as not generated. Only a new standard also clears lCasVentNeigeGeneres.
            If MyParameters.Standard <> MyBatiment.Parameters.Standard _
                OrElse MyParameters.lULSCombinations <> MyBatiment.Parameters.lULSCombinations _
                OrElse MyParameters.lSLSCombinations <> MyBatiment.Parameters.lSLSCombinations Then

                For i = 0 To MyBatiment.Portiques.Count - 1
                    If MyParameters.Standard <> MyBatiment.Parameters.Standard Then MyBatiment.Portiques(i).lCasVentNeigeGeneres = False
                    MyBatiment.Portiques(i).lCombinaisonsGenerees = False
                Next
            End If
        End If

        ' Runs only when something changed and the project is affected. In every frame, each wind
        ' load case receives the wind ψ0, ψ1, ψ2 and φ, and each snow case receives the set that
        ' matches the site altitude.
        If lChange = True Then
            If lTemp = True Then

                For i = 0 To MyBatiment.Portiques.Count - 1
                    With MyBatiment.Portiques(i)
                        For j = 0 To .CasCharges.Count - 1
                            ' Load cases of any other type keep their factors.
                            If .CasCharges(j).Type = Enu_TypeCasCharges.Vent Then
                                .CasCharges(j).Psi0 = MyParameters.WindPsi0
                                .CasCharges(j).Psi1 = MyParameters.WindPsi1
                                .CasCharges(j).Psi2 = MyParameters.WindPsi2
                                .CasCharges(j).phi = MyParameters.Windphi
                            End If
                            If .CasCharges(j).Type = Enu_TypeCasCharges.Neige Then
                                ' An altitude of exactly 1000.0 takes the below-1000 m set: 1000.0
                                ' uses SnowPsi0_inf1000, while 1000.5 uses SnowPsi0_sup1000.
                                If MyBatiment.Neige.Altitude <= 1000.0 Then
                                    .CasCharges(j).Psi0 = MyParameters.SnowPsi0_inf1000
                                    .CasCharges(j).Psi1 = MyParameters.SnowPsi1_inf1000
                                    .CasCharges(j).Psi2 = MyParameters.SnowPsi2_inf1000
                                    .CasCharges(j).phi = MyParameters.Snowphi_inf1000
                                Else
                                    .CasCharges(j).Psi0 = MyParameters.SnowPsi0_sup1000
                                    .CasCharges(j).Psi1 = MyParameters.SnowPsi1_sup1000
                                    .CasCharges(j).Psi2 = MyParameters.SnowPsi2_sup1000
                                    .CasCharges(j).phi = MyParameters.Snowphi_sup1000
                                End If
                            End If
                        Next
                    End With
                    MyBatiment(i) = True
                Next

                ' After any applied change, the result and criteria states in Frm_PortalPlus are
                ' cleared, both checked and enabled.
                Frm_PortalPlus.UpdateChecked_Results(False)
                Frm_PortalPlus.UpdateEnabled_Results(False)
                Frm_PortalPlus.UpdateEnabled_Criteria(False)
                Frm_PortalPlus.UpdateChecked_Criteria(False)

            End If
        End If

        ' Runs only on a real change of standard that reaches the project. Switching to the French
        ' National Annex restores the True-keyed seismic values to their True-keyed defaults;
        ' switching to any other standard restores the False-keyed ones.
        If lTemp = True AndAlso MyBatiment.Parameters.Standard <> MyParameters.Standard Then
            If MyParameters.Standard = enu_Reglements.EurocodeANFrance Then
                MyBatiment.Seisme.agr(True) = MyBatiment.Seisme.agr_Default(True)
                MyBatiment.Seisme.Sh(True) = MyBatiment.Seisme.Sh_Default(True)
                MyBatiment.Seisme.TBh(True) = MyBatiment.Seisme.TBh_Default(True)
                MyBatiment.Seisme.TCh(True) = MyBatiment.Seisme.TCh_Default(True)
                MyBatiment.Seisme.TDh(True) = MyBatiment.Seisme.TDh_Default(True)
            Else
                ' For standards without the French annex, q is capped at 1.5: 2.0 becomes 1.5,
                ' while 1.2 stays as it is.
                If IsGreater(MyBatiment.Seisme.q, 1.5) Then
                    MyBatiment.Seisme.q = 1.5
                End If
                MyBatiment.Seisme.agr(False) = MyBatiment.Seisme.agr_Default(False)
                MyBatiment.Seisme.Sh(False) = MyBatiment.Seisme.Sh_Default(False)
                MyBatiment.Seisme.TBh(False) = MyBatiment.Seisme.TBh_Default(False)
                MyBatiment.Seisme.TCh(False) = MyBatiment.Seisme.TCh_Default(False)
                MyBatiment.Seisme.TDh(False) = MyBatiment.Seisme.TDh_Default(False)
            End If
        End If

        ' In default mode DefaultParameters is always overwritten, even with unchanged values; in
        ' project mode MyBatiment.Parameters always is.
        If lDefaultParameters = True Then
            DefaultParameters = MyParameters
            ' In default mode the project receives the record only when lTemp is True, meaning the
            ' user agreed to a change.
            If lTemp = True Then MyBatiment.Parameters = MyParameters
        Else
            MyBatiment.Parameters = MyParameters
        End If

        If lTemp = True Then
            ' Both flags are taken from the record just stored, so the snow and wind objects
            ' follow the project's standard.
            MyBatiment.Neige.IsFrenchNA = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
            MyBatiment.VentN.IsFrenchNA = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance

            ' Called only when the project's parameters were updated.
            MAJ_DensiteAir()
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without touching DefaultParameters or MyBatiment, so edits held in MyParameters are
    ''' dropped.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

End Class
