#Region " COMMENTAIRES "
'Inclusions :
' PortalPlus
' 1.2.3.0 : Vérification concernant l'unité
' 1.3.0.0
#End Region

''' <summary>
''' Lets the user set the window and door openings of each of the building's four walls, either as
''' one global area or as up to four rectangles per wall, and saves them to MyBatiment only when OK
''' is pressed. On load it reads the captions from the language file, copies MyBatiment.Ouvertures
''' into MyOpenParoi and builds a grid of 4 rows × 5 text boxes in code. The tab control picks the
''' wall (IndSelected 0–3), which AfficherParoi then shows. The grid's TextChanged handlers parse
''' each edit into MyOpenParoi, recompute the area and repaint img_Dessin. The lBuild flag is raised
''' whenever the code itself writes into the boxes, and the handlers return early while it is set.
''' </summary>
Public Class Frm_Ouvertures
    ''' <summary>
    ''' Guard flag: True while the form fills or resets its own controls, so the TextChanged, Enter
    ''' and Leave handlers return without touching MyOpenParoi.
    ''' </summary>
    Private lBuild As Boolean
    ''' <summary>
    ''' Index of the wall being edited, equal to TabControl1.SelectedIndex: 0 and 1 are gables, 2
    ''' and 3 are long sides.
    ''' </summary>
    Private IndSelected As Integer = 0
    ''' <summary>
    ''' Grid row (opening index) that currently has focus, or -1 when none; DrawOpenings highlights
    ''' this row's rectangle.
    ''' </summary>
    Private IOuvSelected As Integer = -1
    ''' <summary>
    ''' Row to delete, copied from IOuvSelected in Ouverture_Leave just before IOuvSelected is reset
    ''' to -1; btn_Supprimer_Click removes this index.
    ''' </summary>
    Private IndSuppOuv As Integer
    ''' <summary>
    ''' Working copy of the four walls' openings, indexed like IndSelected; every edit goes here and
    ''' reaches MyBatiment only in TransfertSaisie.
    ''' </summary>
    Private MyOpenParoi(3) As struc_OuverturesParoi
    ''' <summary>
    ''' Back colour of the editable global-area box, captured at start-up so MAJ_GlobalDetail can
    ''' restore it after greying the box out.
    ''' </summary>
    Private ColorNonFixe As System.Drawing.Color

    Private strEtqAireTotale As String
    Private strGable As String
    Private strLongSide As String
    Private strDeleteOpening As String

    Private Const AREAMIN As Double = 0
    ''' <summary>
    ''' Upper bound for the global area, reset by AfficherParoi to RATIOAREAMAX times the current
    ''' wall's area.
    ''' </summary>
    Private AREAMAX As Double
    Private Const RATIOAREAMAX As Double = 0.3
    ''' <summary>
    ''' Area of the wall being shown; the opening percentage is computed against it.
    ''' </summary>
    Private AireParoi As Double
    '
    Private tab_TxtIndice() As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Parallel arrays of the dynamically built grid: element i of each array is row i, holding
    ''' opening i of the selected wall.
    ''' </summary>
    Private tab_TxtXYPos() As System.Windows.Forms.TextBox
    Private tab_TxtZPos() As System.Windows.Forms.TextBox
    Private tab_txtHauteur() As System.Windows.Forms.TextBox
    Private tab_txtLargeur() As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Maximum number of detailed openings per wall; it sizes the grid and disables the Add button
    ''' once reached.
    ''' </summary>
    Private Const NBOUVMAX As Integer = 4
    Private ColorSelected As System.Drawing.Color = Drawing.Color.Gold
