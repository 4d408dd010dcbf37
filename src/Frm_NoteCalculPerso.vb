''' <summary>
''' Lets the user choose which sections go into a custom calculation sheet for the portal frame at
''' index iPortiqueEnCours of MyBatiment, and stores the choices in that frame's NoteCalculPerso
''' flags. On load it points the help provider at the help file, fills captions from the language
''' file, and then copies each stored flag into its checkbox. Only the OK button copies the checkbox
''' states back to the flags. The checkboxes form parent and child groups kept in step by
''' CheckedChanged handlers: a parent is the OR of its children, checking an empty parent checks
''' default children, and unchecking a parent clears them. Every Checked assignment made in code
''' raises CheckedChanged again, so these handlers call each other in chains. The list buttons are
''' enabled from the combined child states and from the frame's ULS and SLS combination counts.
''' </summary>
Public Class Frm_NoteCalculPerso

#Region "Gestion de la langue"

    ''' <summary>
    ''' Passes a caption dictionary to the #FRMNOTECALCULPERSO block of the language file, then sets
    ''' each control's Text by key. Dictionary.Item throws on a missing key, so the first absent key
    ''' stops the remaining assignments. Controls not yet reached keep their designer text, and a
    ''' single error box names the file.
    ''' </summary>
    Private Sub GestionLangue()

        'Déclaration de la liste 
        Dim ListCaptions As New Dictionary(Of String, String)
        ' CreationBloc is called before the Try, so an exception raised while reading the block is
        ' not handled by the Catch below.
        Dim Mylof As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMNOTECALCULPERSO")
        Mylof.CreationBloc(ListCaptions)

        Try

            'Langue
            Me.Text = ListCaptions.Item("TITLE")
            Me.btn_OK.Text = ListCaptions.Item("BTNOK")

            Me.grp_Data.Text = ListCaptions.Item("DATA")
            Me.chk_Building.Text = ListCaptions.Item("BUILDING")
            Me.chk_CalculationParameters.Text = ListCaptions.Item("PARAMETERS")
            Me.chk_PortalFrame.Text = ListCaptions.Item("PORTALFRAME")
            Me.chk_PortalFrame_Sections.Text = ListCaptions.Item("SECTIONS")
            Me.chk_PortalFrame_Haunches.Text = ListCaptions.Item("HAUNCHES")
            Me.chk_PortalFrame_Supports.Text = ListCaptions.Item("SUPPORTS")
            Me.chk_PortalFrame_Restraints.Text = ListCaptions.Item("RESTRAINTS")
            Me.chk_PortalFrame_Loads.Text = ListCaptions.Item("LOADS")
            Me.chk_PortalFrame_LoadCases.Text = ListCaptions.Item("LOADCASES")
            Me.chk_PortalFrame_ULS.Text = ListCaptions.Item("ULSCOMB")
            Me.chk_PortalFrame_SLS.Text = ListCaptions.Item("SLSCOMB")
            Me.chk_PortalFrame_FEModel.Text = ListCaptions.Item("FEMODEL")

            ' Some keys are shared: ANALYSISRESULTS and VERIFICATIONRESULTS caption both a group
            ' box and its parent checkbox, LOADCASES serves a PortalFrame option and a label, and
            ' ULS and SLS serve both labels and the verification boxes.
            Me.grp_AnalysisResults.Text = ListCaptions.Item("ANALYSISRESULTS")
            Me.chk_AnalysisResults.Text = ListCaptions.Item("ANALYSISRESULTS")
            Me.chk_Reactions.Text = ListCaptions.Item("REACTIONS")
            Me.chk_Displacements.Text = ListCaptions.Item("DISPLACEMENTS")
            Me.chk_InternalForces.Text = ListCaptions.Item("INTERNALFORCES")
            ' The nine row checkboxes under Reactions, Displacements and Internal forces get no
            ' caption here; only these three labels are set.
            Me.lbl_LoadCases.Text = ListCaptions.Item("LOADCASES")
            Me.lbl_ULS.Text = ListCaptions.Item("ULS")
            Me.lbl_SLS.Text = ListCaptions.Item("SLS")
            Me.chk_OnlyMaxValues.Text = ListCaptions.Item("ONLYMAXVALUES")

            Me.grp_VerificationResults.Text = ListCaptions.Item("VERIFICATIONRESULTS")
            Me.chk_VerificationResults.Text = ListCaptions.Item("VERIFICATIONRESULTS")
            Me.chk_VerificationULS.Text = ListCaptions.Item("ULS")
            Me.chk_VerificationSLS.Text = ListCaptions.Item("SLS")

            Me.btn_ListLoadCases.Text = ListCaptions.Item("LISTLOADCASES")
            Me.btn_ListULSComb.Text = ListCaptions.Item("LISTULS")
            Me.btn_ListSLSComb.Text = ListCaptions.Item("LISTSLS")
            Me.chk_CriticalFactors.Text = ListCaptions.Item("CRITICAL")

            Me.btn_ElementsList.Text = ListCaptions.Item("ELEMENTS")

            Me.chk_Modal.Text = ListCaptions.Item("MODALANALYSIS")


        Catch excep As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            ' Runs whether or not a key was missing, emptying the dictionary once the captions
            ' have been copied.
            ListCaptions.Clear()
        End Try
    End Sub
#End Region

#Region "Initialisation d'une fenêtre"
    ''' <summary>
    ''' Copies the current frame's stored flags into the checkboxes, then sets which row checkboxes
    ''' and list buttons are enabled. Every Checked assignment here raises CheckedChanged, so the
    ''' group handlers run during loading. The order of the assignments is what lets the stored
    ''' values end up on screen.
    ''' </summary>
    Private Sub InitialiseWindow()

        Dim NbCombinaisonELU As Integer
        Dim NbCombinaisonELS As Integer
        'On prend le portique actuel comme référence
        With MyBatiment.Portiques(iPortiqueEnCours)

            'Rubrique Data
            chk_Building.Checked = .NoteCalculPerso.lBuilding
            chk_CalculationParameters.Checked = .NoteCalculPerso.lParameters

            ' The parent is set before its children. If checking it leaves all nine children
            ' unchecked, its handler checks every one of them; the next nine lines then overwrite
            ' each child with its stored flag, so the stored values win. Each child is ANDed with
            ' lPortalFrame, so with the parent stored off all children load unchecked even if
            ' their own flags are True.
            chk_PortalFrame.Checked = .NoteCalculPerso.lPortalFrame
            chk_PortalFrame_Sections.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_Sections)
            chk_PortalFrame_Haunches.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_Haunches)
            chk_PortalFrame_Supports.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_Supports)
            chk_PortalFrame_Restraints.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_Restraints)
            chk_PortalFrame_Loads.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_Loads)
            chk_PortalFrame_LoadCases.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_LoadCases)
            chk_PortalFrame_ULS.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_ULS)
            chk_PortalFrame_SLS.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_SLS)
            chk_PortalFrame_FEModel.Checked = (.NoteCalculPerso.lPortalFrame AndAlso .NoteCalculPerso.lPortalFrame_FEModel)

            'Rubrique Analysis results
            chk_AnalysisResults.Checked = .NoteCalculPerso.lAnalysisResults
            chk_Modal.Checked = .NoteCalculPerso.lModalAnalysis
            chk_CriticalFactors.Checked = .NoteCalculPerso.lCriticalFactors
            ' Setting a result group can make its handler check a default row box when none is
            ' checked yet. The three stored row values assigned right after overwrite that, and
            ' each change recomputes the group as the OR of its rows. The ULS and SLS Enabled
            ' states are only set further down, so any Enabled test in those handlers sees the
            ' state the boxes had before this method ran.
            chk_Reactions.Checked = .NoteCalculPerso.lReactions
            chk_Reactions_LoadCases.Checked = .NoteCalculPerso.lReactions_LoadCases
            chk_Reactions_ULS.Checked = .NoteCalculPerso.lReactions_ULS
            chk_Reactions_SLS.Checked = .NoteCalculPerso.lReactions_SLS
            chk_Displacements.Checked = .NoteCalculPerso.lDisplacements
            chk_Displacements_LoadCases.Checked = .NoteCalculPerso.lDisplacements_LoadCases
            chk_Displacements_ULS.Checked = .NoteCalculPerso.lDisplacements_ULS
            chk_Displacements_SLS.Checked = .NoteCalculPerso.lDisplacements_SLS
            chk_InternalForces.Checked = .NoteCalculPerso.lInternalForces
            chk_InternalForces_LoadCases.Checked = .NoteCalculPerso.lInternalForces_LoadCases
            chk_InternalForces_ULS.Checked = .NoteCalculPerso.lInternalForces_ULS
            chk_InternalForces_SLS.Checked = .NoteCalculPerso.lInternalForces_SLS
            ' Set last in this section because the Analysis results handler copies that box's
            ' state into chk_OnlyMaxValues whenever it changes, including during the assignments
            ' above. Example: lAnalysisResults True and lOnlyMaxValues False loads with the
            ' max-values box unchecked.
            chk_OnlyMaxValues.Checked = .NoteCalculPerso.lOnlyMaxValues

            'Rubrique Verifications 
            chk_VerificationResults.Checked = .NoteCalculPerso.lVerificationResults
            chk_VerificationULS.Checked = .NoteCalculPerso.lVerification_ULS
            ' The element list goes only with ULS verification, so its button follows that box
            ' alone; the verification handler keeps the same rule later.
            btn_ElementsList.Enabled = chk_VerificationULS.Checked
            chk_VerificationSLS.Checked = .NoteCalculPerso.lVerification_SLS

            'Boutons permettant de lister les cas de charges et les combinaisons
            btn_ListLoadCases.Enabled = (chk_Reactions_LoadCases.Checked OrElse chk_Displacements_LoadCases.Checked OrElse chk_InternalForces_LoadCases.Checked)


            ' A frame with no ULS combinations disables the three ULS result boxes and the ULS
            ' list button. The boxes keep the Checked value loaded above, and btn_OK still saves
            ' it. Example: nbCombinaisonsELU = 0 with lReactions_ULS True loads that box checked
            ' but greyed out, with the button disabled.
            NbCombinaisonELU = MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU
            btn_ListULSComb.Enabled = (chk_Reactions_ULS.Checked OrElse chk_Displacements_ULS.Checked OrElse chk_InternalForces_ULS.Checked) AndAlso (NbCombinaisonELU > 0)
            chk_Reactions_ULS.Enabled = (NbCombinaisonELU > 0)
            chk_Displacements_ULS.Enabled = (NbCombinaisonELU > 0)
            chk_InternalForces_ULS.Enabled = (NbCombinaisonELU > 0)

            ' Same rule for SLS with nbCombinaisonsELS. A count of 1 or more enables the three SLS
            ' boxes, and the button then depends on whether any SLS box is checked.
            NbCombinaisonELS = MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS
            btn_ListSLSComb.Enabled = (chk_Reactions_SLS.Checked OrElse chk_Displacements_SLS.Checked OrElse chk_InternalForces_SLS.Checked) AndAlso (NbCombinaisonELS > 0)
            chk_Reactions_SLS.Enabled = (NbCombinaisonELS > 0)
            chk_Displacements_SLS.Enabled = (NbCombinaisonELS > 0)
            chk_InternalForces_SLS.Enabled = (NbCombinaisonELS > 0)

        End With

    End Sub
#End Region

#Region "Création de la fenêtre"
    ''' <summary>
    ''' Captions are loaded before InitialiseWindow, which reads the stored flags and starts the
    ''' chain of CheckedChanged events.
    ''' </summary>
    Private Sub Frm_NoteCalculPerso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Positionnement du fichier d'aide
        hlp_PersoCalculationSheet.HelpNamespace = FilePORTAL.Help
        'Gestion de la langue
        GestionLangue()
        'Initialisation de la fenêtre
        InitialiseWindow()
    End Sub
#End Region

    ''' <summary>
    ''' Parent of the nine PortalFrame options. Checking it with no option selected selects all
    ''' nine. Checking it while some are already selected leaves them unchanged, which is what
    ''' happens when a child's handler checks the parent. Unchecking clears all nine. Example: with
    ''' all nine off, the user ticks Loads; the child handler sets this box True, this handler finds
    ''' Loads checked and selects nothing else.
    ''' </summary>
    Private Sub chk_PortalFrame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PortalFrame.CheckedChanged
        If chk_PortalFrame.Checked Then
            'Si aucune option de PortalFrame n'a été cochée, alors on coche toutes les options sinon on laisse comme avant
            If Not (chk_PortalFrame_Sections.Checked OrElse chk_PortalFrame_Haunches.Checked OrElse chk_PortalFrame_Supports.Checked OrElse _
                chk_PortalFrame_Restraints.Checked OrElse chk_PortalFrame_Loads.Checked OrElse chk_PortalFrame_LoadCases.Checked OrElse _
                chk_PortalFrame_ULS.Checked OrElse chk_PortalFrame_SLS.Checked OrElse chk_PortalFrame_FEModel.Checked) Then
                'Toutes les options de PortalFrame ont été cochés
                chk_PortalFrame_Sections.Checked = True
                chk_PortalFrame_Haunches.Checked = True
                chk_PortalFrame_Supports.Checked = True
                chk_PortalFrame_Restraints.Checked = True
                chk_PortalFrame_Loads.Checked = True
                chk_PortalFrame_LoadCases.Checked = True
                chk_PortalFrame_ULS.Checked = True
                chk_PortalFrame_SLS.Checked = True
                chk_PortalFrame_FEModel.Checked = True
            End If
        Else
            'Aucunes des options de PortalFrame reste
            chk_PortalFrame_Sections.Checked = False
            chk_PortalFrame_Haunches.Checked = False
            chk_PortalFrame_Supports.Checked = False
            chk_PortalFrame_Restraints.Checked = False
            chk_PortalFrame_Loads.Checked = False
            chk_PortalFrame_LoadCases.Checked = False
            chk_PortalFrame_ULS.Checked = False
            chk_PortalFrame_SLS.Checked = False
            chk_PortalFrame_FEModel.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by all nine options: the parent is recomputed as their OR. Unchecking the last
    ''' selected option sets the parent False, which re-enters the parent handler and clears the
    ''' rest, which are already clear. While the parent handler checks all nine, each call finds the
    ''' parent already True and raises no further event.
    ''' </summary>
    Private Sub chk_PortalFrame_Sections_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PortalFrame_Sections.CheckedChanged, chk_PortalFrame_Haunches.CheckedChanged, _
                                                                                                                            chk_PortalFrame_Supports.CheckedChanged, chk_PortalFrame_Restraints.CheckedChanged, chk_PortalFrame_Loads.CheckedChanged, chk_PortalFrame_LoadCases.CheckedChanged, chk_PortalFrame_ULS.CheckedChanged, chk_PortalFrame_SLS.CheckedChanged, _
                                                                                                                            chk_PortalFrame_FEModel.CheckedChanged

        'Si une option est cochée, la case mère est cochée
        chk_PortalFrame.Checked = (chk_PortalFrame_Sections.Checked OrElse chk_PortalFrame_Haunches.Checked OrElse chk_PortalFrame_Supports.Checked OrElse _
                chk_PortalFrame_Restraints.Checked OrElse chk_PortalFrame_Loads.Checked OrElse chk_PortalFrame_LoadCases.Checked OrElse _
                chk_PortalFrame_ULS.Checked OrElse chk_PortalFrame_SLS.Checked OrElse chk_PortalFrame_FEModel.Checked)
    End Sub

    ''' <summary>
    ''' Parent of the five result groups. When checked with none selected it checks all five, each
    ''' of which runs the group handler below and may pick a default row box. Unchecking clears all
    ''' five. In both cases chk_OnlyMaxValues is then made equal to this box, replacing any value
    ''' the user had set.
    ''' </summary>
    Private Sub chk_AnalysisResults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_AnalysisResults.CheckedChanged
        If chk_AnalysisResults.Checked Then
            If Not (chk_Reactions.Checked OrElse chk_Displacements.Checked OrElse chk_InternalForces.Checked OrElse chk_CriticalFactors.Checked OrElse chk_Modal.Checked) Then
                'Aucune des options n'a été cochée
                chk_Reactions.Checked = True
                chk_Displacements.Checked = True
                chk_InternalForces.Checked = True
                chk_CriticalFactors.Checked = True
                chk_Modal.Checked = True
            Else
                ' Certaines options sont cochées, on laisse (un autre script gère le dispo des ckeckBox)
            End If
        Else
            'On décoche toutes les options
            chk_Reactions.Checked = False
            chk_Displacements.Checked = False
            chk_InternalForces.Checked = False
            chk_CriticalFactors.Checked = False
            chk_Modal.Checked = False
        End If
        'Le max sur les résultats est à cocher si on a cochée un des résultat des RDM
        chk_OnlyMaxValues.Checked = chk_AnalysisResults.Checked
    End Sub

    ''' <summary>
    ''' Shared by the five result groups; sender is typed Object, so sender.Name is late-bound and
    ''' selects the group. Only Reactions, Displacements and Internal forces have row boxes.
    ''' Critical factors and Modal match no Case and only feed the parent recompute at the end.
    ''' </summary>
    Private Sub chk_Reactions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Reactions.CheckedChanged, chk_Displacements.CheckedChanged, chk_InternalForces.CheckedChanged, chk_CriticalFactors.CheckedChanged, chk_Modal.CheckedChanged
        Select Case sender.Name
            Case chk_Reactions.Name
                ' Checking Reactions with no row box selected picks the ULS row as the default,
                ' but only if that box is enabled. With no ULS combinations nothing is picked, and
                ' Reactions stays checked with no rows selected.
                If chk_Reactions.Checked Then
                    'La case mère vient d'être cochée, les cases filles ne sont donc pas toutes cochées
                    If Not (chk_Reactions_ULS.Checked OrElse chk_Reactions_LoadCases.Checked OrElse chk_Reactions_SLS.Checked) Then
                        'Aucune case fille n'est cochée
                        If chk_Reactions_ULS.Enabled Then chk_Reactions_ULS.Checked = True
                    End If
                Else
                    'La case mère vient d'être décochée
                    chk_Reactions_LoadCases.Checked = False
                    ' Disabled ULS or SLS boxes are left as they are. LoadCases is always cleared,
                    ' since this form never changes its Enabled state.
                    If chk_Reactions_ULS.Enabled Then chk_Reactions_ULS.Checked = False
                    If chk_Reactions_SLS.Enabled Then chk_Reactions_SLS.Checked = False
                End If
            Case chk_Displacements.Name
                ' Displacements defaults to the SLS row rather than ULS, again only when that box
                ' is enabled.
                If chk_Displacements.Checked Then
                    'La case mère vient d'être cochée, les cases filles ne sont donc pas toutes cochées
                    If Not (chk_Displacements_ULS.Checked OrElse chk_Displacements_LoadCases.Checked OrElse chk_Displacements_SLS.Checked) Then
                        'Aucune case fille n'est cochée
                        If chk_Displacements_SLS.Enabled Then chk_Displacements_SLS.Checked = True
                    End If
                Else
                    'La case mère vient d'être décochée
                    chk_Displacements_LoadCases.Checked = False
                    If chk_Displacements_ULS.Enabled Then chk_Displacements_ULS.Checked = False
                    If chk_Displacements_SLS.Enabled Then chk_Displacements_SLS.Checked = False
                End If
            Case chk_InternalForces.Name
                ' Internal forces, like Reactions, defaults to the ULS row.
                If chk_InternalForces.Checked Then
                    'La case mère vient d'être cochée, les cases filles ne sont donc pas toutes cochées
                    If Not (chk_InternalForces_ULS.Checked OrElse chk_InternalForces_LoadCases.Checked OrElse chk_InternalForces_SLS.Checked) Then
                        'Aucune case fille n'est cochée
                        If chk_InternalForces_ULS.Enabled Then chk_InternalForces_ULS.Checked = True
                    End If
                Else
                    'La case mère vient d'être décochée
                    chk_InternalForces_LoadCases.Checked = False
                    If chk_InternalForces_ULS.Enabled Then chk_InternalForces_ULS.Checked = False
                    If chk_InternalForces_SLS.Enabled Then chk_InternalForces_SLS.Checked = False
                End If
        End Select

        'Si une option est cochée, la case mère est cochée
        chk_AnalysisResults.Checked = (chk_Reactions.Checked OrElse chk_Displacements.Checked OrElse chk_InternalForces.Checked OrElse chk_CriticalFactors.Checked OrElse chk_Modal.Checked)
    End Sub

    ''' <summary>
    ''' The parent becomes the OR of its three children, so clearing the last child unchecks it, and
    ''' that in turn recomputes the analysis results box. Each list button serves all three result
    ''' rows, so it is recomputed across all of them. As at load, the combination counts are also
    ''' consulted here.
    ''' </summary>
    Private Sub chk_Reactions_LoadCases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Reactions_LoadCases.CheckedChanged, chk_Reactions_ULS.CheckedChanged, chk_Reactions_SLS.CheckedChanged
        'Si Reactions est ebcore coché, alors la case mère Reactions est cochée
        chk_Reactions.Checked = (chk_Reactions_LoadCases.Checked OrElse chk_Reactions_ULS.Checked OrElse chk_Reactions_SLS.Checked)
        'Si une option est affichéle, on affiche la combinaison correspondante
        btn_ListLoadCases.Enabled = (chk_Reactions_LoadCases.Checked OrElse chk_Displacements_LoadCases.Checked OrElse chk_InternalForces_LoadCases.Checked)
        ' Example: Reactions ULS checked with nbCombinaisonsELU = 3 enables the ULS list; with
        ' nbCombinaisonsELU = 0 the button stays off whatever is checked.
        btn_ListULSComb.Enabled = (chk_Reactions_ULS.Checked OrElse chk_Displacements_ULS.Checked OrElse chk_InternalForces_ULS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU > 0)
        btn_ListSLSComb.Enabled = (chk_Reactions_SLS.Checked OrElse chk_Displacements_SLS.Checked OrElse chk_InternalForces_SLS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS > 0)

    End Sub

    ''' <summary>
    ''' Same handling as the reactions row, for the displacement row. Example: with Reactions ULS
    ''' and Displacements ULS both checked, unchecking Displacements ULS leaves the ULS list button
    ''' enabled because the reactions box still counts. Displacements itself becomes unchecked if
    ''' its other two boxes are clear.
    ''' </summary>
    Private Sub chk_Displacements_LoadCases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Displacements_LoadCases.CheckedChanged, chk_Displacements_ULS.CheckedChanged, chk_Displacements_SLS.CheckedChanged
        'Si Displacements est bien coché, alors la case mère Displacements est cochée
        chk_Displacements.Checked = (chk_Displacements_LoadCases.Checked OrElse chk_Displacements_ULS.Checked OrElse chk_Displacements_SLS.Checked)
        'Si une option est affichéle, on affiche la combinaison correspondante
        btn_ListLoadCases.Enabled = (chk_Reactions_LoadCases.Checked OrElse chk_Displacements_LoadCases.Checked OrElse chk_InternalForces_LoadCases.Checked)
        btn_ListULSComb.Enabled = (chk_Reactions_ULS.Checked OrElse chk_Displacements_ULS.Checked OrElse chk_InternalForces_ULS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU > 0)
        btn_ListSLSComb.Enabled = (chk_Reactions_SLS.Checked OrElse chk_Displacements_SLS.Checked OrElse chk_InternalForces_SLS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS > 0)
    End Sub

    ''' <summary>
    ''' Same handling for the internal forces row. Clearing its last box unchecks Internal forces,
    ''' whose group handler then recomputes Analysis results from the five groups.
    ''' </summary>
    Private Sub chk_InternalForces_LoadCases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_InternalForces_LoadCases.CheckedChanged, chk_InternalForces_ULS.CheckedChanged, chk_InternalForces_SLS.CheckedChanged
        'Si InternalForces est bien coché, alors la case mère InternalForces est cochée
        chk_InternalForces.Checked = (chk_InternalForces_LoadCases.Checked OrElse chk_InternalForces_ULS.Checked OrElse chk_InternalForces_SLS.Checked)
        'Si une option est affichéle, on affiche la combinaison correspondante
        btn_ListLoadCases.Enabled = (chk_Reactions_LoadCases.Checked OrElse chk_Displacements_LoadCases.Checked OrElse chk_InternalForces_LoadCases.Checked)
        btn_ListULSComb.Enabled = (chk_Reactions_ULS.Checked OrElse chk_Displacements_ULS.Checked OrElse chk_InternalForces_ULS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU > 0)
        btn_ListSLSComb.Enabled = (chk_Reactions_SLS.Checked OrElse chk_Displacements_SLS.Checked OrElse chk_InternalForces_SLS.Checked) AndAlso (MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS > 0)
    End Sub

    ''' <summary>
    ''' Parent of the ULS and SLS verification boxes: checking it with neither selected selects
    ''' both, and unchecking clears both. Each of those assignments runs the handler below, which
    ''' also updates the element list button.
    ''' </summary>
    Private Sub chk_VerificationResults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_VerificationResults.CheckedChanged
        If chk_VerificationResults.Checked Then
            If Not (chk_VerificationULS.Checked OrElse chk_VerificationSLS.Checked) Then
                'Aucune des options n'a été cochée
                chk_VerificationULS.Checked = True
                chk_VerificationSLS.Checked = True
            End If
        Else
            'On décoche toutes les options
            chk_VerificationULS.Checked = False
            chk_VerificationSLS.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the parent as the OR of the two boxes, so clearing the last one unchecks it. The
    ''' element list button depends only on the ULS box, so with only SLS verification checked it is
    ''' disabled.
    ''' </summary>
    Private Sub chk_Verifications_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_VerificationULS.CheckedChanged, chk_VerificationSLS.CheckedChanged
        'Si une option est cochée, la case mère est cochée
        chk_VerificationResults.Checked = (chk_VerificationULS.Checked OrElse chk_VerificationSLS.Checked)
        btn_ElementsList.Enabled = chk_VerificationULS.Checked
    End Sub

    ''' <summary>
    ''' Nothing else in this form writes these flags, so choices are stored only by this click.
    ''' Every box is saved from its Checked state, including boxes disabled because the frame has no
    ''' combinations.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        'On prend le portique actuel comme référence
        With MyBatiment.Portiques(iPortiqueEnCours)

            'Rubrique Data
            .NoteCalculPerso.lBuilding = chk_Building.Checked
            .NoteCalculPerso.lParameters = chk_CalculationParameters.Checked
            .NoteCalculPerso.lPortalFrame = chk_PortalFrame.Checked
            .NoteCalculPerso.lPortalFrame_Sections = chk_PortalFrame_Sections.Checked
            .NoteCalculPerso.lPortalFrame_Haunches = chk_PortalFrame_Haunches.Checked
            .NoteCalculPerso.lPortalFrame_Supports = chk_PortalFrame_Supports.Checked
            .NoteCalculPerso.lPortalFrame_Restraints = chk_PortalFrame_Restraints.Checked
            .NoteCalculPerso.lPortalFrame_Loads = chk_PortalFrame_Loads.Checked
            .NoteCalculPerso.lPortalFrame_LoadCases = chk_PortalFrame_LoadCases.Checked
            .NoteCalculPerso.lPortalFrame_ULS = chk_PortalFrame_ULS.Checked
            .NoteCalculPerso.lPortalFrame_SLS = chk_PortalFrame_SLS.Checked
            .NoteCalculPerso.lPortalFrame_FEModel = chk_PortalFrame_FEModel.Checked

            'Rubrique Analysis results
            .NoteCalculPerso.lAnalysisResults = chk_AnalysisResults.Checked
            .NoteCalculPerso.lModalAnalysis = chk_Modal.Checked
            .NoteCalculPerso.lCriticalFactors = chk_CriticalFactors.Checked
            .NoteCalculPerso.lReactions = chk_Reactions.Checked
            .NoteCalculPerso.lReactions_LoadCases = chk_Reactions_LoadCases.Checked
            .NoteCalculPerso.lReactions_ULS = chk_Reactions_ULS.Checked
            .NoteCalculPerso.lReactions_SLS = chk_Reactions_SLS.Checked
            .NoteCalculPerso.lDisplacements = chk_Displacements.Checked
            .NoteCalculPerso.lDisplacements_LoadCases = chk_Displacements_LoadCases.Checked
            .NoteCalculPerso.lDisplacements_ULS = chk_Displacements_ULS.Checked
            .NoteCalculPerso.lDisplacements_SLS = chk_Displacements_SLS.Checked
            .NoteCalculPerso.lInternalForces = chk_InternalForces.Checked
            .NoteCalculPerso.lInternalForces_LoadCases = chk_InternalForces_LoadCases.Checked
            .NoteCalculPerso.lInternalForces_ULS = chk_InternalForces_ULS.Checked
            .NoteCalculPerso.lInternalForces_SLS = chk_InternalForces_SLS.Checked
            ' Saved as shown, which after any Analysis results toggle equals that box's state
            ' unless the user changed it afterwards.
            .NoteCalculPerso.lOnlyMaxValues = chk_OnlyMaxValues.Checked

            'Rubrique Verifications 
            .NoteCalculPerso.lVerificationResults = chk_VerificationResults.Checked
            .NoteCalculPerso.lVerification_ULS = chk_VerificationULS.Checked
            .NoteCalculPerso.lVerification_SLS = chk_VerificationSLS.Checked


        End With
    End Sub

    ''' <summary>
    ''' Opens the load case list modally. The form is used through its default instance and disposed
    ''' once it closes, so the next click gets a fresh instance.
    ''' </summary>
    Private Sub btn_ListLoadCases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ListLoadCases.Click
        'On prend le portique actuel comme référence
        With MyBatiment.Portiques(iPortiqueEnCours)
            Frm_DisplayedLoadCases.ShowDialog()
            Frm_DisplayedLoadCases.Dispose()
        End With
    End Sub

    Private Sub btn_ListULSComb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ListULSComb.Click
        'On prend le portique actuel comme référence
        With MyBatiment.Portiques(iPortiqueEnCours)
            ' The same combinations form serves both lists; the Tag set before ShowDialog is the
            ' only difference between the ULS and SLS buttons.
            Frm_DisplayedCombinations.Tag = "ULS"
            Frm_DisplayedCombinations.ShowDialog()
            Frm_DisplayedCombinations.Dispose()
        End With
    End Sub

    Private Sub btn_ListSLSComb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ListSLSComb.Click
        'On prend le portique actuel comme référence
        With MyBatiment.Portiques(iPortiqueEnCours)
            ' Tag SLS here, versus ULS for the ULS button. Because the form is disposed after
            ' closing, each button sets the Tag on a new instance.
            Frm_DisplayedCombinations.Tag = "SLS"
            Frm_DisplayedCombinations.ShowDialog()
            Frm_DisplayedCombinations.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Opens the element selection form with Tag PERSO. It is reachable only while ULS verification
    ''' is checked, since this button is enabled from that box alone.
    ''' </summary>
    Private Sub btn_ElementsList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ElementsList.Click
        Frm_Selection.Tag = "PERSO"
        Frm_Selection.ShowDialog()
        Frm_Selection.Dispose()
    End Sub
End Class
