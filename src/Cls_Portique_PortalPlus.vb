' Runs the finite-element analysis chain for the portal frame and reads back reactions,
' displacements and internal forces from the result sets it fills. CalculerModeleEF generates the
' combinations once and, when seismic cases exist, runs a modal analysis with a modal-mass check.
' It then runs a first-order solve of the elementary cases and a first-order solve of the ULS
' combinations. After that it runs up to four extra solves (first or second order, with +Phi or
' −Phi global imperfection), chosen from the active combinations, before the ULS and SLS
' verifications. Each solve writes to its own ResultatsEF_* object. ReactionNode, DeplacementNode,
' DeplacementTransversalNode and Sollicitations pick one of these objects by result type, analysis
' order and imperfection sign, so they return meaningful data only after the matching solve has
' completed. The run also writes instance state such as lCalculated, lVerified, lSeismeLimitePhi
' and the l1erOrdre/l2ndOrdre flags.
Partial Public Class Cls_Portique

#Region "Encapsulation des methodes"

    ''' <summary>
    ''' Each stage sits inside an If lAnalysis block. A failed solve (reported by ShowErrorEF) or a
    ''' hidden progress panel in interactive mode sets lAnalysis to False, and every later stage is
    ''' then skipped. The progress bar is still closed and lCalculated is still written. When lBatch
    ''' is True there is no form, progress bar or message box interaction. Seisme_ANF_Classe4 is
    ''' passed ByRef into VerificationELU, and a NonSatifsaisant result stops the SLS stage.
    ''' </summary>
    Public Sub CalculerModeleEF(ByVal MyParameters As struc_Parameters, ByVal MylAcrotere As Boolean, ByVal MyHPoteaux As Double, ByVal lBatch As Boolean, ByVal MySeisme As Cls_Seisme,
                                ByRef TxtTag As Object, ByRef Seisme_ANF_Classe4 As enu_Seisme_ANF_Classe4)

        Dim i As Integer

        ' The English captions are defaults that stay in place if the language file cannot supply
        ' them. Their indexes are fixed positions used further down: 0 to 6 for progress steps, 7
        ' for the completion message, 8 and 9 for the seismic out-of-scope message and 10 for the
        ' modal-mass warning.
        Dim ProgressBar(0 To 10) As String

        ProgressBar(0) = "Calculation"
        ProgressBar(1) = "1st order analysis"
        ProgressBar(2) = "1st order analysis with global imperfection"
        ProgressBar(3) = "2nd order analysis"
        ProgressBar(4) = "2nd order analysis with global imperfection"
        ProgressBar(5) = "ULS verifications"
        ProgressBar(6) = "SLS verifications"
        ProgressBar(7) = "Analysis completed !"
        ProgressBar(8) = "Out of the scope of the software"
        ProgressBar(9) = "Seismic calculation"
        ProgressBar(10) = "The sum of considered modal masses is less than 90% of the total mass of the structure. The number of modes must be increased."

        ' Loads the "#FINITEELEMENT" block of the current language file into Textes, keyed by
        ' caption identifier.
        Dim File As New cls_LinesOfFile(FilePORTAL.Langue, "#FINITEELEMENT")
        Dim Textes As New Dictionary(Of String, String)
        File.CreationBloc(Textes)

        ' The keys are read in order, and a missing key makes the dictionary throw. In that case
        ' the catch shows a single error box. Captions already replaced stay translated, and the
        ' rest keep their English defaults.
        Try

            ProgressBar(0) = Textes("CALCULATION")
            ProgressBar(1) = Textes("FIRSTORDER")
            ProgressBar(2) = Textes("FIRSTORDERGI")
            ProgressBar(3) = Textes("SECONDORDER")
            ProgressBar(4) = Textes("SECONDORDERGI")
            ProgressBar(5) = Textes("ULS")
            ProgressBar(6) = Textes("SLS")
            ProgressBar(7) = Textes("COMPLETED")
            ProgressBar(8) = Textes("OUTOFSCOPE")
            ProgressBar(9) = Textes("SEISMIC")
            ProgressBar(10) = Textes("ERRMASS")

        Catch ex As Exception
            MsgBox("Error in reading the language file " & FilePORTAL.Langue, vbOKOnly + vbCritical)
        Finally
            ' Textes can be emptied in Finally because the captions have already been copied into
            ' ProgressBar.
            Textes.Clear()
        End Try

        ' The flag is set before GenererAutoCombinaisons is called, so the automatic combinations
        ' are generated on the first run of the instance only.
        If lCombinaisonsGenerees = False Then
            lCombinaisonsGenerees = True
            '   génération des combinaison automatiques
            GenererAutoCombinaisons(MyParameters, MySeisme)
        End If

        ' lAnalysis controls whether the solve chain may continue. lMasseOK and lAVOK record
        ' whether the horizontal and vertical modal masses reach 90 % of the total mass. Both
        ' start True, so a model without seismic cases passes those checks.
        Dim lAnalysis As Boolean = True
        Dim lMasseOK As Boolean = True
        Dim lAVOK As Boolean = True

        ' These instance maxima are set back to zero at the start of every run.
        Nmax = 0
        Tmax = 0
        Mmax = 0
        Umax = 0

        ' Starts True and is cleared only when a seismic ULS combination has AlphaCr below 5. It
        ' controls both the verification stage and the final message.
        lSeismeLimitePhi = True

        '   Supprimer les cas "Charges Sismique"
        Supprimer_ChargesSismiques(MylAcrotere)

        ' When seismic cases exist, the ULS loads are combined in modal mode (second argument
        ' True) and applied to ChargesModal. AnalyseModale2D then runs with the requested number
        ' of modes and cumulation method. MAJ_ChargesSismiques rebuilds the seismic cases that
        ' were removed just above.
        If nbCasSEISME() > 0 Then
            '   Si on a des cas sismiques
            '   -> on calcul le nombre de modes à retenir "NCOMBSEI"
            CombinerChargesELU(MylAcrotere, True)
            AppliquerChargesModal(ChargesModal, MylAcrotere)
            '   -> faire l'analyse modale 
            AnalyseModale2D(ResultatsModal, ChargesModal, MySeisme.nbModes, MySeisme.CumulMethod, Frm_PortalPlus.txt_TagLTB, Frm_PortalPlus.txt_Fortran_VB)
            '   -> verification des masses modales
            For l As Integer = 1 To ResultatsModal.RESOLUTION.NCAS
                ' For each modal case l, the masses of the horizontal modes listed in
                ' lst_ModesPrisEnCompte_H(l) are summed and compared with 90 % of MasseTotale(l).
                ' For example, a total of 200 with retained masses 120 + 50 = 170 is below 180, so
                ' lMasseOK is cleared. One failing case is enough, because nothing sets the flag
                ' back to True.
                Dim Mass As Double = 0
                For Each iModeH As Integer In ResultatsModal.lst_ModesPrisEnCompte_H(l)
                    Mass += ResultatsModal.H_MasseModale(l, iModeH)
                Next
                If IsSmaller(Mass, (0.9 * ResultatsModal.MasseTotale(l))) Then
                    lMasseOK = False
                End If

                ' The vertical modes are checked the same way, but only when IsAVGPriseEnCompte
                ' accepts the seismic data. The French national-annex flag is passed to that call.
                ' Otherwise lAVOK stays True.
                If IsAVGPriseEnCompte(MySeisme, MyParameters.Standard = enu_Reglements.EurocodeANFrance) Then

                    Mass = 0
                    For Each iModeV As Integer In ResultatsModal.lst_ModesPrisEnCompte_V(l)
                        Mass += ResultatsModal.V_MasseModale(l, iModeV)
                    Next
                    If IsSmaller(Mass, (0.9 * ResultatsModal.MasseTotale(l))) Then
                        lAVOK = False
                    End If

                End If

            Next

            '   Reconstitue les cas sismiques
            MAJ_ChargesSismiques(MylAcrotere, MySeisme, MyParameters.Standard = enu_Reglements.EurocodeANFrance)
        End If

        ' The close button is shown but stays disabled until the verification gate is passed. The
        ' panel's visibility is polled between stages, so hiding the panel cancels the remaining
        ' stages.
        If lBatch = False Then
            Frm_PortalPlus.panelAvancement_btn_Close.Visible = True
            Frm_PortalPlus.panelAvancement_btn_Close.Enabled = False
            OpenProgressbar(ProgressBar(0))
            UpdateProgressBar(ProgressBar(1), 0)
        End If

        '   Charges EF
        If lAnalysis Then
            '   Application des charges dans les tables globales "CH0S"
            AppliquerChargesEF(ChargesEF_1erOrdre, MyParameters.nbSections, Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, MylAcrotere, i)
            '   Analyse 2D
            Analyse2D(ResultatsEF_1erOrdre, ChargesEF_1erOrdre, i, MyParameters, Enu_TypeAnalyses.FirstOrder, False, 0, TxtTag)
            ' The elementary load cases are solved first order without imperfection into
            ' ResultatsEF_1erOrdre. The first-order ULS and SLS accessors later combine this
            ' result set.
            If ResultatsEF_1erOrdre.AnalysisCompleted() Then
                FindMaxDiagrams(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)
            Else
                ShowErrorEF(ResultatsEF_1erOrdre)
                lAnalysis = False
            End If
        End If

        ' The ULS combinations are formed in non-modal mode and applied through
        ' AppliquerChargesEFCr into ChargesEF_2ndOrdre. This first-order solve, with its extra
        ' True flag, fills ResultatsEF_2ndOrdre. The CONVERGEACR and PhiBarre values read in the
        ' loop below come from that result set.
        If lAnalysis Then
            '   Combiner les charges des combinaisons ELU 
            CombinerChargesELU(MylAcrotere, False)
            '   Application des charges dans les tables globales "CHEC"
            AppliquerChargesEFCr(ChargesEF_2ndOrdre, MyParameters.nbSections, Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, MylAcrotere, i)
            '   Analyse 2D
            If i > 0 Then
                ' The solve runs only when i is positive after the load application. Otherwise, as
                ' the existing comment notes, no ULS combination is active, and
                ' ResultatsEF_2ndOrdre is not refreshed here.
                Analyse2D(ResultatsEF_2ndOrdre, ChargesEF_2ndOrdre, i, MyParameters, Enu_TypeAnalyses.FirstOrder, True, 0, TxtTag)
                If ResultatsEF_2ndOrdre.AnalysisCompleted() = False Then
                    '   erreur lors du calcul
                    ShowErrorEF(ResultatsEF_2ndOrdre)
                    lAnalysis = False
                End If
            Else
                '   pas de combinaison active à l'ELU
            End If

        End If

        '   Trouver quels calculs ont à réaliser
        l1erOrdre_AvecPhi = False
        ' These flags are reset on every run and are set only by the loop over active ULS
        ' combinations below.
        l2ndOrdre_AvecPhi = False
        l2ndOrdre_SansPhi = False

        ' PhiGlobal is computed once and passed as +PhiGlobal and −PhiGlobal to the paired
        ' imperfection solves.
        Dim PhiGlobal As Double = PhiEC3()

        If lAnalysis Then
            '   Trouver quels calculs ont à réaliser
            If nbCombinaisonsELU() > 0 Then
                ' The counter advances only for active combinations, so the slot numbers in
                ' AlphaCr, CONVERGEACR and PhiBarre follow the active combinations only. For
                ' example, with combinations 0 and 2 active, iComb 0 reads slot 1 and iComb 2
                ' reads slot 2.
                Dim ELU_1erOrdreRdm As Integer = 0
                Dim ELU_2ndOrdreRdm As Integer = 0
                Dim lstVerticalElmnInLists As New List(Of Integer)
                ' The count of this list is the divisor of the mean below. An empty list gives 0/0
                ' in Double arithmetic, which makes PhiM NaN rather than throwing.
                lstVerticalElmnInLists.AddRange(VerticalElementCrInLists)
                For iComb As Integer = 0 To CombinaisonsELU.Count - 1
                    '   si combinaison active
                    If CombinaisonsELU(iComb).lActive Then
                        ELU_1erOrdreRdm += 1
                        '   Récupèrer alpha Cr 
                        CombinaisonsELU(iComb).AlphaCr = AlphaCr(ELU_1erOrdreRdm)
                        CombinaisonsELU(iComb).lAlphaCrConverge = ResultatsEF_2ndOrdre.TYPE_ANALYSE.CONVERGEACR(ELU_1erOrdreRdm)
                        '   Calculer la moyenne du champs des deplacements á la deformee
                        Dim MoySomme As Double = 0
                        For iPoteau As Integer = 0 To lstVerticalElmnInLists.Count - 1
                            MoySomme += ResultatsEF_2ndOrdre.PhiBarre(ELU_1erOrdreRdm, lstVerticalElmnInLists.Item(iPoteau))
                        Next
                        ' PhiM is the arithmetic mean of PhiBarre over the listed vertical
                        ' elements. For example, 0.002, 0.004 and 0.003 give 0.003.
                        CombinaisonsELU(iComb).PhiM = MoySomme / lstVerticalElmnInLists.Count

                        ' For non-seismic combinations, the analysis type and imperfection flag
                        ' decide which extra solves are needed. First order without imperfection
                        ' sets no flag, because the solve above already covers it.
                        If CombinaisonsELU(iComb).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                            '   déterminer si imperfection à prendre en compte
                            If CombinaisonsELU(iComb).lImperfection Then

                                If CombinaisonsELU(iComb).TypeAnalyse = Enu_TypeAnalyses.SecondOrder Then
                                    l2ndOrdre_AvecPhi = True
                                Else
                                    l1erOrdre_AvecPhi = True
                                End If

                            Else

                                If CombinaisonsELU(iComb).TypeAnalyse = Enu_TypeAnalyses.SecondOrder Then
                                    l2ndOrdre_SansPhi = True
                                End If

                            End If

                        Else
                            '   Verification que θ < 0.2

                            If IsSmaller(CombinaisonsELU(iComb).AlphaCr, 5) Then
                                ' For seismic combinations, the test AlphaCr < 5 is the existing θ
                                ' < 0.2 rule written with αcr, since 1/5 = 0.2. Failing it blocks
                                ' the verification stage and produces the out-of-scope message at
                                ' the end.
                                lSeismeLimitePhi = False
                            End If

                        End If

                    End If

                Next

                ' The ULS and SLS first-order maxima without imperfection are gathered only when
                ' at least one ULS combination exists.
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)
                FindMaxDiagrams(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)

            End If

        End If

        If lAnalysis Then
            If l1erOrdre_AvecPhi Then
                '   ****************************************
                '   * 1er ORDRE sur la structure déformée de 1er ordre avec Phi (code : 2) *
                '   ****************************************
                If lBatch = False Then
                    ' Progress moves through fixed positions: 10 and 20 for the first-order
                    ' imperfection solves, 30 to 50 for the second-order solves, 60 before ULS
                    ' checks and 90 before SLS checks.
                    UpdateProgressBar(ProgressBar(2), 10)
                    ' A hidden progress panel is read as a user cancel and stops every later
                    ' stage.
                    If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l1erOrdre_AvecPhi Then
                '   Application des charges dans les tables globales "CH0S"
                AppliquerChargesEF(ChargesEF_1erOrdre_AvecPhi, MyParameters.nbSections, Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.PlusPhi, MylAcrotere, i)
                '   Analyse 2D
                Analyse2D(ResultatsEF_1erOrdre_PlusPhi, ChargesEF_1erOrdre_AvecPhi, i, MyParameters, Enu_TypeAnalyses.FirstOrder, False, PhiGlobal, TxtTag)
                ' The loads are applied once with PlusPhi into ChargesEF_1erOrdre_AvecPhi and
                ' solved with +PhiGlobal. Maxima are then gathered for both the elementary cases
                ' and the ULS combinations of this set.
                If ResultatsEF_1erOrdre_PlusPhi.AnalysisCompleted() Then
                    '   Carte des TYPE_RESULTAT : 2, Carte des TYPE_ANALYSE : 1, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.PlusPhi)
                    '   Carte des TYPE_RESULTAT : 1, Carte des TYPE_ANALYSE : 1, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.PlusPhi)
                Else
                    ShowErrorEF(ResultatsEF_1erOrdre_PlusPhi)
                    lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l1erOrdre_AvecPhi Then
                If lBatch = False Then
                    UpdateProgressBar(ProgressBar(2), 20)
                    If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l1erOrdre_AvecPhi Then
                '   Analyse 2D
                Analyse2D(ResultatsEF_1erOrdre_MoinsPhi, ChargesEF_1erOrdre_AvecPhi, i, MyParameters, Enu_TypeAnalyses.FirstOrder, False, -PhiGlobal, TxtTag)
                ' This solve reuses ChargesEF_1erOrdre_AvecPhi as applied for the +Phi solve and
                ' changes only the sign of the imperfection. It therefore relies on that earlier
                ' application having run in the same call.
                If ResultatsEF_1erOrdre_MoinsPhi.AnalysisCompleted() Then
                    ' Carte des TYPE_RESULTAT : 2, Carte des TYPE_ANALYSE : 1, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.MoinsPhi)
                    '   Carte des TYPE_RESULTAT : 1, Carte des TYPE_ANALYSE : 1, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.MoinsPhi)
                Else
                    ShowErrorEF(ResultatsEF_1erOrdre_MoinsPhi)
                    lAnalysis = False
                End If
            End If
        End If

        '   ****************************************
        '   * 2eme ORDRE sur la structure initiale (code : 4) *
        '   ****************************************

        If lAnalysis Then
            If l2ndOrdre_SansPhi Then
                '   VERIFIER si il faut passer au 2nd ord°
                If lBatch = False Then
                    UpdateProgressBar(ProgressBar(3), 30)
                    If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            ' The ULS loads are applied again for a second-order solve without imperfection. The
            ' result overwrites ResultatsEF_2ndOrdre, the set the AlphaCr data was read from
            ' above.
            If l2ndOrdre_SansPhi Then
                '   Application des charges dans les tables globales "CHEC"
                AppliquerChargesEF(ChargesEF_2ndOrdre, MyParameters.nbSections, Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.Sans, MylAcrotere, i)
                '   Analyse 2D
                Analyse2D(ResultatsEF_2ndOrdre, ChargesEF_2ndOrdre, i, MyParameters, Enu_TypeAnalyses.SecondOrder, False, 0, TxtTag)
                If ResultatsEF_2ndOrdre.AnalysisCompleted() Then
                    '   Carte des TYPE_RESULTAT : 1, Carte des TYPE_ANALYSE : 2, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.Sans)
                Else
                    '   erreur lors du calcul
                    ShowErrorEF(ResultatsEF_2ndOrdre)
                    lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l2ndOrdre_AvecPhi Then
                '   VERIFIER si il faut passer au 2nd ordre GI
                If lBatch = False Then
                    UpdateProgressBar(ProgressBar(4), 40)
                    If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            ' The second-order imperfection loads are applied once into ChargesEF_2ndOrdre_AvecPhi
            ' and solved with +PhiGlobal. The −PhiGlobal solve below reuses the same loads.
            If l2ndOrdre_AvecPhi Then
                '   Application des charges dans les tables globales "CHEC"
                AppliquerChargesEF(ChargesEF_2ndOrdre_AvecPhi, MyParameters.nbSections, Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.PlusPhi, MylAcrotere, i)
                '   Analyse 2D
                Analyse2D(ResultatsEF_2ndOrdre_PlusPhi, ChargesEF_2ndOrdre_AvecPhi, i, MyParameters, Enu_TypeAnalyses.SecondOrder, False, PhiGlobal, TxtTag)
                If ResultatsEF_2ndOrdre_PlusPhi.AnalysisCompleted() Then
                    '   Carte des TYPE_RESULTAT : 1, Carte des TYPE_ANALYSE : 2, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.PlusPhi)
                Else
                    '   erreur lors du calcul
                    ShowErrorEF(ResultatsEF_2ndOrdre_PlusPhi)
                    lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l2ndOrdre_AvecPhi Then
                '   VERIFIER si il faut passer au 2nd ordre GI
                If lBatch = False Then
                    UpdateProgressBar(ProgressBar(4), 50)
                    If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If l2ndOrdre_AvecPhi Then
                '   Analyse 2D
                Analyse2D(ResultatsEF_2ndOrdre_MoinsPhi, ChargesEF_2ndOrdre_AvecPhi, i, MyParameters, Enu_TypeAnalyses.SecondOrder, False, -PhiGlobal, TxtTag)
                ' Only ULS maxima are gathered for the second-order solves, because these sets
                ' hold combinations and not elementary cases.
                If ResultatsEF_2ndOrdre_MoinsPhi.AnalysisCompleted() Then
                    '   Carte des TYPE_RESULTAT : 1, Carte des TYPE_ANALYSE : 2, Carte des TYPE_IMPERFECTION : 2
                    FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.MoinsPhi)
                Else
                    '   erreur lors du calcul
                    ShowErrorEF(ResultatsEF_2ndOrdre_MoinsPhi)
                    lAnalysis = False
                End If
            End If
        End If

        If lAnalysis Then
            If lBatch = False Then
                UpdateProgressBar(ProgressBar(5), 60)
                If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
            End If
        End If

        ' lCalculated records only whether the solve chain finished. It can be True even when the
        ' seismic or modal-mass gates below prevent verification.
        lCalculated = lAnalysis

        ' Verification runs only when the θ limit, the horizontal mass and the vertical mass
        ' conditions all hold. If any fails, lVerified keeps its previous value and the close
        ' button stays disabled.
        If lSeismeLimitePhi Then
            '   Verif si toutes les conditions sont respectées
            If lMasseOK Then
                If lAVOK Then
                    If lBatch = False Then Frm_PortalPlus.panelAvancement_btn_Close.Enabled = True
                    If lAnalysis Then
                        '   OK prêt à tomber dans les VERIFICATIONS
                        VerificationELU(MyParameters, True, MylAcrotere, lBatch, MyHPoteaux, MySeisme.q, TxtTag, Seisme_ANF_Classe4)
                        ' A NonSatifsaisant verdict skips the SLS checks and leaves lVerified
                        ' False.
                        If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then
                            lAnalysis = False
                        End If
                    End If
                    If lAnalysis Then
                        If lBatch = False Then
                            UpdateProgressBar(ProgressBar(6), 90)
                            If Frm_PortalPlus.panel_Avancement.Visible = False Then lAnalysis = False
                        End If
                    End If
                    If lAnalysis Then
                        '   OK prêt à tomber dans les VERIFICATIONS
                        VerificationELS(MyParameters)
                    End If

                    lVerified = lAnalysis

                End If
            End If
        End If

        ' In interactive mode the progress bar is closed whatever the outcome.
        If lBatch = False Then CloseProgressbar()

        '   Message de fin de calcul
        If lAnalysis = True AndAlso lBatch = False Then
            ' A final message is shown only when the chain finished and the run is interactive.
            ' The modal-mass warning takes priority over the seismic θ message, and the completion
            ' message appears only when every condition holds.
            If lMasseOK = False OrElse lAVOK = False Then
                MsgBox(ProgressBar(10), vbOKOnly + vbCritical)
            Else
                If lSeismeLimitePhi Then
                    MsgBox(ProgressBar(7), vbOKOnly, "Portal+")
                Else
                    ' Joins the seismic caption, the θ > 0,2 text and the out-of-scope caption
                    ' into one critical message.
                    MsgBox(ProgressBar(9) & " : θ > 0,2" & " => " & ProgressBar(8), vbOKOnly + vbCritical, "Portal+")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the node reactions from the result set that matches the request. Elementary cases
    ''' use iCasEF directly as the case index in the first-order set. ULS first order maps iCasEF
    ''' through IndexCasChargesOUCombinaisons and lets ReactionNodeComb combine the elementary
    ''' results with CombinaisonsELU and CasCharges. ULS second order maps iCasEF through
    ''' IndexCombinaisons2ndOrdre to a solved case in a second-order set. Any other result type is
    ''' treated as SLS, combined from the first-order set without imperfection.
    ''' </summary>
    Public Sub ReactionNode(ByVal TypeResultat As Enu_TypeResultats,
                            ByVal TypeAnalyse As Enu_TypeAnalyses,
                            ByVal TypeImperfection As Enu_TypeImperfections,
                            ByVal iCasEF As Integer,
                            ByVal iNode As Integer,
                            ByRef RX As Double,
                            ByRef RY As Double,
                            ByRef MZ As Double)

        ' Any imperfection value other than Sans or PlusPhi reads the MoinsPhi set. TypeAnalyse is
        ' ignored for elementary and SLS requests.
        Dim iComb As Integer
        Dim iCasCalcul As Integer

        Select Case TypeResultat

            Case Enu_TypeResultats.CasElementaire

                Select Case TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        ResultatsEF_1erOrdre.ReactionNode(iCasEF, iNode, RX, RY, MZ)
                    Case Enu_TypeImperfections.PlusPhi
                        ResultatsEF_1erOrdre_PlusPhi.ReactionNode(iCasEF, iNode, RX, RY, MZ)
                    Case Else
                        ResultatsEF_1erOrdre_MoinsPhi.ReactionNode(iCasEF, iNode, RX, RY, MZ)
                End Select

            Case Enu_TypeResultats.ELU

                Select Case TypeAnalyse
                    Case Enu_TypeAnalyses.FirstOrder

                        iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELU, iCasEF)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_1erOrdre.ReactionNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, RX, RY, MZ)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_1erOrdre_PlusPhi.ReactionNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, RX, RY, MZ)
                            Case Else
                                ResultatsEF_1erOrdre_MoinsPhi.ReactionNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, RX, RY, MZ)
                        End Select

                    Case Else

                        iCasCalcul = IndexCombinaisons2ndOrdre(iCasEF, TypeImperfection)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_2ndOrdre.ReactionNode(iCasCalcul, iNode, RX, RY, MZ)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_2ndOrdre_PlusPhi.ReactionNode(iCasCalcul, iNode, RX, RY, MZ)
                            Case Else
                                ResultatsEF_2ndOrdre_MoinsPhi.ReactionNode(iCasCalcul, iNode, RX, RY, MZ)
                        End Select

                End Select

            Case Else

                '   CAs de la combinaisons à l'ELS
                iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELS, iCasEF)
                ResultatsEF_1erOrdre.ReactionNodeComb(CombinaisonsELS, iComb, CasCharges, iNode, RX, RY, MZ)

        End Select

    End Sub

    ''' <summary>
    ''' Node displacements use the same dispatch as ReactionNode, and q is forwarded unchanged to
    ''' the chosen result set. The lQseul option reaches only the SLS combination; the first-order
    ''' ULS combinations always pass False.
    ''' </summary>
    Public Sub DeplacementNode(ByVal TypeResultat As Enu_TypeResultats,
                               ByVal TypeAnalyse As Enu_TypeAnalyses,
                               ByVal TypeImperfection As Enu_TypeImperfections,
                               ByVal iCasEF As Integer,
                               ByVal iNode As Integer,
                               ByVal q As Double,
                               ByRef dX As Double,
                               ByRef dY As Double,
                               ByRef RZ As Double,
                               Optional ByVal lQseul As Boolean = False)

        Dim iComb As Integer
        Dim iCasCalcul As Integer

        Select Case TypeResultat

            Case Enu_TypeResultats.CasElementaire

                Select Case TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        ResultatsEF_1erOrdre.DeplacementNode(iCasEF, iNode, q, dX, dY, RZ)
                    Case Enu_TypeImperfections.PlusPhi
                        ResultatsEF_1erOrdre_PlusPhi.DeplacementNode(iCasEF, iNode, q, dX, dY, RZ)
                    Case Else
                        ResultatsEF_1erOrdre_MoinsPhi.DeplacementNode(iCasEF, iNode, q, dX, dY, RZ)
                End Select

            Case Enu_TypeResultats.ELU

                Select Case TypeAnalyse
                    Case Enu_TypeAnalyses.FirstOrder

                        '   Determiner l'indice du cas de charges à analyser
                        iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELU, iCasEF)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_1erOrdre.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dX, dY, RZ, False)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_1erOrdre_PlusPhi.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dX, dY, RZ, False)
                            Case Else
                                ResultatsEF_1erOrdre_MoinsPhi.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dX, dY, RZ, False)
                        End Select

                    Case Else

                        iCasCalcul = IndexCombinaisons2ndOrdre(iCasEF, TypeImperfection)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_2ndOrdre.DeplacementNode(iCasCalcul, iNode, q, dX, dY, RZ)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_2ndOrdre_PlusPhi.DeplacementNode(iCasCalcul, iNode, q, dX, dY, RZ)
                            Case Else
                                ResultatsEF_2ndOrdre_MoinsPhi.DeplacementNode(iCasCalcul, iNode, q, dX, dY, RZ)
                        End Select

                End Select

            Case Else

                '   CAs de la combinaisons à l'ELS
                iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELS, iCasEF)
                ' Both branches pass the value of lQseul, so the SLS result depends only on that
                ' flag.
                If lQseul = False Then
                    ResultatsEF_1erOrdre.DeplacementNodeComb(CombinaisonsELS, iComb, CasCharges, iNode, q, dX, dY, RZ, False)
                Else
                    ResultatsEF_1erOrdre.DeplacementNodeComb(CombinaisonsELS, iComb, CasCharges, iNode, q, dX, dY, RZ, lQseul)
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Applies to ULS results only: first order through the combined first-order sets, or second
    ''' order through the solved second-order sets. The node displacement is projected onto the
    ''' direction transverse to bar iBarreEF.
    ''' </summary>
    Public Function DeplacementTransversalNode(ByVal TypeAnalyse As Enu_TypeAnalyses,
                                               ByVal TypeImperfection As Enu_TypeImperfections,
                                               ByVal q As Double,
                                               ByVal iCasEF As Integer,
                                               ByVal iBarreEF As Integer,
                                               ByVal iNode As Integer) As Double

        ' These three locals receive the three ByRef outputs in call order. Only the first two are
        ' used in the projection.
        Dim dY_Node As Double
        Dim dZ_Node As Double
        Dim RX_Node As Double

        Dim iCasCalcul As Integer
        Dim iComb As Integer

        Select Case TypeAnalyse
            Case Enu_TypeAnalyses.FirstOrder

                '   Determiner l'indice du cas de charges à analyser
                iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELU, iCasEF)
                Select Case TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        ResultatsEF_1erOrdre.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dY_Node, dZ_Node, RX_Node, False)
                    Case Enu_TypeImperfections.PlusPhi
                        ResultatsEF_1erOrdre_PlusPhi.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dY_Node, dZ_Node, RX_Node, False)
                    Case Else
                        ResultatsEF_1erOrdre_MoinsPhi.DeplacementNodeComb(CombinaisonsELU, iComb, CasCharges, iNode, q, dY_Node, dZ_Node, RX_Node, False)
                End Select

            Case Else

                iCasCalcul = IndexCombinaisons2ndOrdre(iCasEF, TypeImperfection)
                Select Case TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        ResultatsEF_2ndOrdre.DeplacementNode(iCasCalcul, iNode, q, dY_Node, dZ_Node, RX_Node)
                    Case Enu_TypeImperfections.PlusPhi
                        ResultatsEF_2ndOrdre_PlusPhi.DeplacementNode(iCasCalcul, iNode, q, dY_Node, dZ_Node, RX_Node)
                    Case Else
                        ResultatsEF_2ndOrdre_MoinsPhi.DeplacementNode(iCasCalcul, iNode, q, dY_Node, dZ_Node, RX_Node)
                End Select

        End Select

        Dim AngleBarre As Double = ModeleEF.AngleBarre(iBarreEF)
        ' The result is second·cos(a) − first·sin(a), because sin(−a) = −sin(a). For example, a
        ' bar angle of 0 returns the second output unchanged, and an angle of π/2 returns the
        ' first output with its sign reversed.
        DeplacementTransversalNode = dZ_Node * Math.Cos(AngleBarre) + dY_Node * Math.Sin(-AngleBarre)

    End Function

    ''' <summary>
    ''' Fills the ByRef arrays for bar iBarreEF from the result set chosen with the same dispatch as
    ''' ReactionNode. ModeleEF is passed so the result set can read the bar geometry it needs.
    ''' </summary>
    Public Sub Sollicitations(ByVal TypeResultat As Enu_TypeResultats,
                              ByVal TypeAnalyse As Enu_TypeAnalyses,
                              ByVal TypeImperfection As Enu_TypeImperfections,
                              ByVal iCasEF As Integer,
                              ByVal iBarreEF As Integer,
                              ByRef Nodes() As PointD,
                              ByRef XF() As Double,
                              ByRef NEd() As Double,
                              ByRef VEd() As Double,
                              ByRef MEd() As Double,
                              ByRef U() As Double,
                              ByRef V() As Double,
                              ByRef VP() As Double,
                              ByRef Rmax() As Double,
                              Optional ByVal lQSeul As Boolean = False)


        ' The lQSeul option affects only the SLS combination. The first-order ULS combinations
        ' always pass False, and the elementary and second-order sets take no such option.
        Dim iComb As Integer
        Dim iCasCalcul As Integer

        Select Case TypeResultat

            Case Enu_TypeResultats.CasElementaire

                Select Case TypeImperfection
                    Case Enu_TypeImperfections.Sans
                        ResultatsEF_1erOrdre.Sollicitations(ModeleEF, iCasEF, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                    Case Enu_TypeImperfections.PlusPhi
                        ResultatsEF_1erOrdre_PlusPhi.Sollicitations(ModeleEF, iCasEF, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                    Case Else
                        ResultatsEF_1erOrdre_MoinsPhi.Sollicitations(ModeleEF, iCasEF, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                End Select

            Case Enu_TypeResultats.ELU

                Select Case TypeAnalyse
                    Case Enu_TypeAnalyses.FirstOrder

                        '   Determiner l'indice du cas de charges à analyser
                        iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELU, iCasEF)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_1erOrdre.SollicitationsComb(ModeleEF, CombinaisonsELU, iComb, CasCharges, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax, False)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_1erOrdre_PlusPhi.SollicitationsComb(ModeleEF, CombinaisonsELU, iComb, CasCharges, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax, False)
                            Case Else
                                ResultatsEF_1erOrdre_MoinsPhi.SollicitationsComb(ModeleEF, CombinaisonsELU, iComb, CasCharges, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax, False)
                        End Select

                    Case Else

                        iCasCalcul = IndexCombinaisons2ndOrdre(iCasEF, TypeImperfection)
                        Select Case TypeImperfection
                            Case Enu_TypeImperfections.Sans
                                ResultatsEF_2ndOrdre.Sollicitations(ModeleEF, iCasCalcul, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                            Case Enu_TypeImperfections.PlusPhi
                                ResultatsEF_2ndOrdre_PlusPhi.Sollicitations(ModeleEF, iCasCalcul, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                            Case Else
                                ResultatsEF_2ndOrdre_MoinsPhi.Sollicitations(ModeleEF, iCasCalcul, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax)
                        End Select

                End Select

            Case Else

                '   CAs de la combinaisons à l'ELS
                iComb = IndexCasChargesOUCombinaisons(Enu_TypeResultats.ELS, iCasEF)
                ResultatsEF_1erOrdre.SollicitationsComb(ModeleEF, CombinaisonsELS, iComb, CasCharges, iBarreEF, Nodes, XF, NEd, VEd, MEd, U, V, VP, Rmax, lQSeul)

        End Select

    End Sub

#End Region

End Class
