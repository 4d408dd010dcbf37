Public Class Frm_SelectFrames

    ' Chaînes de caractères traduites dans la langue de l'utilisateur
    Private str_AutoValue As String = "This value will be automatically calculated when the section is known"
    ''' <summary>
    ''' These English defaults remain if the language file lacks a key.
    ''' </summary>
    Private str_PortalFrame As String = "Portal frame"
    Private str_Yes As String = "Yes"
    Private str_No As String = "No"

    ' Declaration des variables privees
    Dim iSelectedFrame As Integer
    ''' <summary>
    ''' Row height in pixels, used both for each grid row and for sizing the grid at load.
    ''' </summary>
    Private HLINE As Integer = 22

    Private Sub GestionLangue()

        ' Déclaration des variables locales
        Dim dico As New Dictionary(Of String, String)          ' Dictionnaire des traductions
        Dim ObjLangue As cls_LinesOfFile        ' Objet langue pour récupérer les traductions

        ' Instanciation de l'objet langue / section / clé cherchée
        ObjLangue = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMPORTALFRAMES")

        ' Création du bloc servant aux traductions
        ObjLangue.CreationBloc(dico)

        ' A missing key raises at the first absent entry. Captions set before it stay translated,
        ' and the rest keep their defaults.
        Try

            ' Traduction des textes de la feuille
            Me.Text = dico.Item("TITLE")                        ' Titre du formulaire
            btn_OK.Text = dico.Item("BTNOK")                    ' Bouton OK
            btn_Cancel.Text = dico.Item("BTNCANCEL")            ' Bouton Annuler
            btn_SelectAll.Text = dico.Item("BTNSELECT")         ' Sélection de tous les portiques
            btn_DeselectAll.Text = dico.Item("BTNDESELECT")     ' Dé-selection de tous les portiques

            ' Traduction des noms des colonnes
            col_Frame.HeaderText = dico.Item("PORTALFRAME")                                                                             ' Portique
            col_DFrames.HeaderText = dico.Item("DFRAMES") & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"                      ' Distance entre portiques
            col_PosFrame.HeaderText = dico.Item("POSFRAME") & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"                    ' Position du portique par rapport au depart de la poutre  
            col_Display.HeaderText = dico.Item("DISPLAY")                                                                               ' Affichage du portique
            col_Calculated.HeaderText = dico.Item("CALCULATED")                                                                         ' Calcul lancé ou non

            str_AutoValue = dico.Item("AUTOVALUE")
            str_PortalFrame = dico.Item("PORTALFRAME")
            str_Yes = dico.Item("YES")
            str_No = dico.Item("NO")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Help and captions are set before the grid is filled, because filling uses the translated
    ''' Yes, No and tooltip strings. The result stays Annuler unless OK is pressed.
    ''' </summary>
    Private Sub Frm_Portiques_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Mise en place du fichier d'aide
        Me.hlp_DisplayFrames.HelpNamespace = FilePORTAL.Help

        ' Mise en place des langues
        GestionLangue()

        ' Reinitialisation du retour
        iComWnd = Enu_Fenetre.Annuler

        ' Rempli le grid
        Remplir_gridPortalFrames()

        ' The number of visible rows is capped by the space between the grid top and the Select
        ' All button, less the header and 6 pixels. For example, 162 - 23 = 139 pixels are shared
        ' out. Each visible row counts HLINE pixels, matching the row height set while filling.
        grid_PortalFrames.Height = Math.Min(grid_PortalFrames.RowCount, Math.Floor(((Me.btn_SelectAll.Location.Y - Me.grid_PortalFrames.Location.Y - grid_PortalFrames.ColumnHeadersHeight - 6) / Constants.ROWHEIGH))) * HLINE + Me.grid_PortalFrames.ColumnHeadersHeight + 2

    End Sub

    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_OK.Click

        Dim bFound As Boolean
        Dim list As New List(Of Integer)

        list.Clear()

        ' Recupére les portiques a afficher pour la recherche
        For i = 0 To MyBatiment.nbPortiques - 1
            If MyBatiment.Portiques(i).lDisplayed = True Then
                list.Add(i)
            End If
        Next

        ' Verifie si la donnée a changé
        bFound = False

        For indice As Integer = 0 To MyBatiment.nbPortiques - 1
            ' Row index equals frame index because rows are added in frame order and users cannot
            ' add, delete or sort rows.
            If grid_PortalFrames.Item(Me.col_Display.Index, indice).Value <> MyBatiment.Portiques(indice).lDisplayed Then
                MyBatiment.Portiques(indice).lDisplayed = (grid_PortalFrames.Item(Me.col_Display.Index, indice).Value = True)
                bFound = True
            End If
        Next

        ' IsModified is only ever raised here, never cleared, so an earlier change still counts.
        If bFound Then
            MyBatiment.IsModified = True
        End If

        If MyBatiment.IsModified Then
        End If

        ' Reinitialisation du retour
        iComWnd = Enu_Fenetre.Nulle

        ' Ferme la feuille
        Me.Close()

    End Sub

    ''' <summary>
    ''' Only the grid changes here. The building is updated on OK, and Cancel discards these ticks.
    ''' </summary>
    Private Sub btn_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAll.Click

        'Selection de tous les portiques
        For indice As Integer = 0 To MyBatiment.nbPortiques - 1
            Me.grid_PortalFrames.Item(Me.col_Display.Index, indice).Value = True
        Next

    End Sub

    Private Sub btn_DeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeselectAll.Click

        'Dé-selection de tous les portiques
        For indice As Integer = 0 To MyBatiment.nbPortiques - 1
            Me.grid_PortalFrames.Item(Me.col_Display.Index, indice).Value = False
        Next

    End Sub

    '---------------------------------------------------------------------------------------
    ' appelé à partir :
    ' - Frm_Portiques_Load()
    '---------------------------------------------------------------------------------------
    Private Sub Remplir_gridPortalFrames()

        ' Rows are rebuilt in frame order, so row i always describes frame i.
        Me.grid_PortalFrames.Rows.Clear()


        For indice As Integer = 0 To MyBatiment.nbPortiques - 1

            ' Ajoute une ligne
            Me.grid_PortalFrames.Rows.Add()

            Me.grid_PortalFrames.Rows(indice).Height = HLINE

            ' Nom du portique
            Me.grid_PortalFrames.Item(0, indice).Value = NomPortique(indice)

            ' Distance entre portiques
            If indice = 0 Then
                ' Frame 0 is at the start, so its distance to the next frame is that frame's
                ' position. For example, frame 1 at 6 gives 6. This needs at least two frames.
                Me.grid_PortalFrames.Item(1, indice).Value = GetStringWithUnit(MyBatiment.Portiques(indice + 1).Position, enu_TypeVariable.Longueur, False)
            ElseIf indice = MyBatiment.nbPortiques - 1 Then
                ' The last frame has no frame to its right.
                Me.grid_PortalFrames.Item(1, indice).Value = "-"
            ElseIf indice = MyBatiment.nbPortiques - 2 Then
                ' The next frame is the last one, which sits at the building length. For example,
                ' length 30 and position 24 give 6.
                Me.grid_PortalFrames.Item(1, indice).Value = GetStringWithUnit(MyBatiment.Longueur - MyBatiment.Portiques(indice).Position, enu_TypeVariable.Longueur, False)
            Else
                Me.grid_PortalFrames.Item(1, indice).Value = GetStringWithUnit(MyBatiment.Portiques(indice + 1).Position - MyBatiment.Portiques(indice).Position, enu_TypeVariable.Longueur, False)
            End If

            ' Position du portique 
            If indice = 0 OrElse indice = (MyBatiment.nbPortiques - 1) Then
                ' End frames are fixed at the start and at the length, so no position is shown.
                Me.grid_PortalFrames.Item(2, indice).Value = "-"
            Else
                Me.grid_PortalFrames.Item(2, indice).Value = GetStringWithUnit(MyBatiment.Portiques(indice).Position, enu_TypeVariable.Longueur, False)
            End If

            If MyBatiment.Portiques(indice).lCalculated = True Then
                Me.grid_PortalFrames.Item(Me.col_Calculated.Index, indice).Value = str_Yes
            Else
                Me.grid_PortalFrames.Item(Me.col_Calculated.Index, indice).Value = str_No
            End If


            Me.grid_PortalFrames.Item(Me.col_Display.Index, indice).Value = MyBatiment.Portiques(indice).lDisplayed

        Next

        ' These tooltips mark the derived cells: the first and second-to-last distances and both
        ' end positions. At least two frames must exist.
        Me.grid_PortalFrames.Item(1, 0).ToolTipText = str_AutoValue
        Me.grid_PortalFrames.Item(1, MyBatiment.nbPortiques - 2).ToolTipText = str_AutoValue
        Me.grid_PortalFrames.Item(2, 0).ToolTipText = str_AutoValue
        Me.grid_PortalFrames.Item(2, MyBatiment.nbPortiques - 1).ToolTipText = str_AutoValue

        ' Montre si c'est possible l'ensemble des lignes affichées
        Me.grid_PortalFrames.Height = Math.Min(Me.grid_PortalFrames.RowCount, Math.Floor(((Me.btn_SelectAll.Location.Y - Me.grid_PortalFrames.Location.Y - grid_PortalFrames.ColumnHeadersHeight) / Constants.ROWHEIGH))) * Constants.ROWHEIGH + Me.grid_PortalFrames.ColumnHeadersHeight + 2


    End Sub

    ''' <summary>
    ''' iSelectedFrame is -1 when nothing is selected and is passed to the drawing. MultiSelect is
    ''' off, so the first selected cell is the only one.
    ''' </summary>
    Private Sub grid_PortalFrames_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_PortalFrames.SelectionChanged
        ' Remise a zero
        iSelectedFrame = -1

        For indice As Integer = 0 To grid_PortalFrames.RowCount - 1
            If grid_PortalFrames.SelectedCells.Count > 0 AndAlso _
               indice = grid_PortalFrames.SelectedCells(0).RowIndex Then
                ' Si la cellule selectionnee n'est pas la premiere alors, 
                If grid_PortalFrames.SelectedCells(0).ColumnIndex > 0 Then
                    ' The frame name turns red only when a data cell of that row is selected.
                    grid_PortalFrames.Item(0, indice).Style.BackColor = Color.Red
                End If
            Else
                grid_PortalFrames.Item(0, indice).Style.BackColor = SystemColors.Control
            End If
        Next

        If grid_PortalFrames.SelectedCells.Count > 0 Then
            iSelectedFrame = grid_PortalFrames.SelectedCells(0).RowIndex
        End If

        ' Redessine l'ensemble des elements graphiques
        pic_Geometry.Invalidate()

    End Sub



    Private Sub pic_Geometry_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Geometry.Paint

        ' Appel de la subroutine de dessin de la coupe longitudinale
        DrawCoupeLongitudinale(MyBatiment, e.Graphics, Me.pic_Geometry.Width, Me.pic_Geometry.Height, True, False, False, iSelectedFrame, Enu_ElementsSelectionnes.Indetermine, True, True, False, 0, 0)

    End Sub


End Class
