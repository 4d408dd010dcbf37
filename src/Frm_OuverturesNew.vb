''' <summary>
''' Lets the user edit the openings of the building's four walls (two gables and two long sides) on
''' a working copy, which is written back to MyBatiment only when OK passes validation. Four
''' owner-drawn tab buttons pick the wall. Each wall holds either one global opening area or up to
''' four detailed rectangles, edited through a grid of generated text boxes or by dragging on
''' img_Main. Painting a wall sets xRef, kSigne and MyParAff, and the mouse hit-tests and drag code
''' reuse them to map pixels to wall coordinates, so mouse editing relies on the latest paint of the
''' current wall. The lBuild flag is raised whenever the form fills its own controls, so the change
''' handlers ignore those updates.
''' </summary>
Public Class Frm_OuverturesNew
    ''' <summary>
    ''' Also the basis of the tab offsets in InitialiseStyle and of the top border length in
    ''' DrawBordureMain.
    ''' </summary>
    Private Const WTab As Single = 255                                  'Largeur des table
    ''' <summary>
    ''' Raised while the form fills its own controls; every change handler tests it first and
    ''' returns, so programmatic text and option updates are not read back as user input.
    ''' </summary>
    Private lBuild As Boolean

    ''' <summary>
    ''' Read by FormClosing, where False cancels the close; btn_OK clears it before validating and
    ''' sets it again only when the input passes, while Cancel and the title bar close with it True.
    ''' </summary>
    Private lFermetureOK As Boolean = True
    ''' <summary>
    ''' Hover state per tab button, keyed by the button's Name; written by MouseEnter and
    ''' MouseLeave, read by PaintButtons.
    ''' </summary>
    Private lBtnTouched As Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Selected state per tab button, keyed by Name; gable A starts True and ClickTab keeps exactly
    ''' one entry True, since the old tab is cleared whenever the new one differs.
    ''' </summary>
    Private lBtnSelected As Dictionary(Of String, Boolean)
    Private ClrBtnActif As Color = Color.DarkOrange
    Private ClrBackG As Color = Color.DarkGreen
    Private ClrBord As Color = Color.DarkGray
    ''' <summary>
    ''' Captured from the form's BackColor and used to clear each tab button before its outline is
    ''' drawn, so the area outside the chamfered shape matches the form.
    ''' </summary>
    Private ClrFond As Color
    ''' <summary>
    ''' Chamfer of a tab's top corners as a fraction of the button height: a 30 px high tab gets 3.6
    ''' px corners.
    ''' </summary>
    Private Const HSIZEBTN As Single = 0.12  'Pourcentage largeur tab
    ''' <summary>
    ''' Values follow the wall index shared by IndSelected, MyOpenParoi and WFacade.
    ''' </summary>
    Public Enum Enu_Affichage
        PignonA = 0
        PignonX = 1
        LongPan1 = 2
        LongPanN = 3
    End Enum
    Private AffType As Enu_Affichage
    Private IndSelected As Integer                                      'Indice paroi sélectionnée : 0 : pigA, 1 pigX, 2: lgp1, 3: lgp3
    ''' <summary>
    ''' -1 means no opening is selected; DrawOpenings paints the selected one after the plain ones
    ''' so it stays on top.
    ''' </summary>
    Private IOuvSelected As Integer = -1                                'Indice ouverture actuellement affichée en couelur de séelection
    ''' <summary>
    ''' Set by the hover test in img_Main_MouseMove; -1 when the pointer is over no opening.
    ''' </summary>
    Private iOuvTouched As Integer = -1                                 'Indice d'ouverture survolée
    Private ColorSelected As Color = Color.Gold
    ''' <summary>
    ''' Wall widths per wall index, gables from the building width and long sides from its length;
    ''' used as the limit for positions, drag clamps and the last dimension line.
    ''' </summary>
    Private WFacade() As Double = New Double(3) {}
    ''' <summary>
    ''' Working copy of the four walls' openings; all edits land here and reach MyBatiment only
    ''' through TransfertSaisie.
    ''' </summary>
    Private MyOpenParoi() As struc_OuverturesParoi = New struc_OuverturesParoi(3) {}
    ''' <summary>
    ''' One row per possible opening, NBOUVMAX rows built in PrepareGrille; row i always shows
    ''' opening i of the current wall.
    ''' </summary>
    Private tab_TxtIndice As TextBox()
    Private tab_TxtXYPos As TextBox()
    Private tab_TxtZPos As TextBox()
    Private tab_txtHauteur As TextBox()
    Private tab_txtLargeur As TextBox()
    ''' <summary>
    ''' ValideSaisie also uses this constant as the bound of its loops over the four walls.
    ''' </summary>
    Const NBOUVMAX As Integer = 4                                            'Nb d'ouverture max par paroi

    ''' <summary>
    ''' Copied from IOuvSelected in Ouverture_Leave, because clicking the delete button takes focus
    ''' from the row, and Leave clears IOuvSelected before the Click handler runs.
    ''' </summary>
    Private IndSuppOuv As Integer                                   'Indice de l'ouverture actuellement sélectionnée

    ''' <summary>
    ''' True from a MouseDown on an opening until MouseUp; while set, MouseMove moves or resizes
    ''' instead of hit-testing.
    ''' </summary>
    Private lMouseDrop As Boolean = False                           'Flag modification dimension ouverture
    ''' <summary>
    ''' Screen-to-wall mapping computed by ParametresAffichage at each paint; the mouse handlers
    ''' convert pixels with it, so they use whatever wall was painted last.
    ''' </summary>
    Private MyParAff As struc_Affichage                             'Param d'affichage

    Private Const AREAMIN As Double = 0
    ''' <summary>
    ''' Set in AfficherParoi to RATIOAREAMAX times the wall area and used as the upper limit of the
    ''' global area box: a wall of area 60 gives 18.
    ''' </summary>
    Private AREAMAX As Double                                       'Aire max calculée par rapport à un %
    Private Const RATIOAREAMAX As Double = 0.3                      'Pourcentage max de la surface d'ouvertures / aire paroi
    ''' <summary>
    ''' Area of the wall on display, refreshed in AfficherParoi before MAJ_AireOuverture divides by
    ''' it.
    ''' </summary>
    Private AireParoi As Double
    Private xMouseStart As Double                                   'position x de la souris lors du click
    Private yMouseStart As Double                                   'position y de la souris lors du click

    ''' <summary>
    ''' What a drag changes: Tout moves the whole opening, a corner value resizes from that corner.
    ''' CoinBG and CoinHG sit on the PosXY side, CoinBD and CoinHD at PosXY + Largeur; CoinBG and
    ''' CoinBD are at PosZ, the other two at PosZ + Hauteur.
    ''' </summary>
    Enum Enu_MouseDrop
        Rien
        Tout
        CoinHG
        CoinHD
        CoinBG
        CoinBD
    End Enum
    ''' <summary>
    ''' Handle picked at MouseDown; DrawOneOpening paints that handle red.
    ''' </summary>
    Private CoinEnCours As Enu_MouseDrop = Enu_MouseDrop.Rien

    ''' <summary>
    ''' Opening as it was at MouseDown; each MouseMove applies the total pointer offset to this
    ''' snapshot instead of the current values, so snapping and clamping do not accumulate from move
    ''' to move.
    ''' </summary>
    Private OuvBack As struc_Ouverture
    ''' <summary>
    ''' Also the side of the square corner handles and the grab margin around each opening, in wall
    ''' units: 0.25 leaves a 0.125 margin on every side.
    ''' </summary>
    Private dCarSaisie As Double = 0.25                         'Dimension minimale en cas de saisie "molette de souris"
    ''' <summary>
    ''' Set per wall in DrawFacadeEnCours; a wall position maps to x = xRef + kSigne * PosXY, so on
    ''' gable A (xRef = building width 12, kSigne = -1) an opening at PosXY 2 starts at x = 10 and
    ''' extends leftwards.
    ''' </summary>
    Private xRef As Double                                      'x ref facade
    Private kSigne As Double                                    'k = 1 facade vers droite 
    ''' <summary>
    ''' When on, drag offsets are snapped to multiples of dMagnet.
    ''' </summary>
    Private lMagnet As Boolean = True
    Private dMagnet As Double = 0.25
    ''' <summary>
    ''' Smallest width or height a corner drag can leave, which also keeps the fixed edge at least
    ''' this far from the moving one.
    ''' </summary>
    Private OuvDMin As Double = 0.25

    ''' <summary>
    ''' Localized caption prefix of the delete button, completed with the 1-based opening number in
    ''' ActionOuvertureSelectionne.
    ''' </summary>
    Private strDelete As String
    ''' <summary>
    ''' Index into tabUnitLongueur and kUnitLongueur; typed values are multiplied by
    ''' kUnitLongueur(MyIndUnit) when stored and divided by it when shown.
    ''' </summary>
    Private MyIndUnit As Integer = 0                            'On forcera les infos en m

    ''' <summary>
    ''' Captions are loaded first, then layout, grid and the first wall.
    ''' </summary>
    Private Sub Frm_OuverturesNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GestionLangue()
        InitialisationFenetre()
    End Sub
    ''' <summary>
    ''' Localized texts filled by GestionLangue and used in the messages built by ValideSaisie and
    ''' EtiquetteFacade.
    ''' </summary>
    Dim strCheckOpenings As String
    Dim strOpenNum As String
    Dim strGable As String
    Dim strLongside As String
    Dim strRatioArea As String
    Dim strPlease As String
    ''' <summary>
    ''' Intialisation des variables statiques utilisant les fichiers de langue 
    ''' </summary>
    Private Sub GestionLangue()
        Dim tabMsg As New Dictionary(Of String, String)

        ' Reads the #FRMOPENINGS block of the language file into tabMsg; a missing key makes the
        ' dictionary lookup throw, the Catch shows one error box, and the captions not yet reached
        ' keep their designer text.
        Dim cLines As New Cls_LinesOfFile(FilePORTAL.Langue, "#FRMOPENINGS")
        cLines.CreationBloc(tabMsg)
        Try
            'Gestion langue
            Me.Text = tabMsg("TITLE")
            btn_OK.Text = tabMsg("BTNOK")
            btn_Cancel.Text = tabMsg("BTNCANCEL")

            strGable = tabMsg("GABLE")
            strLongside = tabMsg("LONGSIDE")
            Btn_PignonA.Text = tabMsg("GABLE") & " A"
            ' The last gable and long side are labelled with MyBatiment's own indices, matching
            ' the labels EtiquetteFacade produces.
            Btn_PignonX.Text = tabMsg("GABLE") & " " & MyBatiment.IndiceDernierPignon
            Btn_LongPan1.Text = tabMsg("LONGSIDE") & " 1"
            Btn_LongPanN.Text = tabMsg("LONGSIDE") & " " & MyBatiment.IndiceDernierLongPan
            opt_Simple.Text = tabMsg("GLOBAL")
            opt_Detaille.Text = tabMsg("DETAIL")

            grp_Ouvertures.Text = tabMsg("DEFOPENINGS") & " (" & tabUnitLongueur(MyIndUnit) & ")"
            btn_Ajouter.Text = tabMsg("ADDOPENING")
            btn_NewSupprimer.Text = tabMsg("DELETEOPENING")
            grp_General.Text = tabMsg("SIDEPROP")
            etq_AireTotale.Text = tabMsg("SIDEAREA")
            etq_AireOuvertures.Text = tabMsg("SIDEOPEN")
            etq_TauxOuvertures.Text = tabMsg("SIDERATIO")
            grp_Methode.Text = tabMsg("DEFMETHOD")
            ' These two assignments replace the GLOBAL and DETAIL captions set a few lines above,
            ' so DEFDET and DEFGLOBAL are the texts shown.
            opt_Detaille.Text = tabMsg("DEFDET")
            opt_Simple.Text = tabMsg("DEFGLOBAL")
            grp_Forfaitaire.Text = tabMsg("GRPGLOBAL")
            etq_DefinitionAireOuvertures.Text = etq_AireOuvertures.Text
            etq_DefinitionTauxOuvertures.Text = etq_TauxOuvertures.Text
            strDelete = tabMsg("DELETE")
            strCheckOpenings = tabMsg("CHECKOPEN")
            strOpenNum = tabMsg("OPENINGNUMBER")
            strRatioArea = tabMsg("RULE30")
            strPlease = tabMsg("PLEASECHECK")
        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            ' Finally empties the dictionary whether or not a key was missing.
            tabMsg.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Intialisation de la feenetre
    ''' </summary>
    Private Sub InitialisationFenetre()
        ' Raised for the whole setup so the option buttons and text boxes filled below do not run
        ' their change handlers.
        lBuild = True
        hlp_Ouvertures.HelpNamespace = FilePORTAL.Help
        Me.Icon = My.Forms.Frm_PortalPlus.Icon
        ' ClrBackG must be set before InitialiseStyle, which paints the panel and the drawing area
        ' with it.
        ClrBackG = Color.White
        ClrFond = Me.BackColor
        InitialiseStyle()
        PrepareGrille()
        etq_Info.Visible = False
        VerrouilleTxtBox(txt_AireTotale)
        VerrouilleTxtBox(txt_AireOuvertures)
        VerrouilleTxtBox(txt_TauxOuvertures)
        ' The dictionaries must exist before the next lines mark gable A as selected.
        IntialiseDictionnaries()
        'Affichage du premier onglet
        AffType = Enu_Affichage.PignonA
        IndSelected = 0
        lBtnSelected(Btn_PignonA.Name) = True

        ' Each wall gets a fresh list holding the building's openings, so adding, removing or
        ' replacing an opening here leaves MyBatiment's lists untouched until TransfertSaisie.
        For i As Integer = 0 To 3
            With MyBatiment
                MyOpenParoi(i).AireGlobal = .Ouvertures(i).AireGlobal
                MyOpenParoi(i).lDetail = .Ouvertures(i).lDetail
                MyOpenParoi(i).Ouvertures = New List(Of struc_Ouverture)
                MyOpenParoi(i).Ouvertures.AddRange(.Ouvertures(i).Ouvertures)
            End With
        Next
        'Pour l'instant on affiche toutes les parois en unité longueur.
        WFacade(2) = MyBatiment.Longueur
        WFacade(3) = MyBatiment.Longueur
        WFacade(0) = MyBatiment.Largeur
        WFacade(1) = MyBatiment.Largeur
        ' Shows wall 0 while lBuild is still True, so setting its option button does not run
        ' OptionDetailChanged.
        AffichageTabEnCours()
        lBuild = False
    End Sub
    ''' <summary>
    ''' Makes a result box read-only and gives it the fixed-value colour used by the grid headers.
    ''' </summary>
    Private Sub VerrouilleTxtBox(ByVal MyTextBox As TextBox)
        MyTextBox.ReadOnly = True
        MyTextBox.BackColor = ColorFixe
    End Sub
    ''' <summary>
    ''' Initialisation des objets
    ''' </summary>
    Private Sub InitialiseStyle()
        ' Pan_Main and img_Main share ClrBackG, the same colour the selected tab is filled with in
        ' DrawBtnTab.
        Pan_Main.BackColor = ClrBackG
        img_Main.BorderStyle = BorderStyle.FixedSingle

        img_Main.BackColor = ClrBackG
        ' The global-area group is laid over the detailed grid at the same place;
        ' MAJ_CadreDefinition shows only one of them.
        grp_Forfaitaire.Top = grp_Ouvertures.Top
        grp_Forfaitaire.Left = grp_Ouvertures.Left
        grp_Forfaitaire.Width = grp_Ouvertures.Width


        Btn_PignonA.Width = WTab

        Btn_PignonX.Width = WTab
        Btn_LongPan1.Width = WTab
        Btn_LongPanN.Width = WTab

        ' Each tab starts WTab - 1 = 254 px after the previous one, so neighbouring borders
        ' overlap by one pixel: offsets 254, 508 and 762 from gable A.
        Btn_PignonX.Left = Btn_PignonA.Left + WTab - 1
        Btn_LongPan1.Left = Btn_PignonA.Left + 508
        Btn_LongPanN.Left = Btn_PignonA.Left + 762
    End Sub
    ''' <summary>
    ''' Initialisation des dictionnaires utiles pour stocker l'état des boutons
    ''' </summary>
    Private Sub IntialiseDictionnaries()
        ' Both dictionaries are keyed by button Name, the key PaintButtons and the mouse handlers
        ' look up, so each of the four buttons needs an entry in both.
        lBtnSelected = New Dictionary(Of String, Boolean)
        lBtnTouched = New Dictionary(Of String, Boolean)
        lBtnSelected.Add(Btn_PignonA.Name, False)
        lBtnSelected.Add(Btn_PignonX.Name, False)
        lBtnSelected.Add(Btn_LongPan1.Name, False)
        lBtnSelected.Add(Btn_LongPanN.Name, False)
        lBtnTouched.Add(Btn_PignonA.Name, False)
        lBtnTouched.Add(Btn_PignonX.Name, False)
        lBtnTouched.Add(Btn_LongPan1.Name, False)
        lBtnTouched.Add(Btn_LongPanN.Name, False)
    End Sub
    ''' <summary>
    ''' Initialisation des objets de la grille
    ''' </summary>
    Private Sub PrepareGrille()
        ' The header boxes act as column titles; the data rows below copy their Left and Width.
        txtEnteteHauteur.ReadOnly = True
        txtEnteteHauteur.BackColor = ColorFixe
        txtEnteteIndice.ReadOnly = True
        txtEnteteIndice.BackColor = ColorFixe
        txtEnteteLargeur.ReadOnly = True
        txtEnteteLargeur.BackColor = ColorFixe
        txtEnteteXPos.ReadOnly = True
        txtEnteteXPos.BackColor = ColorFixe
        txtEnteteZPos.ReadOnly = True
        txtEnteteZPos.BackColor = ColorFixe

        'Premiere ligne fixe
        '-------------------------------------
        ReDim tab_txtHauteur(3)
        ReDim tab_TxtIndice(3)
        ReDim tab_txtLargeur(3)
        ReDim tab_TxtXYPos(3)
        ReDim tab_TxtZPos(3)

        ' Row i sits i + 1 header heights below its header: row 0 directly under it, row 3 four
        ' heights down.
        For i As Integer = 0 To 3
            '=====================================================================================
            tab_txtHauteur(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_txtHauteur(i))
            tab_txtHauteur(i).Width = txtEnteteHauteur.Width
            tab_txtHauteur(i).Left = txtEnteteHauteur.Left
            tab_txtHauteur(i).Top = txtEnteteHauteur.Top + (i + 1) * txtEnteteHauteur.Height
            tab_txtHauteur(i).Text = ""
            ' The name carries the row index after the underscore; the change and Enter handlers
            ' parse it back (H_2 gives 2) to know which opening to edit.
            tab_txtHauteur(i).Name = "H_" & i
            tab_txtHauteur(i).TextAlign = HorizontalAlignment.Center
            tab_txtHauteur(i).ReadOnly = False
            tab_txtHauteur(i).BringToFront()
            ' Height, width and both positions each get a TextChanged handler that writes into the
            ' opening; all five columns share Enter and Leave, which track the selected row.
            AddHandler tab_txtHauteur(i).TextChanged, AddressOf HauteurOuvertureChanged
            AddHandler tab_txtHauteur(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_txtHauteur(i).Leave, AddressOf Ouverture_Leave

            ' Num ouverture
            '* fixe 
            tab_TxtIndice(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_TxtIndice(i))
            tab_TxtIndice(i).Width = txtEnteteIndice.Width
            tab_TxtIndice(i).Left = txtEnteteIndice.Left
            tab_TxtIndice(i).Top = txtEnteteIndice.Top + (i + 1) * txtEnteteIndice.Height
            ' Shows the 1-based opening number; this column has no TextChanged handler, so typing
            ' in it changes nothing.
            tab_TxtIndice(i).Text = i + 1
            tab_TxtIndice(i).Name = "I_" & i
            '=====================================================================================
            tab_TxtIndice(i).TextAlign = HorizontalAlignment.Center
            tab_TxtIndice(i).ReadOnly = False
            tab_TxtIndice(i).BringToFront()
            tab_TxtIndice(i).BackColor = ColorFixe
            AddHandler tab_TxtIndice(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_TxtIndice(i).Leave, AddressOf Ouverture_Leave

            ' Largeur ouvertures
            '------------------------------------
            tab_txtLargeur(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_txtLargeur(i))
            tab_txtLargeur(i).Width = txtEnteteLargeur.Width
            tab_txtLargeur(i).Left = txtEnteteLargeur.Left
            tab_txtLargeur(i).Top = txtEnteteLargeur.Top + (i + 1) * txtEnteteLargeur.Height
            tab_txtLargeur(i).Text = ""
            tab_txtLargeur(i).Name = "L_" & i
            tab_txtLargeur(i).TextAlign = HorizontalAlignment.Center
            tab_txtLargeur(i).ReadOnly = False
            tab_txtLargeur(i).BringToFront()
            AddHandler tab_txtLargeur(i).TextChanged, AddressOf LargeurOuvertureChanged
            AddHandler tab_txtLargeur(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_txtLargeur(i).Leave, AddressOf Ouverture_Leave

            ' Position X ouvertures / facade.
            '------------------------------------
            tab_TxtXYPos(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_TxtXYPos(i))
            tab_TxtXYPos(i).Width = txtEnteteXPos.Width
            tab_TxtXYPos(i).Left = txtEnteteXPos.Left
            tab_TxtXYPos(i).Top = txtEnteteXPos.Top + (i + 1) * txtEnteteXPos.Height
            tab_TxtXYPos(i).Text = ""
            tab_TxtXYPos(i).Name = "XY_" & i
            tab_TxtXYPos(i).TextAlign = HorizontalAlignment.Center
            tab_TxtXYPos(i).ReadOnly = False
            tab_TxtXYPos(i).BringToFront()
            AddHandler tab_TxtXYPos(i).TextChanged, AddressOf PosXOuvertureChanged
            AddHandler tab_TxtXYPos(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_TxtXYPos(i).Leave, AddressOf Ouverture_Leave

            ' Position Z ouvertures / facade.
            '------------------------------------
            tab_TxtZPos(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_TxtZPos(i))
            tab_TxtZPos(i).Width = txtEnteteZPos.Width
            tab_TxtZPos(i).Left = txtEnteteZPos.Left
            tab_TxtZPos(i).Top = txtEnteteZPos.Top + (i + 1) * txtEnteteZPos.Height
            tab_TxtZPos(i).Text = ""
            tab_TxtZPos(i).Name = "Z_" & i
            tab_TxtZPos(i).TextAlign = HorizontalAlignment.Center
            tab_TxtZPos(i).ReadOnly = False
            tab_TxtZPos(i).BringToFront()
            AddHandler tab_TxtZPos(i).TextChanged, AddressOf PosZOuvertureChanged
            AddHandler tab_TxtZPos(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_TxtZPos(i).Leave, AddressOf Ouverture_Leave
        Next
    End Sub

    ''' <summary>
    ''' Affiche le tableau sélectionnéi
    ''' </summary>
    Private Sub AffichageTabEnCours()
        ' Refreshes the side panel for the selected wall, then asks img_Main to repaint, which
        ' recomputes xRef, kSigne and MyParAff for that wall.
        AfficherParoi(IndSelected)
        img_Main.Invalidate()
    End Sub

    ''' <summary>
    ''' Maps the clicked tab to its wall index, drops the opening selection, then switches the tab
    ''' highlight and redraws.
    ''' </summary>
    Private Sub ClickTab(sender As Object, e As EventArgs) Handles _
    Btn_PignonA.Click,
    Btn_PignonX.Click,
    Btn_LongPan1.Click,
    Btn_LongPanN.Click
        Dim oldAfftype = AffType
        Dim lAffOn As Boolean = True
        Select Case sender.name
            Case Btn_PignonA.Name
                AffType = Enu_Affichage.PignonA
                IndSelected = 0
            Case Btn_PignonX.Name
                AffType = Enu_Affichage.PignonX
                IndSelected = 1
            Case Btn_LongPan1.Name
                AffType = Enu_Affichage.LongPan1
                IndSelected = 2
            Case Btn_LongPanN.Name
                AffType = Enu_Affichage.LongPanN
                IndSelected = 3
        End Select
        IOuvSelected = -1
        GereSelectBouton(sender)
        ' The old tab is cleared only when it differs; clicking the tab already selected would
        ' otherwise turn off the highlight GereSelectBouton has just set.
        If oldAfftype <> AffType Then
            GereUnSelect(oldAfftype)
        End If
        AffichageTabEnCours()
    End Sub
    Private Sub GereSelectBouton(MyBtn As Button)
        lBtnSelected(MyBtn.Name) = True
        MyBtn.Invalidate()
    End Sub
    Private Sub GereUnSelect(AffTypeOld As Enu_Affichage)
        Select Case AffTypeOld
            Case Enu_Affichage.LongPan1
                lBtnSelected(Btn_LongPan1.Name) = False
                Btn_LongPan1.Invalidate()
            Case Enu_Affichage.LongPanN
                lBtnSelected(Btn_LongPanN.Name) = False
                Btn_LongPanN.Invalidate()
            Case Enu_Affichage.PignonA
                lBtnSelected(Btn_PignonA.Name) = False
                Btn_PignonA.Invalidate()
            Case Enu_Affichage.PignonX
                lBtnSelected(Btn_PignonX.Name) = False
                Btn_PignonX.Invalidate()
        End Select
    End Sub
    Private Sub PaintButtons(sender As Object, e As PaintEventArgs) _
    Handles Btn_PignonA.Paint, Btn_PignonX.Paint, Btn_LongPan1.Paint, Btn_LongPanN.Paint
        ' Properties are read through late binding on sender, which is one of the four tab buttons
        ' this handler is wired to.
        DrawBtnTab(e.Graphics, sender.bounds, lBtnTouched(sender.name), lBtnSelected(sender.name), sender.text, sender.font, sender.Name = Btn_PignonA.Name)
    End Sub

    ''' <summary>
    ''' Draws a tab as a six-point outline with chamfered top corners: point 0 bottom-left, points 1
    ''' and 2 around the left chamfer, 3 and 4 around the right one, 5 bottom-right.
    ''' </summary>
    Private Sub DrawBtnTab(ByVal MyGr As Graphics,
                      ByVal Limites As Rectangle,
                      ByVal lTouched As Boolean,
                      ByVal lSelected As Boolean,
                      ByVal Text As String,
                      ByVal MyFont As Font,
                      ByVal lFirst As Boolean)
        Dim wFleche As Single
        Dim HFleche As Single
        Dim ClrTexte = Color.Black
        Dim xLeft As Single
        ' Bounds arrive relative to the parent; moving the origin to 0,0 draws in the button's own
        ' coordinates.
        Limites.X = 0
        Limites.Y = 0
        Using brFond As New SolidBrush(ClrFond)
            MyGr.FillRectangle(brFond, Limites)
        End Using
        xLeft = 0
        Dim TextSize As Single
        Dim MyPen As Pen
        Dim MyPtsFill() As PointF
        Dim MyPts() As PointF
        Dim PdccUp As Single = 0
        ' A tab that is neither hovered nor selected has its top lowered by 5 px, so the active
        ' and hovered tabs stand taller.
        If lTouched = False AndAlso lSelected = False Then
            xLeft = 0
            PdccUp = 5
        End If
        ReDim MyPtsFill(5)
        ' With a 30 px high, 255 px wide idle tab the chamfer is 3.6, giving point 1 at (0, 8.6),
        ' point 2 at (3.6, 5), point 3 at (250.4, 5) and point 4 at (254, 8.6).
        MyPtsFill(1).X = xLeft
        MyPtsFill(1).Y = Limites.Height * HSIZEBTN + PdccUp
        MyPtsFill(2).X = Limites.Height * HSIZEBTN + xLeft
        MyPtsFill(2).Y = PdccUp
        MyPtsFill(3).X = Limites.Width - 1 - Limites.Height * HSIZEBTN - xLeft
        MyPtsFill(3).Y = PdccUp
        MyPtsFill(4).X = Limites.Width - 1 - xLeft
        MyPtsFill(4).Y = Limites.Height * HSIZEBTN + PdccUp
        MyPtsFill(5).X = Limites.Width - 1 - xLeft
        MyPtsFill(5).Y = Limites.Height
        MyPtsFill(0).X = xLeft
        MyPtsFill(0).Y = Limites.Height
        ' The selected tab is filled with the panel colour so it looks joined to the panel; the
        ' others get a vertical gradient from the form colour to the panel colour.
        If lSelected Then
            Using brBackG As New SolidBrush(ClrBackG)
                MyGr.FillPolygon(brBackG, MyPtsFill)
            End Using
        Else
            Dim MyGradient As New Drawing2D.LinearGradientBrush(New PointF(Limites.Width / 2, PdccUp), New PointF(Limites.Width / 2, Limites.Height), Me.BackColor, ClrBackG)
            MyGr.FillPolygon(MyGradient, MyPtsFill)
            MyGradient.Dispose()
        End If
        ' Points 1 to 4 form the top band, filled orange for the selected tab and grey for a
        ' hovered one.
        ReDim MyPts(3)
        For i As Integer = 1 To 4
            MyPts(i - 1).X = MyPtsFill(i).X
            MyPts(i - 1).Y = MyPtsFill(i).Y
        Next
        If lSelected Then
            Dim BrushActif As New SolidBrush(ClrBtnActif)
            MyGr.FillPolygon(BrushActif, MyPts)
            BrushActif.Dispose()
        ElseIf lTouched Then
            Dim BrushBord As New SolidBrush(ClrBord)
            MyGr.FillPolygon(BrushBord, MyPts)
            BrushBord.Dispose()
        End If
        ' Shrinking by one pixel keeps the right and bottom outline inside the drawable area.
        Limites.Width -= 1 : Limites.Height -= 1
        For i As Integer = 3 To 5
            MyPtsFill(i).X -= 1
        Next

        MyPen = New Pen(ClrBord)

        If xLeft > 0 Then
            'Les 2 segments verticaux
            MyGr.DrawLine(MyPen, CSng(Limites.X), CSng(Limites.Y + Limites.Height), MyPtsFill(0).X, MyPtsFill(0).Y - 1)
            MyGr.DrawLine(MyPen, CSng(Limites.X + Limites.Width + 1), CSng(Limites.Y + Limites.Height), MyPtsFill(5).X, MyPtsFill(5).Y - 1)
        End If

        ' Outlines segments 0-1 to 4-5; the closing bottom segment is drawn one pixel up for
        ' unselected tabs only, so the selected tab stays open towards the panel.
        For i As Integer = 0 To MyPtsFill.GetUpperBound(0) - 1
            MyGr.DrawLine(MyPen, MyPtsFill(i).X, MyPtsFill(i).Y, MyPtsFill(i + 1).X, MyPtsFill(i + 1).Y)
        Next
        If lSelected = False Then
            MyGr.DrawLine(MyPen, MyPtsFill(0).X, MyPtsFill(0).Y - 1, MyPtsFill(5).X, MyPtsFill(5).Y - 1)
        End If
        MyPen.Dispose()

        ' The caption is centred horizontally and, vertically, in the part of the tab below
        ' PdccUp.
        TextSize = MyGr.MeasureString(Text, MyFont).Height
        wFleche = MyGr.MeasureString(Text, MyFont).Width
        HFleche = TextSize
        Using brTexte As New SolidBrush(ClrTexte)
            MyGr.DrawString(Text, MyFont, brTexte, (Limites.Width - wFleche) / 2, PdccUp + (Limites.Height - PdccUp - TextSize) / 2)
        End Using
    End Sub
    ''' <summary>
    ''' Hover flags drive the grey top band; invalidating the sender repaints only that tab.
    ''' </summary>
    Private Sub GestionButtons_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Btn_PignonA.MouseEnter, Btn_PignonX.MouseEnter, Btn_LongPan1.MouseEnter, Btn_LongPanN.MouseEnter
        lBtnTouched(sender.name) = True
        sender.invalidate()
    End Sub
    Private Sub GestionButtons_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Btn_PignonA.MouseLeave, Btn_PignonX.MouseLeave, Btn_LongPan1.MouseLeave, Btn_LongPanN.MouseLeave
        lBtnTouched(sender.name) = False
        sender.invalidate()
    End Sub
    Private Sub Pan_Main_Paint(sender As Object, e As PaintEventArgs) Handles Pan_Main.Paint
        DrawBordureMain(e.Graphics, sender.bounds)
    End Sub

    ''' <summary>
    ''' Draws the panel frame as left, right and bottom edges plus a top edge running from the right
    ''' corner back to x = 4 * (tab width - 1), 1016 px with 255 px tabs, leaving the stretch under
    ''' the tabs open.
    ''' </summary>
    Private Sub DrawBordureMain(ByVal MyGr As Graphics,
                      ByVal Limites As Rectangle)

        Dim MyPen As Pen
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Limites.Width -= 1
        Limites.Height -= 1
        Limites.X = 0
        Limites.Y = 0
        MyPen = New Pen(ClrBord)
        x2 = Limites.X : x1 = Limites.X : y2 = Limites.Y + Limites.Height
        y1 = Limites.Y
        MyGr.DrawLine(MyPen, x1, y2, x2, y1)
        x2 = x2 + Limites.Width : x1 = x2
        MyGr.DrawLine(MyPen, x1, y2, x2, y1)
        y1 = y2 : x2 = Limites.X
        MyGr.DrawLine(MyPen, x1, y2, x2, y1)
        y1 = Limites.Y : y2 = y1
        x1 = Limites.X + Limites.Width : x2 = Limites.X + (Btn_PignonA.Width - 1) * 4
        MyGr.DrawLine(MyPen, x1, y2, x2, y1)
        MyPen.Dispose()
    End Sub

    Private Sub img_Main_Paint(sender As Object, e As PaintEventArgs) Handles img_Main.Paint
        DrawFacadeEnCours(e.Graphics, img_Main.ClientRectangle.Width, img_Main.ClientRectangle.Height, IndSelected)
    End Sub
    ''' <summary>
    ''' Picks the origin and direction for the wall, sets the view window, draws the wall outline,
    ''' then the openings and the axis marker.
    ''' </summary>
    Private Sub DrawFacadeEnCours(ByVal MyGr As Graphics,
                      ByVal sWI As Single,
                      ByVal sHI As Single,
                      ByVal Indice As Integer)
        Dim dCar As Double
        Dim lLong As Boolean
        Dim lCas As Boolean
        Dim lPigA As Boolean
        Dim lPigX As Boolean

        ' Long side 1 and gable X run left to right from x = 0; long side N and gable A run right
        ' to left from the building length or width, with kSigne = -1.
        Select Case Indice
            Case 2
                lCas = True
                lLong = True
                xRef = 0
                kSigne = 1
                ' A tenth of the wall length, used only as the size of the axis arrow drawn by
                ' DrawRepere.
                dCar = (MyBatiment.Longueur / 10)
                lPigX = False
            Case 3
                lCas = False
                lLong = True
                xRef = MyBatiment.Longueur
                kSigne = -1
                dCar = (MyBatiment.Longueur / 10)
                lPigX = False
            Case 0
                lPigA = True
                lLong = False
                xRef = MyBatiment.Largeur
                kSigne = -1
                dCar = (MyBatiment.Largeur / 10)
                lPigX = True
            Case 1
                lPigA = False
                lLong = False
                xRef = 0
                kSigne = +1
                dCar = (MyBatiment.Largeur / 10)
                lPigX = True
        End Select
        Dim xmax As Double
        Dim xMin As Double = 0
        Dim ymax As Double
        Dim yMin As Double
        ymax = VentHauteurMax(MyBatiment)
        ' The window extends a tenth of ymax below ground, the level where DrawOneOpening draws
        ' its dimension lines (dCarCot = ymax / 10).
        yMin = -ymax / 10
        If lLong Then
            xmax = MyBatiment.Longueur
        Else
            xmax = MyBatiment.Largeur
        End If
        ' MyParAff is a field, not a local, because WhereIsTheMouse and the drag code reuse it to
        ' convert pointer positions.
        ParametresAffichage(MyParAff, xMin, yMin, xmax - xMin, ymax - yMin, sWI, sHI)
        If lLong Then
            DrawLongPan(MyGr, MyParAff, lCas, MyBatiment)
        Else
            DrawPignon(MyGr, MyParAff, lPigA, MyBatiment)
            ' Gables also show their end frame: the first portal for gable A, the last one for
            ' gable X.
            Dim iPort As Integer
            If lPigA Then
                iPort = 0
            Else
                iPort = MyBatiment.nbPortiques - 1
            End If
            With MyBatiment.Portiques(iPort)
                .Draw(MyGr, MyParAff, xRef, kSigne, MyBatiment.HPoteaux, MyBatiment.EpLongpan)
            End With
        End If
        ' Openings are drawn only in detailed mode; a global wall shows just its outline.
        If MyOpenParoi(Indice).lDetail Then
            DrawOpenings(MyGr, MyParAff, MyOpenParoi(Indice), xRef, kSigne, IOuvSelected, dCarSaisie, ymax / 10, WFacade(Indice))
        End If
        ' CInt(True) is -1 and CInt(False) is 0; DrawRepere takes the non-zero value as a gable
        ' and labels the axis x, otherwise y.
        DrawRepere(MyGr, MyParAff, dCar, xRef, kSigne, CInt(lPigX))
    End Sub

    ''' <summary>
    ''' Draws a red arrow of length dCar from xRef in the wall's direction, half dCar below ground,
    ''' with the axis letter at its tip.
    ''' </summary>
    Private Sub DrawRepere(ByVal MyGr As Graphics,
    ByVal MyParAff As struc_Affichage,
    ByVal dCar As Double,
    ByVal xRef As Double,
    ByVal kSigne As Double,
    ByVal lPignon As Double)
        Dim sNomAxe As String
        Dim ClrRep = Color.Red
        If lPignon Then sNomAxe = "x" Else sNomAxe = "y"
        Using penRep As New Pen(ClrRep), brRep As New SolidBrush(ClrRep), fntRep As New Font("arial", 6)
            AddFleche(MyGr, penRep, xRef, -dCar / 2, xRef + kSigne * dCar, -dCar / 2, MyParAff, False, True)
            AddTexte(MyGr, brRep, sNomAxe, fntRep, xRef + kSigne * dCar, -dCar / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
        End Using
    End Sub
    ''' <summary>
    ''' Dessine les ouvertures détaillées
    ''' </summary>
    ''' <param name="dCar">Dimension caractéristique en cas de saisie sur les zones modifiables</param>
    Private Sub DrawOpenings(ByVal MyGr As Graphics,
                     ByVal MyParAff As struc_Affichage,
                     ByVal MyOpenParoi As struc_OuverturesParoi,
                     ByVal xRef As Double,
                     ByVal kSigne As Double,
                     ByVal IOuvSelected As Integer, ByVal dCar As Double, ByVal dCarCot As Double, ByVal wParoi As Double)

        ' Plain openings first, then the selected one, then the hovered one, so the highlighted
        ' shapes are painted last and stay on top; inside the loop the selected flag is therefore
        ' always False.
        For i As Integer = 0 To MyOpenParoi.Ouvertures.Count - 1
            If i <> IOuvSelected AndAlso i <> iOuvTouched Then
                DrawOneOpening(MyGr, MyParAff, wParoi, MyOpenParoi.Ouvertures(i), xRef, kSigne, i = IOuvSelected, i = iOuvTouched, i + 1, dCar, dCarCot, False)
            End If
        Next
        If IOuvSelected <> -1 Then
            ' The selected opening carries dimension lines only when nothing is hovered, while a
            ' hovered opening always carries them, so at most one set is shown.
            DrawOneOpening(MyGr, MyParAff, wParoi, MyOpenParoi.Ouvertures(IOuvSelected), xRef, kSigne, True, IOuvSelected = iOuvTouched, IOuvSelected + 1, dCar, dCarCot, iOuvTouched = -1)
        End If
        If iOuvTouched <> -1 Then
            DrawOneOpening(MyGr, MyParAff, wParoi, MyOpenParoi.Ouvertures(iOuvTouched), xRef, kSigne, IOuvSelected = iOuvTouched, True, iOuvTouched + 1, dCar, dCarCot, True)
        End If
    End Sub

    Private Sub DrawOneOpening(ByVal MyGr As Graphics,
                     ByVal MyParAff As struc_Affichage,
                     ByVal wParoi As Double,
                     ByVal MyOuv As struc_Ouverture,
                     ByVal xRef As Double,
                     ByVal kSigne As Double,
                      ByVal lSelected As Boolean,
                      ByVal lTouched As Boolean,
                      ByVal iOuv As Integer, ByVal dCar As Double, ByVal dCarCot As Double, ByVal lCotation As Boolean)
        Dim cBegin As Color
        Dim cEnd As Color
        Dim MyPen As Pen
        Dim xg As Double
        Dim xd As Double
        Dim yb As Double
        Dim yh As Double

        ' xg is the start edge at PosXY and xd the far edge; on a right-to-left wall xd is
        ' smaller: xRef 12, kSigne -1, PosXY 2, Largeur 1 gives xg 10 and xd 9.
        xg = xRef + kSigne * MyOuv.PosXY
        xd = xg + kSigne * MyOuv.Largeur
        yb = MyOuv.PosZ
        yh = yb + MyOuv.Hauteur
        If lSelected Then
            cBegin = Color.LightGray
            cEnd = Color.OrangeRed
            MyPen = New Pen(Color.Red, 2)
            ' The gradient runs in screen coordinates from the top far corner to the bottom start
            ' corner.
            Dim brSelected As New Drawing2D.LinearGradientBrush(New PointF(xEcran(MyParAff, xd), yEcran(MyParAff, yh)),
                                                                         New PointF(xEcran(MyParAff, xg), yEcran(MyParAff, yb)),
                                                                         cBegin, cEnd)
            AddRectanglePlein(MyGr, brSelected, MyPen, xg, yb, xd, yh, MyParAff, True, True)
            brSelected.Dispose()
            MyPen.Dispose()
            'Affichage des carrés permettant de changer de taille.
            '----------------------
            Dim brGris = New SolidBrush(Color.DarkOrange)
            Dim brRed = New SolidBrush(Color.Red)
            Dim buffBrush As SolidBrush
            ' Four square handles of side dCar on the corners; the one named by CoinEnCours is
            ' red, the others orange.
            If CoinEnCours = Enu_MouseDrop.CoinBG Then
                buffBrush = brRed
            Else
                buffBrush = brGris
            End If
            AddRectanglePlein(MyGr, buffBrush, System.Drawing.Pens.Black, xg - dCar / 2, yb - dCar / 2, xg + dCar / 2, yb + dCar / 2, MyParAff, True, True)
            If CoinEnCours = Enu_MouseDrop.CoinBD Then
                buffBrush = brRed
            Else
                buffBrush = brGris
            End If
            AddRectanglePlein(MyGr, buffBrush, System.Drawing.Pens.Black, xd - dCar / 2, yb - dCar / 2, xd + dCar / 2, yb + dCar / 2, MyParAff, True, True)
            If CoinEnCours = Enu_MouseDrop.CoinHD Then
                buffBrush = brRed
            Else
                buffBrush = brGris
            End If
            AddRectanglePlein(MyGr, buffBrush, System.Drawing.Pens.Black, xd - dCar / 2, yh - dCar / 2, xd + dCar / 2, yh + dCar / 2, MyParAff, True, True)
            If CoinEnCours = Enu_MouseDrop.CoinHG Then
                buffBrush = brRed
            Else
                buffBrush = brGris
            End If
            AddRectanglePlein(MyGr, buffBrush, System.Drawing.Pens.Black, xg - dCar / 2, yh - dCar / 2, xg + dCar / 2, yh + dCar / 2, MyParAff, True, True)
            brGris.Dispose()
            brRed.Dispose()
            AddTexte(MyGr, Brushes.DarkRed, iOuv, MyFontCotation, (xd + xg) / 2, (yh + yb) / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
        ElseIf lTouched Then
            cBegin = Color.LightGray
            cEnd = Color.OrangeRed
            MyPen = New Pen(Color.Red, 2)
            Dim brTouched As New Drawing2D.LinearGradientBrush(New PointF(xEcran(MyParAff, xd), yEcran(MyParAff, yh)),
                                                                         New PointF(xEcran(MyParAff, xg), yEcran(MyParAff, yb)),
                                                                         cBegin, cEnd)
            AddRectanglePlein(MyGr, brTouched, MyPen, xg, yb, xd, yh, MyParAff, True, True)
            brTouched.Dispose()
            MyPen.Dispose()
            AddTexte(MyGr, Brushes.DarkRed, iOuv, MyFontCotation, (xd + xg) / 2, (yh + yb) / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
        Else
            MyPen = New Pen(Color.Black)
            cBegin = Color.LightGray
            cEnd = Color.Aquamarine
            Dim brStandard As New Drawing2D.LinearGradientBrush(New PointF(xEcran(MyParAff, xd), yEcran(MyParAff, yh)),
                                                                         New PointF(xEcran(MyParAff, xg), yEcran(MyParAff, yb)),
                                                                         cBegin, cEnd)
            AddRectanglePlein(MyGr, brStandard, MyPen, xg, yb, xd, yh, MyParAff, True, True)
            brStandard.Dispose()
            MyPen.Dispose()
        End If
        If lTouched OrElse lSelected Then
            If lCotation Then
                Dim pCot = New Pen(Color.DarkRed)
                Dim brCot As New SolidBrush(pCot.Color)
                Dim ySec As Double
                ' Dimension line at ySec = -dCarCot, below ground, with tick marks a quarter of
                ' dCarCot on each side.
                Dim dCarCotExt As Double : dCarCotExt = dCarCot / 4
                Dim MyFont As Font = New Font("Arial", 7)
                ySec = -dCarCot
                xg = xRef
                yb = ySec
                xd = xRef + kSigne * MyOuv.PosXY
                yh = ySec
                Dim txt As String
                ' A chain of three dimensions along the wall: start to opening, opening width,
                ' opening to wall end; the first is skipped when PosXY is 0.25 or less. A wall of
                ' 10 with PosXY 3 and width 2 shows 3, 2 and 5.
                If MyOuv.PosXY > 0.25 Then
                    AddLigne(MyGr, pCot, xg, yb - dCarCotExt, xg, yb + dCarCotExt, MyParAff)
                    AddFleche(MyGr, pCot, xg, yb, xd, yh, MyParAff, True, True)
                    AddLigne(MyGr, pCot, xd, yh, xd, MyOuv.PosZ - dCarCotExt, MyParAff)
                    txt = GetStringInUnit(MyOuv.PosXY, enu_TypeVariable.Dimension, 4, 2, False)
                    AddTexte(MyGr, brCot, txt, MyFont, (xg + xd) / 2, ySec, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                End If
                ' xg becomes the far edge of the opening, while xd still holds its start edge from
                ' the previous step.
                xg = xd + kSigne * MyOuv.Largeur
                AddLigne(MyGr, pCot, xg, yb, xg, MyOuv.PosZ - dCarCotExt, MyParAff)
                AddFleche(MyGr, pCot, xg, yb, xd, yh, MyParAff, True, True)
                txt = GetStringInUnit(MyOuv.Largeur, enu_TypeVariable.Dimension, 4, 2, False)
                AddTexte(MyGr, brCot, txt, MyFont, (xg + xd) / 2, ySec, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                ' xd moves to the wall end, and the last text shows the remaining length wParoi -
                ' PosXY - Largeur.
                Dim xld As Double = wParoi
                xd = xRef + kSigne * xld
                AddLigne(MyGr, pCot, xd, yh - dCarCotExt, xd, yh + dCarCotExt, MyParAff)
                AddFleche(MyGr, pCot, xg, yb, xd, yh, MyParAff, True, True)
                txt = GetStringInUnit(xld - MyOuv.PosXY - MyOuv.Largeur, enu_TypeVariable.Dimension, 4, 2, False)
                AddTexte(MyGr, brCot, txt, MyFont, (xg + xd) / 2, ySec, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                pCot.Dispose()
                brCot.Dispose()
                MyFont.Dispose()
            End If

        End If
    End Sub
    ''' <summary>
    ''' affichage d'une paroi en cours.
    ''' </summary>
    Private Sub AfficherParoi(ByVal Indice As Integer)

        ' Outside lBuild, checking a button runs OptionDetailChanged, which stores the same mode
        ' back and refreshes the panel before the lines below run again.
        If MyOpenParoi(Indice).lDetail Then
            opt_Detaille.Checked = True
        Else
            'cette sélection appelle le changement de détaillé à global...
            opt_Simple.Checked = True
        End If
        MAJ_CadreDefinition()
        Dim AireTotale As Double = AireFacade(MyBatiment, Indice)
        txt_AireTotale.Text = GetStringInUnit(AireTotale, enu_TypeVariable.SansDimension, 4, 3, False)
        ' AireParoi must be set before MAJ_AireOuverture, which divides by it; AREAMAX then bounds
        ' the global area box.
        AireParoi = AireTotale
        MAJ_AireOuverture()
        AREAMAX = RATIOAREAMAX * AireTotale
        MAJ_GlobalDetail(Not MyOpenParoi(Indice).lDetail)
        IOuvSelected = -1
        iOuvTouched = -1
    End Sub

    ''' <summary>
    ''' Recomputes the current wall's opening area and its share of AireParoi (12 of 60 shows 20),
    ''' and resets the error colour, tag and messages of the global section.
    ''' </summary>
    Private Sub MAJ_AireOuverture()
        Dim AireOuv As Double = TotalAireOuverturesParoi(MyOpenParoi(IndSelected))
        txt_AireOuvertures.ForeColor = ColorOK
        txt_AireOuvertures.Text = GetStringInUnit(AireOuv, enu_TypeVariable.SansDimension, 4, 3, False)
        Dim tx As Double = AireOuv / AireParoi * 100
        'Initialisation du cas TXDefOuverture
        err_Ouvertures.Clear()
        txt_DefinitionTauxOuvertures.ForeColor = ColorOK
        txt_DefinitionTauxOuvertures.Tag = String.Empty
        txt_TauxOuvertures.ForeColor = ColorOK
        txt_TauxOuvertures.Text = GetStringInUnit(tx, enu_TypeVariable.SansDimension, 3, 2, False)
    End Sub

    ''' <summary>
    ''' Detailed walls sum width times height of their openings, global walls return AireGlobal; a
    ''' detailed wall with no openings gives 0.
    ''' </summary>
    Private Function TotalAireOuverturesParoi(ByVal OpenP As struc_OuverturesParoi) As Double
        Dim TotalAireOuverture As Double = 0
        If OpenP.lDetail Then
            For i As Integer = 0 To OpenP.Ouvertures.Count - 1
                TotalAireOuverture += OpenP.Ouvertures(i).Largeur * OpenP.Ouvertures(i).Hauteur
            Next
        Else
            TotalAireOuverture = OpenP.AireGlobal
        End If
        Return TotalAireOuverture
    End Function

    ''' <summary>
    ''' Fonction relançant l'affichage de la paroi en cours, suite à modification type
    ''' </summary>
    Private Sub OptionDetailChanged(sender As Object, e As EventArgs) Handles opt_Detaille.CheckedChanged, opt_Simple.CheckedChanged
        ' The mode is read from opt_Simple only, so the event of either button stores the same
        ' result, then the panel and drawing are refreshed.
        If lBuild Then Exit Sub
        If opt_Simple.Checked Then
            MyOpenParoi(IndSelected).lDetail = False
        Else
            MyOpenParoi(IndSelected).lDetail = True
        End If
        MAJ_GlobalDetail(Not MyOpenParoi(IndSelected).lDetail)
        MAJ_CadreDefinition()
        MAJ_AireOuverture()
        img_Main.Invalidate()
    End Sub
    ''' <summary>
    ''' Shows the detailed grid or the global box, never both.
    ''' </summary>
    Private Sub MAJ_CadreDefinition()
        grp_Ouvertures.Visible = MyOpenParoi(IndSelected).lDetail
        grp_Forfaitaire.Visible = Not grp_Ouvertures.Visible
    End Sub
    ''' <summary>
    ''' Mets à jour les parois.
    ''' </summary>
    Private Sub MAJ_GlobalDetail(ByVal lGlobal As Boolean)
        ' True shows the global area and rate, False refills the grid rows of the current wall.
        If lGlobal Then
            AfficheParoiGlobal(IndSelected)

        Else
            AfficheParoiDetail(IndSelected)

        End If

    End Sub
    ''' <summary>
    ''' Parses the row index from the box name, validates the text, and on a return of 0 stores the
    ''' height converted to storage units; any other return only colours the box as an error.
    ''' </summary>
    Private Sub HauteurOuvertureChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lBuild Then Exit Sub
        Dim Indice As Integer
        Dim OuvTmp As struc_Ouverture
        Dim buffstr As String = sender.name
        Indice = Val(buffstr.Substring(buffstr.IndexOf("_") + 1))
        Dim hOuv As Double
        Select Case ValideSaisieTextBox(sender.text, True, True, 0, False, False, 0, 1, False, hOuv)
            Case 0
                sender.ForeColor = ColorOK
                ' The opening is copied out, changed and stored back, because the list indexer
                ' returns a copy of the structure.
                OuvTmp = MyOpenParoi(IndSelected).Ouvertures(Indice)
                OuvTmp.Hauteur = hOuv * kUnitLongueur(MyIndUnit)
                MyOpenParoi(IndSelected).Ouvertures(Indice) = OuvTmp
                ' Height and width change the area, so the totals are refreshed here; the position
                ' handlers skip this step.
                MAJ_AireOuverture()
                img_Main.Invalidate()
            Case Else
                sender.ForeColor = ColorError
        End Select
    End Sub
    Private Sub LargeurOuvertureChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lBuild Then Exit Sub
        Dim Indice As Integer
        Dim OuvTmp As struc_Ouverture
        Dim buffstr As String = sender.name
        Indice = Val(buffstr.Substring(buffstr.IndexOf("_") + 1))
        Dim wOuv As Double
        Select Case ValideSaisieTextBox(sender.text, True, True, 0, False, False, 0, 1, False, wOuv)
            Case 0
                sender.ForeColor = ColorOK
                OuvTmp = MyOpenParoi(IndSelected).Ouvertures(Indice)
                OuvTmp.Largeur = wOuv * kUnitLongueur(MyIndUnit)
                MyOpenParoi(IndSelected).Ouvertures(Indice) = OuvTmp
                MAJ_AireOuverture()
                img_Main.Invalidate()
            Case Else
                sender.ForeColor = ColorError
        End Select
    End Sub
    Private Sub PosXOuvertureChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lBuild Then Exit Sub
        Dim Indice As Integer
        Dim OuvTmp As struc_Ouverture
        Dim buffstr As String = sender.name
        Indice = Val(buffstr.Substring(buffstr.IndexOf("_") + 1))

        ' WMax is the wall width converted to display units, passed to the validation with the
        ' other bounds.
        Dim WMax As Double = WFacade(IndSelected) / kUnitLongueur(MyIndUnit)
        Dim wPos As Double
        Select Case ValideSaisieTextBox(sender.text, True, True, 0, True, True, WMax, 1, False, wPos)
            Case 0
                sender.ForeColor = ColorOK
                OuvTmp = MyOpenParoi(IndSelected).Ouvertures(Indice)
                OuvTmp.PosXY = wPos * kUnitLongueur(MyIndUnit)
                MyOpenParoi(IndSelected).Ouvertures(Indice) = OuvTmp
                img_Main.Invalidate()
            Case Else
                sender.ForeColor = ColorError
        End Select
    End Sub
    Private Sub PosZOuvertureChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lBuild Then Exit Sub
        Dim ZMax As Double
        Dim Indice As Integer
        Dim OuvTmp As struc_Ouverture
        Dim buffstr As String = sender.name
        Indice = Val(buffstr.Substring(buffstr.IndexOf("_") + 1))

        ' Gables use VentHauteurHPignon as the Z bound, long sides the column height HPoteaux,
        ' both converted to display units.
        Select Case IndSelected
            Case 0, 1
                ZMax = VentHauteurHPignon(MyBatiment) / kUnitLongueur(MyIndUnit)
            Case 2, 3
                ZMax = MyBatiment.HPoteaux / kUnitLongueur(MyIndUnit)
        End Select
        Dim zPos As Double
        Select Case ValideSaisieTextBox(sender.text, True, True, 0, True, True, ZMax, 1, False, zPos)
            Case 0
                sender.ForeColor = ColorOK
                OuvTmp = MyOpenParoi(IndSelected).Ouvertures(Indice)
                OuvTmp.PosZ = zPos * kUnitLongueur(MyIndUnit)
                MyOpenParoi(IndSelected).Ouvertures(Indice) = OuvTmp
                img_Main.Invalidate()
            Case Else
                sender.ForeColor = ColorError
        End Select
    End Sub

    ''' <summary>
    ''' Active l'ouverture sélectionnée
    ''' </summary>
    Private Sub Ouverture_Enter(ByVal sender As Object, ByVal e As EventArgs)
        ' Entering any box of a row selects that row's opening.
        Dim Indice As Integer
        If lBuild Then Exit Sub
        Dim buffstr As String = sender.name
        Indice = Val(buffstr.Substring(buffstr.IndexOf("_") + 1))
        ActionOuvertureSelectionne(Indice)
    End Sub
    ''' <summary>
    ''' Shows the delete button with the 1-based number (row 2 gives a caption ending in 3), then
    ''' highlights the row.
    ''' </summary>
    Private Sub ActionOuvertureSelectionne(ByVal Indice As Integer)
        btn_NewSupprimer.Text = strDelete & " " & Indice + 1
        btn_NewSupprimer.Visible = True
        MAJ_OuvertureSelected(Indice)
    End Sub
    Private Sub MAJ_OuvertureSelected(ByVal Indice As Integer)
        IOuvSelected = Indice
        tab_TxtIndice(Indice).BackColor = ColorSelected
        ' Focus moves to the row's position box only when none of its editable boxes has it, so
        ' clicking a shape focuses its row without interrupting typing in that row.
        If tab_TxtXYPos(Indice).Focused = False AndAlso
           tab_TxtZPos(Indice).Focused = False AndAlso
           tab_txtHauteur(Indice).Focused = False AndAlso
           tab_txtLargeur(Indice).Focused = False Then
            tab_TxtXYPos(Indice).Select()
        End If
        img_Main.Invalidate()

    End Sub
    ''' <summary>
    ''' Quitte l'ouverture
    ''' </summary>
    Private Sub ActionOuvertureQuittee(ByVal Indice As Integer)
        ' -1 means no selection, so there is no row to reset.
        If Not (Indice = -1) Then
            tab_TxtIndice(Indice).BackColor = ColorFixe
        End If
    End Sub

    ''' <summary>
    ''' Quitte la saisie de l'ouverture
    ''' </summary>
    Private Sub Ouverture_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' lBuild guards the clearing against re-entry; IndSuppOuv keeps the row for a delete click
        ' that comes right after.
        If lBuild Then Exit Sub
        lBuild = True
        IndSuppOuv = IOuvSelected
        ActionOuvertureQuittee(IOuvSelected)
        IOuvSelected = -1
        img_Main.Invalidate()
        lBuild = False
    End Sub
    Private Sub btn_NewSupprimer_Click(sender As Object, e As EventArgs) Handles btn_NewSupprimer.Click
        lBuild = True
        ' Later openings move up one index; refilling every row keeps row i aligned with opening
        ' i.
        MyOpenParoi(IndSelected).Ouvertures.RemoveAt(IndSuppOuv)
        AfficheParoiDetail(IndSelected)
        IOuvSelected = -1
        btn_Ajouter.Select()
        btn_Ajouter.Enabled = True
        img_Main.Invalidate()
        lBuild = False
    End Sub
    Private Sub btn_Ajouter_Click(sender As Object, e As EventArgs) Handles btn_Ajouter.Click
        'AJOUTER
        Dim OuvNew As struc_Ouverture
        ' A new opening is 1 by 1 at the wall origin and is added only while the wall has fewer
        ' than four.
        OuvNew.PosXY = 0
        OuvNew.PosZ = 0
        OuvNew.Hauteur = 1
        OuvNew.Largeur = 1
        If IOuvSelected > -1 Then
            ActionOuvertureQuittee(IOuvSelected)
        End If
        IOuvSelected = -1
        iOuvTouched = -1

        If MyOpenParoi(IndSelected).Ouvertures.Count < 4 Then
            lBuild = True
            MyOpenParoi(IndSelected).Ouvertures.Add(OuvNew)
            ' Only the new row needs filling, and lBuild keeps its text from running the change
            ' handlers.
            AfficheLigneTableOuvertureDetail(IndSelected, MyOpenParoi(IndSelected).Ouvertures.Count - 1)
            MAJ_AireOuverture()
            img_Main.Invalidate()
            btn_Ajouter.Enabled = (MyOpenParoi(IndSelected).Ouvertures.Count < 4)
            btn_OK.Select()
            lBuild = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the global area and its percentage of the wall; the previous lBuild value is restored
    ''' rather than cleared, because callers such as InitialisationFenetre already hold it True.
    ''' </summary>
    Private Sub AfficheParoiGlobal(ByVal Indice As Integer)
        Dim lBuildOld As Boolean = lBuild
        Dim AireOuverture As Double = MyOpenParoi(Indice).AireGlobal

        Dim Taux As Double = AireOuverture / AireFacade(MyBatiment, Indice) * 100
        lBuild = True
        txt_DefinitionAireOuvertures.Text = GetStringInUnit(AireOuverture, enu_TypeVariable.Surface, 4, 3, False)
        txt_DefinitionTauxOuvertures.Text = GetStringInUnit(Taux, enu_TypeVariable.SansDimension, 4, 3, False)
        lBuild = lBuildOld
    End Sub

    ''' <summary>
    ''' Refills all NBOUVMAX rows, hiding those past the last opening, and enables Add only below
    ''' the limit; lBuild ends False whatever it was before.
    ''' </summary>
    Private Sub AfficheParoiDetail(ByVal Indice As Integer)
        lBuild = True
        For i As Integer = 0 To NBOUVMAX - 1
            AfficheLigneTableOuvertureDetail(Indice, i)
        Next
        btn_Ajouter.Enabled = (MyOpenParoi(Indice).Ouvertures.Count < NBOUVMAX)
        btn_NewSupprimer.Visible = False
        lBuild = False
    End Sub

    Private Sub AfficheLigneTableOuvertureDetail(ByVal IParoi As Integer, ByVal IOuv As Integer)
        ' Row IOuv shows only when the wall has more openings than IOuv: with 2 openings rows 0
        ' and 1 show, rows 2 and 3 hide.
        Dim lVisibleOuv As Boolean = MyOpenParoi(IParoi).Ouvertures.Count > IOuv
        'Cache toutes les lignes avant affichage de la ligne utile
        tab_txtHauteur(IOuv).Visible = lVisibleOuv
        tab_TxtIndice(IOuv).Visible = lVisibleOuv
        tab_txtLargeur(IOuv).Visible = lVisibleOuv
        tab_TxtXYPos(IOuv).Visible = lVisibleOuv
        tab_TxtZPos(IOuv).Visible = lVisibleOuv
        If lVisibleOuv Then
            ' Stored values are divided by kUnitLongueur(MyIndUnit) for display, the inverse of
            ' what the change handlers do.
            tab_txtHauteur(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).Hauteur / kUnitLongueur(MyIndUnit), enu_TypeVariable.SansDimension, 4, 3, False)
            tab_txtLargeur(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).Largeur / kUnitLongueur(MyIndUnit), enu_TypeVariable.SansDimension, 4, 3, False)
            tab_TxtXYPos(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).PosXY / kUnitLongueur(MyIndUnit), enu_TypeVariable.SansDimension, 4, 3, False)
            tab_TxtZPos(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).PosZ / kUnitLongueur(MyIndUnit), enu_TypeVariable.SansDimension, 4, 3, False)
        End If
    End Sub
    ''' <summary>
    ''' Affiche sélectionner le texte de la textbox ayant le focus
    ''' </summary>
    Private Sub txt_FenetreTxtEnter(ByVal sender As Object, ByVal e As EventArgs) _
    Handles txt_AireTotale.Enter, txt_AireOuvertures.Enter, txt_TauxOuvertures.Enter
        ' Focusing a result box leaves opening editing, so the delete button is hidden.
        btn_NewSupprimer.Visible = False
    End Sub
    ''' <summary>
    ''' Modification aire ouverture forfaitaire
    ''' </summary>
    Private Sub txt_DefinitionAireOuvertures_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_DefinitionAireOuvertures.TextChanged
        ' The area is bounded by AREAMAX; once accepted, the rate box is rewritten under lBuild so
        ' its own handler does not convert back.
        If lBuild Then Exit Sub
        Dim Aire As Double
        Select Case ValideSaisieTextBox(txt_DefinitionAireOuvertures.Text, True, True, 0, True, True, AREAMAX, 1, False, Aire)
            Case 0
                MyOpenParoi(IndSelected).AireGlobal = Aire
                txt_DefinitionAireOuvertures.ForeColor = ColorOK
                MAJ_AireOuverture()
                Dim AireParoi As Double = AireFacade(MyBatiment, IndSelected)
                ' Area 12 on a wall of 60 gives a rate of 20.
                Dim TauxOuv As Double = Aire / AireParoi * 100
                lBuild = True
                txt_DefinitionTauxOuvertures.Text = GetStringInUnit(TauxOuv, enu_TypeVariable.SansDimension, 4, 3, False)
                lBuild = False
            Case Else
                txt_DefinitionAireOuvertures.ForeColor = ColorError
        End Select
    End Sub
    ''' <summary>
    ''' Modification par le taux des ouvertures.
    ''' </summary>
    Private Sub txt_DefinitionTauxOuvertures_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_DefinitionTauxOuvertures.TextChanged
        If lBuild Then Exit Sub
        Dim Taux As Double

        ' The rate is limited to 30 and turned into an area: 20 on a wall of 60 gives 12. On
        ' failure the error provider marks the rate box and the area box gets the Error tag.
        Select Case ValideSaisieTextBox(txt_DefinitionTauxOuvertures.Text, True, True, 0, True, True, 30, 1, False, Taux)
            Case 0
                Dim AireParoi As Double = AireFacade(MyBatiment, IndSelected)
                MyOpenParoi(IndSelected).AireGlobal = Taux * AireParoi / 100
                txt_DefinitionTauxOuvertures.ForeColor = ColorOK
                txt_DefinitionAireOuvertures.Tag = String.Empty
                err_Ouvertures.Clear()
                MAJ_AireOuverture()
                Dim Aire As Double = Taux * AireParoi / 100
                lBuild = True
                txt_DefinitionAireOuvertures.ForeColor = ColorOK
                txt_DefinitionAireOuvertures.Text = GetStringInUnit(Aire, enu_TypeVariable.SansDimension, 4, 3, False)
                lBuild = False
            Case Else
                txt_DefinitionTauxOuvertures.ForeColor = ColorError
                txt_DefinitionAireOuvertures.Tag = "Error"
                err_Ouvertures.SetError(txt_DefinitionTauxOuvertures, "a <= 30%")
        End Select
    End Sub
    ''' <summary>
    ''' Gestion des ouvertures / souris.
    ''' </summary>
    Private Sub img_Main_MouseMove(sender As Object, e As MouseEventArgs) Handles img_Main.MouseMove
        ' Mouse editing applies to detailed mode only.
        If opt_Detaille.Checked = False Then Exit Sub           'Si affichage global, return
        If lMouseDrop Then
            Dim dx As Double
            Dim dy As Double
            ' Pixel offsets from the MouseDown point are scaled by MyParAff.CRed; Y is negated
            ' because screen Y grows downwards, and X is multiplied by kSigne so the drag follows
            ' PosXY on right-to-left walls.
            dx = kSigne * (e.X - xMouseStart) / MyParAff.CRed
            dy = -(e.Y - yMouseStart) / MyParAff.CRed

            ' Snap: an offset of 0.37 with dMagnet 0.25 gives Round(1.48) = 1, so 0.25; Math.Round
            ' sends halves to the even value, so 1.5 steps becomes 2.
            If lMagnet Then
                dx = Math.Round(dx / dMagnet) * dMagnet
                dy = Math.Round(dy / dMagnet) * dMagnet
            End If

            ' Each case applies the offset to OuvBack through the clamp helpers; the list element
            ' passed ByRef is written back into the list after each call, and the grid row is
            ' refilled so its boxes follow the drag.
            Select Case CoinEnCours
                Case Enu_MouseDrop.Tout
                    DeplaceOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.PosXY + dx, OuvBack.PosZ + dy, WFacade(IndSelected), MyBatiment.HPoteaux)
                    img_Main.Invalidate()
                    AfficheLigneTableOuvertureDetail(IndSelected, IOuvSelected)
                    Exit Sub
                Case Enu_MouseDrop.CoinBD
                    ModifierLargeurOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.Largeur + dx, WFacade(IndSelected))
                    ' Bottom corners move PosZ with the top edge fixed, top corners change Hauteur
                    ' with the bottom fixed; HPoteaux is the height limit on every wall in these
                    ' drags.
                    ModifierYPosOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.PosZ + dy, MyBatiment.HPoteaux)
                    img_Main.Invalidate()
                    AfficheLigneTableOuvertureDetail(IndSelected, IOuvSelected)
                    Exit Sub
                Case Enu_MouseDrop.CoinBG
                    ' Start-side corners move PosXY while the far edge stays, far-side corners
                    ' change Largeur.
                    ModifierXPosOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.PosXY + dx, WFacade(IndSelected))
                    ModifierYPosOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.PosZ + dy, MyBatiment.HPoteaux)
                    img_Main.Invalidate()
                    AfficheLigneTableOuvertureDetail(IndSelected, IOuvSelected)
                    Exit Sub
                Case Enu_MouseDrop.CoinHD
                    ModifierLargeurOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.Largeur + dx, WFacade(IndSelected))
                    ModifierHauteurOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.Hauteur + dy, MyBatiment.HPoteaux)
                    img_Main.Invalidate()
                    AfficheLigneTableOuvertureDetail(IndSelected, IOuvSelected)
                    Exit Sub
                Case Enu_MouseDrop.CoinHG
                    ModifierXPosOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.PosXY + dx, WFacade(IndSelected))
                    ModifierHauteurOuverture(MyOpenParoi(IndSelected).Ouvertures(IOuvSelected), OuvBack.Hauteur + dy, MyBatiment.HPoteaux)
                    img_Main.Invalidate()
                    AfficheLigneTableOuvertureDetail(IndSelected, IOuvSelected)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
        End If
        'On regarde si la souris approche d'une ouverture.
        '-----------------------------------------------
        Dim iOuvTouchedOld = iOuvTouched
        Dim iOuv As Integer
        Dim CoinOuv As Enu_MouseDrop
        iOuv = WhereIsTheMouse(e.X, e.Y, CoinOuv)
        etq_Info.Text = iOuv.ToString
        If iOuv <> iOuvTouchedOld Then
            iOuvTouched = iOuv
            img_Main.Invalidate()
        End If
        If iOuv <> -1 Then
            ' Cursor diagonals swap with kSigne, because on a right-to-left wall the PosXY side of
            ' an opening is drawn on the right, so CoinHG then sits at the top right.
            If kSigne = 1 Then
                Select Case CoinOuv
                    Case Enu_MouseDrop.Tout
                        Me.Cursor = Cursors.SizeAll
                    Case Enu_MouseDrop.CoinHD, Enu_MouseDrop.CoinBG
                        Me.Cursor = Cursors.SizeNESW
                    Case Enu_MouseDrop.CoinHG, Enu_MouseDrop.CoinBD
                        Me.Cursor = Cursors.SizeNWSE
                End Select
            Else
                Select Case CoinOuv
                    Case Enu_MouseDrop.Tout
                        Me.Cursor = Cursors.SizeAll
                    Case Enu_MouseDrop.CoinHG, Enu_MouseDrop.CoinBD
                        Me.Cursor = Cursors.SizeNESW
                    Case Enu_MouseDrop.CoinHD, Enu_MouseDrop.CoinBG
                        Me.Cursor = Cursors.SizeNWSE
                End Select
            End If
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Indique si la souris touche à une ouverture
    ''' </summary>
    Private Function WhereIsTheMouse(ByVal xSouris As Single, ByVal ySouris As Single,
                                     ByRef Coin As Enu_MouseDrop) As Integer
        ' Converts the pointer to wall coordinates and returns the index of the opening under it,
        ' or -1, with the corner or Tout in Coin. The selected opening is tested first, so it wins
        ' where openings overlap; otherwise the lowest index hit is returned.
        If MyOpenParoi(IndSelected).lDetail = False Then
            Return -1
        End If
        Dim xR As Single = xUnivers(MyParAff, xSouris)
        Dim yR As Single = yUnivers(MyParAff, ySouris)
        Dim iOuv As Integer = -1
        Dim lInd As Boolean = False
        'Commençons par la ligne sélectionnée, à condition que l'ouverture intersecte...
        If IOuvSelected > -1 AndAlso IOuvSelected < MyOpenParoi(IndSelected).Ouvertures.Count Then
            If PointIsInOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(IOuvSelected)) Then
                iOuv = IOuvSelected
                lInd = True
            End If
        End If
        ' With no openings iOuv = -1 already equals Count - 1 and the loop does not run; when the
        ' selected opening was tested and missed, iOuv is still -1 and the scan starts at 0.
        Do Until lInd OrElse iOuv >= MyOpenParoi(IndSelected).Ouvertures.Count - 1
            iOuv += 1
            lInd = PointIsInOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(iOuv))
        Loop

        If lInd Then
            Coin = Enu_MouseDrop.Tout
            ' Corners are tested in the order BD, BG, HD, HG, so on an opening narrower or lower
            ' than dCarSaisie, where handles overlap, the first match wins; Coin stays unchanged
            ' when -1 is returned.
            If PointIsCoinOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(iOuv), Enu_MouseDrop.CoinBD) Then
                Coin = Enu_MouseDrop.CoinBD
            ElseIf PointIsCoinOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(iOuv), Enu_MouseDrop.CoinBG) Then
                Coin = Enu_MouseDrop.CoinBG
            ElseIf PointIsCoinOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(iOuv), Enu_MouseDrop.CoinHD) Then
                Coin = Enu_MouseDrop.CoinHD
            ElseIf PointIsCoinOuverture(xR, yR, MyOpenParoi(IndSelected).Ouvertures(iOuv), Enu_MouseDrop.CoinHG) Then
                Coin = Enu_MouseDrop.CoinHG
            End If
            Return iOuv
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Hit-test against a square of side dCarSaisie centred on the chosen corner, placed with xRef
    ''' and kSigne as in DrawOneOpening.
    ''' </summary>
    Public Function PointIsCoinOuverture(ByVal xR As Double,
                                        ByVal yR As Double,
                                        ByVal MyOuv As struc_Ouverture,
                                        ByVal MyCoin As Enu_MouseDrop) As Boolean
        Dim lIsCoinOuv As Boolean = False

        Dim xc As Double
        Dim yc As Double
        Select Case MyCoin
            Case Enu_MouseDrop.CoinBD
                xc = xRef + kSigne * (MyOuv.PosXY + MyOuv.Largeur)
                yc = MyOuv.PosZ
            Case Enu_MouseDrop.CoinBG
                xc = xRef + kSigne * (MyOuv.PosXY)
                yc = MyOuv.PosZ
            Case Enu_MouseDrop.CoinHD
                xc = xRef + kSigne * (MyOuv.PosXY + MyOuv.Largeur)
                yc = MyOuv.PosZ + MyOuv.Hauteur
            Case Enu_MouseDrop.CoinHG
                xc = xRef + kSigne * MyOuv.PosXY
                yc = MyOuv.PosZ + MyOuv.Hauteur
        End Select
        Dim MyRectangle As New RectangleF(xc - dCarSaisie / 2, yc - dCarSaisie / 2, dCarSaisie, dCarSaisie)
        With MyRectangle
            lIsCoinOuv = .Contains(xR, yR)
        End With

        Return lIsCoinOuv
    End Function
    ''' <summary>
    ''' Hit-test against the opening grown by dCarSaisie / 2 on each side; the (1 - kSigne) / 2 term
    ''' is 0 on left-to-right walls and 1 otherwise, moving the left edge to the far side: xRef 12,
    ''' kSigne -1, PosXY 2, Largeur 1 gives x from 8.875 to 10.125.
    ''' </summary>
    Public Function PointIsInOuverture(ByVal xR As Double,
                                       ByVal yR As Double,
                                       ByVal MyOuv As struc_Ouverture) As Boolean
        Dim MyRectangle As New RectangleF(xRef + kSigne * MyOuv.PosXY - (1 - kSigne) / 2 * MyOuv.Largeur - dCarSaisie / 2, MyOuv.PosZ - dCarSaisie / 2, MyOuv.Largeur + dCarSaisie, MyOuv.Hauteur + dCarSaisie)
        Return MyRectangle.Contains(xR, yR)
    End Function

    ''' <summary>
    ''' Action sur le click de la souris
    ''' </summary>
    Private Sub img_Main_MouseDown(sender As Object, e As MouseEventArgs) Handles img_Main.MouseDown
        ' On an opening, starts a drag: stores the pointer position and a snapshot of the opening,
        ' and moves the row highlight to it; a miss leaves the current selection.
        If opt_Detaille.Checked = False Then Exit Sub
        If lMouseDrop = False Then
            Dim CoinOuv As Enu_MouseDrop
            Dim iOuv = WhereIsTheMouse(e.X, e.Y, CoinOuv)
            Dim iOuvBack As Double = IOuvSelected
            Dim CBack = CoinEnCours
            If iOuv <> -1 Then
                IOuvSelected = iOuv
                lMouseDrop = True
                CoinEnCours = CoinOuv
                xMouseStart = e.X
                yMouseStart = e.Y
                OuvBack = MyOpenParoi(IndSelected).Ouvertures(IOuvSelected)
                ActionOuvertureQuittee(iOuvBack)
                ActionOuvertureSelectionne(iOuv)
            End If
            If iOuv <> iOuvBack OrElse CoinEnCours <> CBack Then
                img_Main.Invalidate()
            End If
            img_Main.Invalidate()

        End If
    End Sub
    ''' <summary>
    ''' Moves without resizing and keeps the opening inside the wall: wall 10, width 2 and NewX 9
    ''' give PosXY 8, a negative value gives 0.
    ''' </summary>
    Private Sub DeplaceOuverture(ByRef Ouverture As struc_Ouverture, ByVal NewX As Double, ByVal NewY As Double, ByVal wParoi As Double, ByVal Hauteur As Double)
        Ouverture.PosXY = Math.Max(0, Math.Min(NewX, wParoi - Ouverture.Largeur))
        Ouverture.PosZ = Math.Max(0, Math.Min(NewY, Hauteur - Ouverture.Hauteur))
    End Sub
    ''' <summary>
    ''' Width between OuvDMin and the room left to the wall end: at PosXY 9 on a wall of 10 it can
    ''' be at most 1.
    ''' </summary>
    Private Sub ModifierLargeurOuverture(ByRef Ouverture As struc_Ouverture, ByVal NewW As Double, ByVal wParoi As Double)
        Ouverture.Largeur = Math.Max(OuvDMin, Math.Min(wParoi - Ouverture.PosXY, NewW))
    End Sub
    ''' <summary>
    ''' Height between OuvDMin and the room left below hPoteau above PosZ.
    ''' </summary>
    Private Sub ModifierHauteurOuverture(ByRef Ouverture As struc_Ouverture, ByVal NewH As Double, ByVal hPoteau As Double)
        Ouverture.Hauteur = Math.Max(OuvDMin, Math.Min(hPoteau - Ouverture.PosZ, NewH))
    End Sub
    ''' <summary>
    ''' Moves the bottom edge while the top edge zSec stays put, holding PosZ between 0 and zSec -
    ''' OuvDMin: PosZ 1, height 2 and NewY 2.9 give PosZ 2.75 and height 0.25.
    ''' </summary>
    Private Sub ModifierYPosOuverture(ByRef Ouverture As struc_Ouverture, ByVal NewY As Double, ByVal hPoteau As Double)
        Dim zSec As Double = Ouverture.PosZ + Ouverture.Hauteur
        Ouverture.PosZ = Math.Max(0, Math.Min(zSec - OuvDMin, NewY))
        Ouverture.Hauteur = zSec - Ouverture.PosZ
    End Sub
    ''' <summary>
    ''' Moves the start edge while the far edge xSec stays put: PosXY 2, width 3 and NewX -1 give
    ''' PosXY 0 and width 5.
    ''' </summary>
    Private Sub ModifierXPosOuverture(ByRef Ouverture As struc_Ouverture, ByVal NewX As Double, ByVal wParoi As Double)
        Dim xSec As Double = Ouverture.PosXY + Ouverture.Largeur
        Ouverture.PosXY = Math.Max(0, Math.Min(xSec - OuvDMin, NewX))
        Ouverture.Largeur = xSec - Ouverture.PosXY
    End Sub
    ''' <summary>
    ''' Relâchement du bouton de la souris. 
    ''' </summary>
    Private Sub img_Main_MouseUp(sender As Object, e As MouseEventArgs) Handles img_Main.MouseUp
        ' Ends a drag; a release that did not follow a drag selects the opening under the pointer
        ' when it differs from the current one.
        If opt_Detaille.Checked = False Then Exit Sub
        Dim CoinOuv As Enu_MouseDrop
        If lMouseDrop Then
            lMouseDrop = False
        Else
            Dim iouvselbefore As Integer = IOuvSelected
            Dim iouv As Integer = WhereIsTheMouse(e.X, e.Y, CoinOuv)
            If iouv > -1 AndAlso iouv <> iouvselbefore Then
                IOuvSelected = iouv
                img_Main.Invalidate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sauvegarde, OK
    ''' </summary>
    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        ' Cleared first so any close is refused unless validation succeeds; only then is the
        ' working copy transferred and the form closed.
        lFermetureOK = False
        If ValideSaisie() Then
            lFermetureOK = True
            TransfertSaisie()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Closes without TransfertSaisie, so every edit stays in the working copy and is dropped.
    ''' </summary>
    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        lFermetureOK = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks each detailed wall: every opening must fit the wall width, stay under its allowed
    ''' height and not overlap a later opening. Only when all fit does it check that openings cover
    ''' at most RATIOAREAMAX of each wall, global walls included. Any failure shows one message
    ''' listing the offending openings or walls and returns False.
    ''' </summary>
    Private Function ValideSaisie() As Boolean

        '----------------------------------------------------------------------
        'Erreurs lorsque les dimensions de l'ouverture dépasse de la paroi ou intersectent une ouverture.
        'Pour les pignons, la hauteur admise est la hauteur minimale du pignon sur la largeur de l'ouverture.
        '----------------------------------------------------------------------
        Dim Valide As Boolean = True
        'Hauteur des ouvertures par rapport à la facade.
        Dim HmaxFenetre As Double
        HmaxFenetre = MyBatiment.HPoteaux

        Dim wParoi As Double
        Dim totalAireOuv As Double
        Dim strMess As String
        Dim lErreur As Boolean
        ' tabErrOuverture(wall, opening) starts True and is set False when a check fails for that
        ' opening.
        Dim tabErrOuverture(NBOUVMAX - 1, NBOUVMAX - 1) As Boolean
        For i As Integer = 0 To NBOUVMAX - 1
            For j As Integer = 0 To NBOUVMAX - 1
                tabErrOuverture(i, j) = True
            Next
        Next
        For i As Integer = 0 To NBOUVMAX - 1
            If MyOpenParoi(i).lDetail Then
                wParoi = WFacade(i)
                For j As Integer = 0 To MyOpenParoi(i).Ouvertures.Count - 1
                    With MyOpenParoi(i).Ouvertures(j)
                        If .PosXY + MyOpenParoi(i).Ouvertures(j).Largeur > wParoi Then
                            Valide = False
                            tabErrOuverture(i, j) = False
                        End If
                        Select Case i
                            Case 2, 3
                                HmaxFenetre = MyBatiment.HPoteaux
                            Case 0, 1
                                ' On gables the allowed top is the lowest gable height under the
                                ' opening, from HauteurMaxFenetrePignon.
                                HmaxFenetre = HauteurMaxFenetrePignon(MyOpenParoi(i).Ouvertures(j).PosXY, MyOpenParoi(i).Ouvertures(j).Largeur)

                        End Select
                        If .PosZ + MyOpenParoi(i).Ouvertures(j).Hauteur > HmaxFenetre Then
                            Valide = False
                            tabErrOuverture(i, j) = False
                        End If
                        ' Two openings are apart when one lies wholly right, left, above or below
                        ' the other, shared edges included: j spanning 1 to 3 and k starting at 3
                        ' do not overlap. Only j is marked when an overlap is found.
                        For k As Integer = j To MyOpenParoi(i).Ouvertures.Count - 1
                            If j < k Then
                                If MyOpenParoi(i).Ouvertures(k).PosXY >= MyOpenParoi(i).Ouvertures(j).PosXY + MyOpenParoi(i).Ouvertures(j).Largeur Then
                                Else
                                    If MyOpenParoi(i).Ouvertures(k).PosXY + MyOpenParoi(i).Ouvertures(k).Largeur <= MyOpenParoi(i).Ouvertures(j).PosXY Then
                                    Else
                                        'Si on téstait la taile, on pourrait agir ici, sinon c'est bon.
                                        If MyOpenParoi(i).Ouvertures(k).PosZ >= MyOpenParoi(i).Ouvertures(j).PosZ + MyOpenParoi(i).Ouvertures(j).Hauteur Then
                                        Else
                                            If MyOpenParoi(i).Ouvertures(k).PosZ + MyOpenParoi(i).Ouvertures(k).Hauteur <= MyOpenParoi(i).Ouvertures(j).PosZ Then
                                            Else
                                                Valide = False
                                                tabErrOuverture(i, j) = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End With
                Next
            End If
        Next
        If Valide = False Then
            lErreur = False
            strMess = strCheckOpenings
            For i As Integer = 0 To NBOUVMAX - 1

                If MyOpenParoi(i).lDetail Then
                    Dim etiquette = EtiquetteFacade(i)
                    For j As Integer = 0 To MyOpenParoi(i).Ouvertures.Count - 1
                        If tabErrOuverture(i, j) = False Then
                            lErreur = True
                            strMess &= vbCr & vbTab & etiquette & " : " & vbTab & strOpenNum & " " & j + 1
                        End If
                    Next
                End If
            Next
            If lErreur Then
                MessageBox.Show(strMess)
            End If
        Else
            'Vérification intensité surface ouverture / Surface totale
            'Variables locale permettant d'afficher un message d'erreur sur chacune des faces ou
            'la surface des ouvertures est > 30% de la surface totale
            Dim MyMessage As String
            Dim tabValide(NBOUVMAX - 1) As Boolean
            For i As Integer = 0 To NBOUVMAX - 1
                tabValide(i) = True
            Next

            For i As Integer = 0 To NBOUVMAX - 1

                totalAireOuv = Me.TotalAireOuverturesParoi(MyOpenParoi(i))
                Dim AireTotaleFacade As Double = AireFacade(MyBatiment, i)

                ' Openings of 16 on a wall of 50 give 0.32, above 0.3, so that wall is listed.
                If totalAireOuv / AireTotaleFacade > RATIOAREAMAX Then
                    Valide = False
                    tabValide(i) = False
                End If
            Next
            If Valide = False Then
                ' RATIOAREAMAX * 100 = 30 is passed to RemplaceDollar with the localized rule
                ' text, followed by the list of walls to check.
                MyMessage = RemplaceDollar(strRatioArea, RATIOAREAMAX * 100) & vbCr & strPlease & " :"
                For i As Integer = 0 To NBOUVMAX - 1
                    If tabValide(i) = False Then
                        MyMessage &= vbCr & vbTab & "- " & EtiquetteFacade(i)
                    End If
                Next
                MessageBox.Show(MyMessage)
            End If
        End If
        Return Valide
    End Function
    ''' <summary>
    ''' Same labels as the tab buttons, used in the validation messages.
    ''' </summary>
    Private Function EtiquetteFacade(ByVal Indice As Integer) As String
        Dim strEtiquette As String = ""
        Select Case Indice
            Case 0
                strEtiquette = strGable & " A"
            Case 1
                strEtiquette = strGable & " " & MyBatiment.IndiceDernierPignon
            Case 2
                strEtiquette = strLongside & " 1"
            Case 3

                strEtiquette = strLongside & " " & MyBatiment.IndiceDernierLongPan
        End Select
        Return strEtiquette
    End Function
    ''' <summary>
    ''' Samples the gable height at yPos and at ten more points a tenth of the width apart, keeping
    ''' the lowest; points outside 0 to the building width are skipped, except the first. Width 2 at
    ''' yPos 3 samples 3, 3.2, and so on up to 5.
    ''' </summary>
    Private Function HauteurMaxFenetrePignon(ByVal yPos As Double, ByVal wWindow As Double) As Double
        Dim dx As Double = wWindow / 10
        Dim Hmax As Double
        Dim HFen As Double
        Dim xSec As Double
        Hmax = MyBatiment.HauteurPignon(yPos, False)
        For i As Integer = 1 To 10
            xSec = yPos + i * dx
            If xSec >= 0 And xSec <= MyBatiment.Largeur Then
                HFen = MyBatiment.HauteurPignon(xSec, False)
                Hmax = Math.Min(Hmax, HFen)
            End If
        Next
        Return Hmax
    End Function
    ''' <summary>
    ''' Transfert de la saisie vers MyBatiment
    ''' </summary>
    Private Sub TransfertSaisie()
        ' The working array itself is assigned, so MyBatiment now refers to the same array and
        ' lists; then every portal from 0 to nbPortiques - 1 has both generation flags cleared and
        ' its indexed entry on MyBatiment set to True.
        MyBatiment.Ouvertures = MyOpenParoi
        For i As Integer = 0 To MyBatiment.nbPortiques - 1
            MyBatiment.Portiques(i).lCasVentNeigeGeneres = False
            MyBatiment.Portiques(i).lCombinaisonsGenerees = False
            MyBatiment(i) = True
        Next
    End Sub
    ''' <summary>
    ''' Refuses the close while lFermetureOK is False, then sets it back to True so a later close is
    ''' not blocked.
    ''' </summary>
    Private Sub Frm_OuverturesNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not lFermetureOK
        lFermetureOK = True
    End Sub

    ''' <summary>
    ''' Entering a read-only header means no opening row is active, so the delete button is hidden.
    ''' </summary>
    Private Sub txtEntete_Enter(sender As Object, e As EventArgs) Handles txtEnteteZPos.Enter, txtEnteteXPos.Enter, txtEnteteLargeur.Enter, txtEnteteHauteur.Enter, txtEnteteIndice.Enter
        btn_NewSupprimer.Visible = False
    End Sub
End Class