#Region " GESTION LANGUE "
#Region " FORM "
    ''' <summary>
    ''' Captions must be loaded first, because InitialisationFenetre → AfficherParoi reads strGable,
    ''' strLongSide and strEtqAireTotale.
    ''' </summary>
    Private Sub Frm_Ouvertures_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GestionLangue()
        InitialisationFenetre()
    End Sub
    ''' <summary>
    ''' Loads the #FRMOPENINGS block of the language file into a key/caption dictionary and applies
    ''' it. The tab captions of the last gable and last long side use the building's own indices.
    ''' </summary>
    Private Sub GestionLangue()
        Dim dic As New Dictionary(Of String, String)
        Dim MyFile As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMOPENINGS")
        ' Initialisation
        MyFile.CreationBloc(dic)
        Try
            ' LANGUE
            Me.Text = dic("TITLE")
            btn_OK.Text = dic("BTNOK")
            btn_Cancel.Text = dic("BTNCANCEL")
            TabPignonA.Text = dic("GABLE") & " A"
            TabPignonX.Text = dic("GABLE") & " " & MyBatiment.IndiceDernierPignon
            TabLongPan1.Text = dic("LONGSIDE") & " 1"
            TabLongPanN.Text = dic("LONGSIDE") & " " & MyBatiment.IndiceDernierLongPan
            '
            opt_Simple.Text = dic("GLOBAL")
            opt_Detaille.Text = dic("DETAIL")
            etq_AireSimplifiee.Text = dic("GLOBALAREA")
            etq_Pourcentage.Text = dic("RATIO")
            grp_Ouvertures.Text = dic("DEFOPENINGS")
            btn_Ajouter.Text = dic("ADDOPENING")
            btn_Supprimer.Text = dic("DELETEOPENING")
            ' The trailing space lets Ouverture_Enter append the row number directly.
            ' Ouverture_Leave trims it off again.
            Me.strDeleteOpening = dic("DELETEOPENING") & " "
            Me.strEtqAireTotale = dic("TOTALAREA")
            Me.strGable = dic("GABLE")
            Me.strLongSide = dic("LONGSIDE")
            '
        Catch ex As Exception
            ' A missing key throws from the dictionary lookup. Captions set before that key keep
            ' their text, the rest keep their designer text, and the form still opens.
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
            Exit Sub
        Finally
            ' Runs on success and on failure, so the dictionary is emptied either way.
            dic.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the form with lBuild raised, so the programmatic filling of controls does not write
    ''' back into the data.
    ''' </summary>
    Private Sub InitialisationFenetre()
        ' Passage en booléen
        lBuild = True
        Me.Icon = Frm_PortalPlus.Icon
        Dim colorBlanc As Color = Color.White
        ' Read before any colour change, so it holds the designer's default colour for the
        ' editable area box.
        ColorNonFixe = txt_AireSimplifiee.BackColor
        '
        ' Image
        img_Dessin.BorderStyle = BorderStyle.FixedSingle
        '
        ' Récupération des données enregistrées
        For i As Integer = 0 To 3
            ' Takes each wall's stored settings (detail flag, global area) into the working array.
            MyOpenParoi(i) = MyBatiment.Ouvertures(i)
            ' Gives each working wall a new list built from the stored openings. Add, RemoveAt and
            ' item writes on MyOpenParoi therefore change this new list.
            MyOpenParoi(i).Ouvertures = New List(Of struc_Ouverture)(MyBatiment.Ouvertures(i).Ouvertures)
        Next
        ' Initialisation de la fenêtre
        txt_AireTotale.ReadOnly = True
        txt_AireTotale.BackColor = ColorFixe
        txt_Pourcentage.ReadOnly = True
        txt_Pourcentage.BackColor = ColorFixe
        ' The grid must exist before AfficherParoi, since AfficheParoiDetail indexes the tab_
        ' arrays.
        PrepareGrille()
        IndSelected = 0
        AfficherParoi(IndSelected)
        lBuild = False
        ' Fin
    End Sub
    ''' <summary>
    ''' Greys out the five header boxes and creates NBOUVMAX rows of text boxes under them. Each
    ''' column copies its header's Left and Width.
    ''' </summary>
    Private Sub PrepareGrille()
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
        '
        ReDim tab_txtHauteur(NBOUVMAX - 1)
        ReDim tab_TxtIndice(NBOUVMAX - 1)
        ReDim tab_txtLargeur(NBOUVMAX - 1)
        ReDim tab_TxtXYPos(NBOUVMAX - 1)
        ReDim tab_TxtZPos(NBOUVMAX - 1)
        '
        For i As Integer = 0 To NBOUVMAX - 1
            ' ------
            ' H la hauteur
            ' ------
            tab_txtHauteur(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_txtHauteur(i))
            tab_txtHauteur(i).Width = txtEnteteHauteur.Width
            tab_txtHauteur(i).Left = txtEnteteHauteur.Left
            ' Row i sits (i + 1) header heights below the header. With a header at Top 20 and
            ' Height 20, row 0 lands at 40 and row 3 at 100.
            tab_txtHauteur(i).Top = txtEnteteHauteur.Top + (i + 1) * txtEnteteHauteur.Height
            tab_txtHauteur(i).Text = ""
            ' The "_i" suffix carries the row index. Every handler recovers the row by parsing the
            ' text after the underscore.
            tab_txtHauteur(i).Name = "H_" & i
            tab_txtHauteur(i).TextAlign = HorizontalAlignment.Center
            tab_txtHauteur(i).ReadOnly = False
            tab_txtHauteur(i).BringToFront()
            ' Height, width, XY and Z boxes each get their own TextChanged handler, but share
            ' Enter/Leave for row selection.
            AddHandler tab_txtHauteur(i).TextChanged, AddressOf HauteurOuvertureChanged
            AddHandler tab_txtHauteur(i).Enter, AddressOf Ouverture_Enter
            AddHandler tab_txtHauteur(i).Leave, AddressOf Ouverture_Leave
            ' ------
            ' Indice
            ' ------
            tab_TxtIndice(i) = New TextBox
            grp_Ouvertures.Controls.Add(tab_TxtIndice(i))
            tab_TxtIndice(i).Width = txtEnteteIndice.Width
            tab_TxtIndice(i).Left = txtEnteteIndice.Left
            tab_TxtIndice(i).Top = txtEnteteIndice.Top + (i + 1) * txtEnteteIndice.Height
            ' Shows the row as a 1-based number; this column has no handlers.
            tab_TxtIndice(i).Text = i + 1
            tab_TxtIndice(i).Name = "I_" & i
            tab_TxtIndice(i).TextAlign = HorizontalAlignment.Center
            tab_TxtIndice(i).ReadOnly = False
            tab_TxtIndice(i).BringToFront()
            tab_TxtIndice(i).BackColor = ColorFixe
            ' ------
            ' W la largeur
            ' ------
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
            ' ------
            ' XPos la position horizontale x ou y
            ' ------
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
            ' ------
            ' ZPos la position verticale
            ' ------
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
    ' Procédures diverses
    Private Sub AfficherParoi(ByVal Indice As Integer)
        ' Shows wall Indice: area label, global/detail option, wall area, the 30 % cap, grid or
        ' global box, and the opening percentage.
        Dim strTemp As String = ""
        Select Case Indice
            Case 2, 3
                strTemp = Me.strLongSide
            Case 0, 1
                strTemp = Me.strGable
        End Select
        ' RemplaceDollar gets "gable" for indices 0–1 and "long side" for 2–3.
        etq_AireTotale.Text = RemplaceDollar(Me.strEtqAireTotale, strTemp)
        '
        If MyOpenParoi(Indice).lDetail Then
            ' Setting the option raises OptionDetailChanged, which writes lDetail back and shows
            ' or hides the grid.
            opt_Detaille.Checked = True
        Else
            opt_Simple.Checked = True
        End If
        '
        Dim dAire As Double = AireFacade(MyBatiment, Indice)
        txt_AireTotale.Text = GetStringInUnit(dAire, enu_TypeVariable.SansDimension, 4, 3, False)
        ' Ajout d'un contrôle sur le maxi
        AREAMAX = RATIOAREAMAX * dAire
        Me.AireParoi = dAire
        '
        If MyOpenParoi(Indice).lDetail Then
            ' In detail mode the global box is filled from the sum of the rectangles instead of
            ' from AireGlobal.
            AfficheParoiDetail(Indice)
            ' Mise à jour de la surface globale
            MAJ_AireOuverture()
        Else
            ' Affichage de la grille vierge et Masquage des données agglomérées
            AfficherCacherParoiDetail(False)
            ' Affichage des données agglomérées
            Dim dAireGlobal As Double = MyOpenParoi(Indice).AireGlobal
            ' Global mode shows the stored AireGlobal.
            txt_AireSimplifiee.Text = GetStringInUnit(dAireGlobal, enu_TypeVariable.SansDimension, 4, 3, False)
        End If
        '
        MAJ_GlobalDetail(Not MyOpenParoi(Indice).lDetail)
        ' Pourcentage d'ouverture
        MAJ_PourcentageOuverture(Indice)
        ' Fin
    End Sub
    Private Sub AfficherCacherParoiDetail(ByVal lVisible As Boolean)
        grp_Ouvertures.Visible = lVisible
    End Sub
    ''' <summary>
    ''' Refreshes all NBOUVMAX rows, so rows past the list's end are hidden. Delete stays disabled
    ''' until a row gets focus.
    ''' </summary>
    Private Sub AfficheParoiDetail(ByVal Indice As Integer)
        For i As Integer = 0 To NBOUVMAX - 1
            AfficheLigneTableOuvertureDetail(Indice, i)
        Next
        ' Add is allowed only while fewer than NBOUVMAX openings exist.
        btn_Ajouter.Enabled = MyOpenParoi(Indice).Ouvertures.Count < NBOUVMAX
        btn_Supprimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Row IOuv is visible only if wall IParoi has at least IOuv + 1 openings. Visible rows get the
    ''' four length values formatted by GetStringInUnit.
    ''' </summary>
    Private Sub AfficheLigneTableOuvertureDetail(ByVal IParoi As Integer, ByVal IOuv As Integer)
        Dim lVisible As Boolean = MyOpenParoi(IParoi).Ouvertures.Count > IOuv
        tab_txtHauteur(IOuv).Visible = lVisible
        tab_TxtIndice(IOuv).Visible = lVisible
        tab_txtLargeur(IOuv).Visible = lVisible
        tab_TxtXYPos(IOuv).Visible = lVisible
        tab_TxtZPos(IOuv).Visible = lVisible
        ' Si présent
        If lVisible Then
            ' Hauteur
            tab_txtHauteur(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).Hauteur, enu_TypeVariable.Longueur, 4, 3, False)
            ' Largeur
            tab_txtLargeur(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).Largeur, enu_TypeVariable.Longueur, 4, 3, False)
            ' XPos
            tab_TxtXYPos(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).PosXY, enu_TypeVariable.Longueur, 4, 3, False)
            ' ZPos
            tab_TxtZPos(IOuv).Text = GetStringInUnit(MyOpenParoi(IParoi).Ouvertures(IOuv).PosZ, enu_TypeVariable.Longueur, 4, 3, False)
        End If
    End Sub
    ''' <summary>
    ''' lGlobal True makes the global box editable and hides the grid. False greys the box out,
    ''' shows the grid and refreshes it for the selected wall.
    ''' </summary>
    Private Sub MAJ_GlobalDetail(ByVal lGlobal As Boolean)
        If lGlobal Then
            txt_AireSimplifiee.BackColor = Me.ColorNonFixe
            ' On masque
            AfficherCacherParoiDetail(False)
        Else
            txt_AireSimplifiee.BackColor = ColorFixe
            ' On affiche
            AfficherCacherParoiDetail(True)
            ' Affiche tableau
            AfficheParoiDetail(Me.IndSelected)
        End If
    End Sub
    Private Sub MAJ_PourcentageOuverture(ByVal Indice As Integer)
        ' Percentage of the wall covered by openings, from the stored AireGlobal. For example, 18
        ' m² on a 120 m² wall gives 18 / 120 × 100 = 15.
        Dim dPourcentage As Double = MyOpenParoi(Indice).AireGlobal / AireParoi * 100
        txt_Pourcentage.Text = GetStringInUnit(dPourcentage, enu_TypeVariable.SansDimension, 3, 1, False)
    End Sub
    ' Evènements
    Private Sub btn_Supprimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Supprimer.Click
        ' Raised so that rewriting the remaining rows after the removal does not fire the
        ' TextChanged handlers.
        lBuild = True
        '
        MyOpenParoi(Me.IndSelected).Ouvertures.RemoveAt(Me.IndSuppOuv)
        AfficheParoiDetail(Me.IndSelected)
        btn_Ajouter.Enabled = True
        img_Dessin.Invalidate()
        '
        lBuild = False
    End Sub
    ''' <summary>
    ''' Appends a 1 × 1 opening at position (0, 0) to the selected wall, shows its row and updates
    ''' area and drawing.
    ''' </summary>
    Private Sub btn_Ajouter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ajouter.Click
        ' Ajout d'ouverture - maxi 4 par paroi
        Dim OpenTmp As struc_Ouverture
        With OpenTmp
            .PosXY = 0
            .PosZ = 0
            .Hauteur = 1
            .Largeur = 1
        End With
        '
        If MyOpenParoi(IndSelected).Ouvertures.Count < NBOUVMAX Then
            MyOpenParoi(IndSelected).Ouvertures.Add(OpenTmp)
            AfficheLigneTableOuvertureDetail(Me.IndSelected, MyOpenParoi(Me.IndSelected).Ouvertures.Count - 1)
            ' Mise à jour de l'aire
            MAJ_AireOuverture()
            img_Dessin.Invalidate()
            ' Disables Add once the fourth opening is added.
            btn_Ajouter.Enabled = MyOpenParoi(Me.IndSelected).Ouvertures.Count < NBOUVMAX
        End If
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab index maps one-to-one to the wall index used by MyOpenParoi.
        Select Case TabControl1.SelectedIndex
            Case 0 : IndSelected = 0
            Case 1 : IndSelected = 1
            Case 2 : IndSelected = 2
            Case 3 : IndSelected = 3
        End Select
        '
        AfficherParoi(IndSelected)
        img_Dessin.Invalidate()

    End Sub
    ''' <summary>
    ''' Both option buttons share this handler. The checked one sets lDetail for the selected wall,
    ''' then the grid is shown or hidden and the drawing refreshed.
    ''' </summary>
    Private Sub OptionDetailChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_Simple.CheckedChanged, opt_Detaille.CheckedChanged
        If opt_Simple.Checked Then
            MyOpenParoi(IndSelected).lDetail = False
        Else
            MyOpenParoi(IndSelected).lDetail = True
        End If
        MAJ_GlobalDetail(Not MyOpenParoi(IndSelected).lDetail)
        '
        img_Dessin.Invalidate()
    End Sub
    ''' <summary>
    ''' Clicking into the global-area box switches the wall to global mode.
    ''' </summary>
    Private Sub txt_AireSimplifiee_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_AireSimplifiee.Enter
        opt_Simple.Checked = True
    End Sub
    ' Les textes modifiables
    Private Sub txt_AireSimplifiee_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_AireSimplifiee.TextChanged
        ' Accepts user edits of the global area only in global mode. In detail mode the same box
        ' is written by MAJ_AireOuverture, and this handler leaves AireGlobal unchanged.
        Dim dValeur As Double
        '----------------------------
        If lBuild Then Return
        '----------------------------

        If MyOpenParoi(IndSelected).lDetail Then Return
        '
        ' Traitement
        Dim iEC As Integer = ValideSaisieTextBox(txt_AireSimplifiee.Text, True, True, AREAMIN, True, True, AREAMAX, 1, False, dValeur)
        ' A valid value is stored and shown in ColorOK. An invalid one only turns the text
        ' ColorError, and the previous AireGlobal is kept.
        If iEC = 0 Then
            MyOpenParoi(IndSelected).AireGlobal = dValeur
            txt_AireSimplifiee.ForeColor = ColorOK
            'affichage du pourcentage de portes - fenêtres
            MAJ_PourcentageOuverture(Me.IndSelected)
        Else
            txt_AireSimplifiee.ForeColor = ColorError
        End If
    End Sub
    ' Les ouvertures
    Private Sub HauteurOuvertureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '----------------------------
        If lBuild Then Return
        '----------------------------
        Dim strIndexOpen As String = sender.name
        ' Row index from the box name, for example "H_2" → text after "_" = "2" → 2.
        Dim iOpen As Integer = Val(strIndexOpen.Substring(strIndexOpen.IndexOf("_") + 1))
        Dim dValeur As Double
        ' The same parsing call is used for all four columns.
        Dim iEC As Integer = ValideSaisieTextBox(sender.text, False, False, 0, False, False, 0, 1, False, dValeur)
        If iEC <> 0 Then
            sender.ForeColor = ColorError
        Else
            sender.ForeColor = ColorOK
            ' Mise à jour des données
            Dim OneOpen As struc_Ouverture = MyOpenParoi(IndSelected).Ouvertures(iOpen)
            OneOpen.Hauteur = dValeur
            MyOpenParoi(IndSelected).Ouvertures(iOpen) = OneOpen
            '
            MAJ_AireOuverture()
            img_Dessin.Invalidate()
        End If
    End Sub
    Private Sub LargeurOuvertureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '----------------------------
        If lBuild Then Return
        '----------------------------
        Dim strIndexOpen As String = sender.name
        Dim iOpen As Integer = Val(strIndexOpen.Substring(strIndexOpen.IndexOf("_") + 1))
        Dim dValeur As Double
        Dim iEC As Integer = ValideSaisieTextBox(sender.text, False, False, 0, False, False, 0, 1, False, dValeur)
        If iEC <> 0 Then
            sender.ForeColor = ColorError
        Else
            sender.ForeColor = ColorOK
            ' Mise à jour des données
            Dim OneOpen As struc_Ouverture = MyOpenParoi(IndSelected).Ouvertures(iOpen)
            OneOpen.Largeur = dValeur
            MyOpenParoi(IndSelected).Ouvertures(iOpen) = OneOpen
            '
            MAJ_AireOuverture()
            img_Dessin.Invalidate()
        End If
    End Sub
    Private Sub PosXOuvertureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '----------------------------
        If lBuild Then Return
        '----------------------------
        Dim strIndexOpen As String = sender.name
        ' For example "XY_3": IndexOf("_") is 2, so the substring from 3 is "3".
        Dim iOpen As Integer = Val(strIndexOpen.Substring(strIndexOpen.IndexOf("_") + 1))
        Dim dValeur As Double
        Dim iEC As Integer = ValideSaisieTextBox(sender.text, False, False, 0, False, False, 0, 1, False, dValeur)
        If iEC <> 0 Then
            sender.ForeColor = ColorError
        Else
            sender.ForeColor = ColorOK
            ' Mise à jour des données
            Dim OneOpen As struc_Ouverture = MyOpenParoi(IndSelected).Ouvertures(iOpen)
            ' Position changes leave the area unchanged, so only the drawing is refreshed.
            OneOpen.PosXY = dValeur
            MyOpenParoi(IndSelected).Ouvertures(iOpen) = OneOpen
            '
            img_Dessin.Invalidate()
        End If
    End Sub
    Private Sub PosZOuvertureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '----------------------------
        If lBuild Then Return
        '----------------------------
        Dim strIndexOpen As String = sender.name
        Dim iOpen As Integer = Val(strIndexOpen.Substring(strIndexOpen.IndexOf("_") + 1))
        Dim dValeur As Double
        Dim iEC As Integer = ValideSaisieTextBox(sender.text, False, False, 0, False, False, 0, 1, False, dValeur)
        If iEC <> 0 Then
            sender.ForeColor = ColorError
        Else
            sender.ForeColor = ColorOK
            ' Mise à jour des données
            Dim OneOpen As struc_Ouverture = MyOpenParoi(IndSelected).Ouvertures(iOpen)
            OneOpen.PosZ = dValeur
            MyOpenParoi(IndSelected).Ouvertures(iOpen) = OneOpen
            '
            img_Dessin.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Entering any editable box of a row selects that row. The Delete button then shows and
    ''' targets its 1-based number.
    ''' </summary>
    Private Sub Ouverture_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        If lBuild Then Return
        ' On récupère l'indice de l'ouverture cliqué
        Dim strIndexOpen As String = sender.name
        Dim iOpen As Integer = Val(strIndexOpen.Substring(strIndexOpen.IndexOf("_") + 1))
        ' Bouton du tableau - Supprimer
        btn_Supprimer.Text = Me.strDeleteOpening & iOpen + 1
        btn_Supprimer.Enabled = True
        '
        MAJ_OuvertureSelected(iOpen)
    End Sub
    Private Sub Ouverture_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        If lBuild Then Return
        ' Raised while the selection is cleared; Enter and TextChanged handlers return early if
        ' triggered meanwhile.
        Me.lBuild = True
        ' Keeps the row index for btn_Supprimer_Click, because IOuvSelected is set to -1 below.
        Me.IndSuppOuv = Me.IOuvSelected
        ' Bouton du tableau - Supprimer
        btn_Supprimer.Text = Me.strDeleteOpening.Trim
        btn_Supprimer.Enabled = False
        '
        tab_TxtIndice(Me.IOuvSelected).BackColor = ColorFixe
        Me.IOuvSelected = -1
        '
        img_Dessin.Invalidate()
        Me.lBuild = False
    End Sub
    ' Sélection d'une ouverture
    Private Sub MAJ_OuvertureSelected(ByVal Indice As Integer)
        ' Records the row for DrawOpenings and highlights its index box in ColorSelected.
        Me.IOuvSelected = Indice
        '
        tab_TxtIndice(Indice).BackColor = ColorSelected
        '
        img_Dessin.Invalidate()
    End Sub
    ''' <summary>
    ''' Sums Largeur × Hauteur over every opening of the selected wall and shows the total in the
    ''' global box. Two openings of 2 × 1 and 1.5 × 2 give 2 + 3 = 5.
    ''' </summary>
    Private Sub MAJ_AireOuverture()
        ' On isole les détails pour la paroi en cours/sélectionnée
        Dim dAireTotale As Double = 0
        Dim dAire As Double
        For i As Integer = 0 To MyOpenParoi(Me.IndSelected).Ouvertures.Count - 1
            With MyOpenParoi(Me.IndSelected).Ouvertures(i)
                ' Both factors are read from the same list element.
                dAire = .Largeur * MyOpenParoi(Me.IndSelected).Ouvertures(i).Hauteur
                dAireTotale += dAire
            End With
        Next
        ' Et on affiche
        txt_AireSimplifiee.Text = GetStringInUnit(dAireTotale, enu_TypeVariable.SansDimension, 4, 3, False)
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Saves and closes only if ValideSaisie accepts; Cancel closes without saving, discarding
    ''' MyOpenParoi.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        ' Vérification et affectation
        If ValideSaisie() Then
            TransfertSaisie()
            Me.Close()
        End If
    End Sub
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub
    ' Validation de la saisie
    Private Function ValideSaisie() As Boolean
        Return True
    End Function
    ' Transfert des données vers la bdd
    Private Sub TransfertSaisie()
        ' The working array of four walls replaces the building's openings.
        MyBatiment.Ouvertures = MyOpenParoi
        ' Clears lCasVentNeigeGeneres and lCombinaisonsGenerees on each of the nbPortiques frames
        ' after the openings change.
        For i As Integer = 0 To MyBatiment.nbPortiques - 1
            MyBatiment.Portiques(i).lCasVentNeigeGeneres = False
            MyBatiment.Portiques(i).lCombinaisonsGenerees = False
            MyBatiment(i) = True
        Next
    End Sub
    Private Sub img_Dessin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_Dessin.Paint
        ' Redrawn at the current client size on every Invalidate issued by the handlers.
        DrawFacadeEnCours(e.Graphics, img_Dessin.ClientRectangle.Height, img_Dessin.ClientRectangle.Width, Me.IndSelected)
    End Sub
    ''' <summary>
    ''' Draws wall Indice to scale in the picture box, then overlays its detailed openings and an
    ''' axis arrow. The arrow's start point and direction depend on the wall.
    ''' </summary>
    Private Sub DrawFacadeEnCours(ByVal MyGr As Drawing.Graphics, ByVal sHI As Single, ByVal sWI As Single, ByVal Indice As Integer)
        ' Repère centré sur Oxyz
        ' Façade 0 (Y- Gable)
        ' Façade 1 (X+ long-pan)
        ' Façade 2 (Y+ Gable)
        ' Façade 3 (X- long-pan)
        '
        Dim aXO As Double
        Dim aXO_Sens As Double
        Dim aScale As Double
        Dim lPan As Boolean
        Dim lGable As Boolean
        Dim lLongpan As Boolean
        Dim lPignon As Boolean
        '
        Select Case Indice
            ' Indices 2 and 3 select long-side drawings, 0 and 1 gable drawings, with lLongpan or
            ' lPignon choosing which side of each pair.
            Case 2
                lLongpan = True  ' facade 1 (à droite) Hd
                lPan = True
            Case 3
                lLongpan = False  ' facade 1 (à gauche) Bg
                lPan = True
            Case 0
                lPignon = True  ' Facade 0 (gauche)
                lPan = False
            Case 1
                lPignon = False  ' facade 2 (droite)
                lPan = False
        End Select
        '
        Dim MyParAff As struc_Affichage
        Dim xMin As Double = 0
        Dim yMin As Double = 0
        Dim yMax As Double = Mod_CalculVent.VentHauteurMax(MyBatiment)
        Dim xMaxL As Double
        ' Long sides span MyBatiment.Longueur, gables span MyBatiment.Largeur. The height runs
        ' from 0 to VentHauteurMax.
        If lPan Then
            xMaxL = MyBatiment.Longueur
        Else
            xMaxL = MyBatiment.Largeur
        End If
        '
        ParametresAffichage(MyParAff, xMin, yMin, xMaxL - xMin, yMax - yMin, sWI, sHI)
        '
        ' Dessin de la façade en cours
        If lPan Then
            Mod_NoteCalculVent.DrawLongPan(MyGr, MyParAff, lLongpan, MyBatiment)
        Else
            Mod_NoteCalculVent.DrawPignon(MyGr, MyParAff, lPignon, MyBatiment)
        End If
        '
        ' Choix de l'abcisse de la façade
        '
        Select Case Me.IndSelected
            Case 2 ' longpan à droite
                aXO = 0
                aXO_Sens = +1
                aScale = MyBatiment.Longueur / 10
                lGable = False
            Case 3
                aXO = MyBatiment.Longueur
                aXO_Sens = -1
                aScale = MyBatiment.Longueur / 10
                lGable = False
            Case 0
                aXO = MyBatiment.Largeur  ' Facade 0 (gauche)
                aXO_Sens = -1
                aScale = MyBatiment.Largeur / 10
                lGable = True
            Case 1
                aXO = 0  ' facade 2 (droite)
                aXO_Sens = +1
                aScale = MyBatiment.Largeur / 10
                lGable = True
        End Select
        '
        If MyOpenParoi(Me.IndSelected).lDetail Then
            ' Openings are drawn only in detail mode, with IOuvSelected highlighting the focused
            ' row (-1 highlights none).
            DrawOpenings(MyGr, MyParAff, MyOpenParoi(Me.IndSelected), aXO, aXO_Sens, Me.IOuvSelected)
        End If
        ' CInt(True) is -1 and CInt(False) is 0, so DrawRepere sees nonzero for gables and 0 for
        ' long sides.
        DrawRepere(MyGr, MyParAff, aScale, aXO, aXO_Sens, CInt(lGable))
    End Sub
    ''
    ''   MyParAff: paramètres d'affichage
    ''      xRef   : abscisse réelle où on place l'origine
    ''      kSigne : 1 s'il convient de suivre le sens des x, -1 sinon
    ''  lPignon : 0 s'il s'agit d'un long-pan et donc x parallele (xRef,0), 1 sinon , c'est-à-dire que l'on suit y ( xRef,0) en sens décoissant
    ''
    Private Sub DrawRepere(ByVal MyGr As Drawing.Graphics, ByVal MyParAff As struc_Affichage, ByVal dCar As Double, ByVal xRef As Double, ByVal kSigne As Double, ByVal lPignon As Double)
        ' Draws a red arrow of length dCar from xRef in direction kSigne, at height -dCar/2 below
        ' the base line, labelled "x" on gables and "y" on long sides. For a 12 m gable with
        ' kSigne -1, it runs from 12 to 10.8 at -0.6.
        Dim MyexTxt As String
        Dim MyColor As Drawing.Color = System.Drawing.Color.Red
        ' Any nonzero lPignon counts as True, so the -1 passed for gables selects "x".
        If lPignon Then
            MyexTxt = "x"
        Else
            MyexTxt = "y"
        End If
        Using MyPen As New Drawing.Pen(MyColor)
            AddFleche(MyGr, MyPen, xRef, -dCar / 2, xRef + kSigne * dCar, -dCar / 2, MyParAff, False, True)
        End Using
        '
        Using MyBrush As New Drawing.SolidBrush(MyColor), MyFont As New System.Drawing.Font("arial", 6)
            AddTexte(MyGr, MyBrush, MyexTxt, _
                MyFont, xRef + kSigne * dCar, -dCar / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
        End Using

    End Sub

    ''' <summary>
    ''' Fills each opening as a rectangle in wall coordinates. The row given by IndSelected gets the
    ''' selection colour, the others light sky blue, all with a black outline.
    ''' </summary>
    Private Sub DrawOpenings(ByVal MyGr As System.Drawing.Graphics, ByVal MyParAff As struc_Affichage, ByVal MyOpenParoi As struc_OuverturesParoi, ByVal xRef As Double, ByVal kSigne As Double, ByVal IndSelected As Integer)
        Dim x1 As Double, x2 As Double, z1 As Double, z2 As Double
        Dim MyBrushNonFixe As New Drawing.SolidBrush(Drawing.Color.LightSkyBlue), MyBrushSel As New Drawing.SolidBrush(Me.ColorSelected)
        Dim MyPen As New Drawing.Pen(Drawing.Color.Black)
        '
        For i As Integer = 0 To MyOpenParoi.Ouvertures.Count - 1
            ' Horizontal extent runs from xRef along kSigne. On a 30 m long side with kSigne -1,
            ' PosXY 5 and Largeur 2 give x1 = 25 and x2 = 23. Vertically the rectangle spans PosZ
            ' to PosZ + Hauteur.
            x1 = xRef + kSigne * MyOpenParoi.Ouvertures(i).PosXY
            x2 = x1 + kSigne * MyOpenParoi.Ouvertures(i).Largeur
            z1 = MyOpenParoi.Ouvertures(i).PosZ
            z2 = z1 + MyOpenParoi.Ouvertures(i).Hauteur
            '
            If i = IndSelected Then
                ' Ouverture Selectionnee
                AddRectanglePlein(MyGr, MyBrushSel, MyPen, x1, z1, x2, z2, MyParAff, True, True)
            Else
                ' Le reste
                AddRectanglePlein(MyGr, MyBrushNonFixe, MyPen, x1, z1, x2, z2, MyParAff, True, True)
            End If
        Next
        MyBrushNonFixe.Dispose()
        MyBrushSel.Dispose()
        MyPen.Dispose()
    End Sub
End Class
