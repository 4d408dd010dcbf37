Imports System.Windows.Forms
Imports System.Math
Imports PortalPlus.Mod_Declarations.Constants
Imports PortalPlus.Mod_Declarations.Limits

Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

    '*********************************************************************
    ' MyBuilding. Objet témoin contenant toutes les caractéristiques de la géométrie 
    ' des bâtiments, travées, portiques, poteaux, madrier ... utilisées par la DLL 2D
    ' MyBuilding est modifié par cette forme en cours d'utilisation.
    '*********************************************************************

    '*********************************************************************
    ' Variables utilisées pour N'ALLER CHERCHER L'ENREGISTREMENT QU'UNE SEULE FOIS LORS DE LA GESTION
    ' DES TOUCHES + et - à la modification de la maille dans gridspans.
    '*********************************************************************

    '*********************************************************************
    ' Messages d'erreur et d'info-bulle utilisés dans les grilles
    '*********************************************************************

#Region "ONGLET STRUCTURAL portal frames PORTIQUES"

    '-------------------------------------------------------------
    ' Affiche le contenu de la cellule dans le style de l'unité utilisé
    '-------------------------------------------------------------
    Private Sub Show_CellPortalFrames(ByVal cIndex As Int32, ByVal rIndex As Int32)

        Select Case cIndex

            Case col_DFrames.Index                     ' Colonne Inter-Frames distance

                ' The row 0 gap is the position of frame 1 itself, measured from 0.
                If rIndex = 0 Then
                    grid_PortalFrames.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Portiques(rIndex + 1).Position, enu_TypeVariable.Longueur, False)

                    ' With two frames, row 0 is also the second-last row. This branch wins, so the
                    ' single gap shows Portiques(1).Position and is locked.
                    If MyBuilding.nbPortiques = 2 Then
                        With grid_PortalFrames.Item(cIndex, rIndex)
                            .ReadOnly = True
                            .Style.BackColor = SystemColors.Control
                            .Style.ForeColor = SystemColors.InactiveCaptionText
                        End With
                    End If

                ElseIf rIndex = MyBuilding.nbPortiques - 1 Then

                    ' The last frame has no following gap.
                    grid_PortalFrames.Item(cIndex, rIndex).Value = "-"

                    With grid_PortalFrames.Item(cIndex, rIndex)
                        .ReadOnly = True
                        .Style.BackColor = SystemColors.Control
                        .Style.ForeColor = SystemColors.InactiveCaptionText
                    End With

                ElseIf rIndex = MyBuilding.nbPortiques - 2 Then

                    ' This gap follows from the building length and is not edited. For example,
                    ' Longueur 30 with this frame at 24 shows 6.
                    grid_PortalFrames.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Longueur - MyBuilding.Portiques(rIndex).Position, enu_TypeVariable.Longueur, False)

                    With grid_PortalFrames.Item(cIndex, rIndex)
                        .ReadOnly = True
                        .Style.BackColor = SystemColors.Control
                        .Style.ForeColor = SystemColors.InactiveCaptionText
                    End With
                Else
                    grid_PortalFrames.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Portiques(rIndex + 1).Position - MyBuilding.Portiques(rIndex).Position, enu_TypeVariable.Longueur, False)
                End If

            Case col_PosFrame.Index                     ' Colonne Frames Position
                ' The end frames have no editable position; only inner frames can be moved.
                If rIndex = 0 OrElse rIndex = MyBuilding.nbPortiques - 1 Then

                    grid_PortalFrames.Item(cIndex, rIndex).Value = "-"

                    With grid_PortalFrames.Item(cIndex, rIndex)
                        .ReadOnly = True
                        .Style.BackColor = SystemColors.Control
                        .Style.ForeColor = SystemColors.InactiveCaptionText
                    End With
                Else
                    grid_PortalFrames.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Portiques(rIndex).Position, enu_TypeVariable.Longueur, False)
                End If


            Case col_ContinuityFactor.Index             ' Colonne Frames Continuity Factor k
                ' The continuity factor stays editable on every row, including the end frames.
                grid_PortalFrames.Item(cIndex, rIndex).Value = GetStringWithUnit(MyBuilding.Portiques(rIndex).ContinuityFactor, enu_TypeVariable.SansDimension, False)
        End Select

    End Sub

    '-------------------------------------------------------------
    'Fonction permettant de remplir la grille grid_PortalFrames
    '-------------------------------------------------------------
    Private Sub Remplir_gridPortalFrames()


        Dim r As Int32                                           ' n° de ligne

        ' Rows are rebuilt from scratch, so no cell keeps the locked state of an earlier frame
        ' count.
        grid_PortalFrames.Rows.Clear()

        For r = 0 To MyBuilding.nbPortiques - 1

            grid_PortalFrames.Rows.Add()
            grid_PortalFrames.Rows(r).Height = ROWHEIGH

            grid_PortalFrames.Item(col_Frame.Index, r).Value = NomPortique(r)

            Show_CellPortalFrames(col_DFrames.Index, r)
            Show_CellPortalFrames(col_PosFrame.Index, r)
            Show_CellPortalFrames(col_ContinuityFactor.Index, r)
        Next r

        ' These hard-coded indices match the cells locked in Show_CellPortalFrames only while
        ' col_DFrames is column 1 and col_PosFrame is column 2.
        grid_PortalFrames.Item(2, 0).ToolTipText = str_AutoValue
        grid_PortalFrames.Item(2, MyBuilding.nbPortiques - 1).ToolTipText = str_AutoValue
        grid_PortalFrames.Item(1, MyBuilding.nbPortiques - 1).ToolTipText = str_AutoValue

        ' The grid shows as many whole rows as fit above the schematic, capped at the row count.
        ' For example, with the picture at Y=400, the grid at Y=50, a 25-pixel header and ROWHEIGH
        ' 20, (400-50-25-11)/20 = 15.7 gives 15 rows. With 8 frames the height is 8*20+25+2 = 187.
        grid_PortalFrames.Height = Min(grid_PortalFrames.RowCount, Floor((pic_Longitudinal.Location.Y - grid_PortalFrames.Location.Y - grid_PortalFrames.ColumnHeadersHeight - 11) / ROWHEIGH)) * ROWHEIGH + grid_PortalFrames.ColumnHeadersHeight + 2

    End Sub

    '-------------------------------------------------------------
    ' Clic sur les cellules de la grille [grid_PortalFrames]
    '-------------------------------------------------------------
    Private Sub grid_PortalFrames_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_PortalFrames.SelectionChanged

        Dim r As Int32

        ' -1 means no row is selected until the loop finds one.
        rCellEdit = -1

        For r = 0 To grid_PortalFrames.RowCount - 1

            ' Met la case de sélection en rouge
            If grid_PortalFrames.SelectedCells.Count > 0 AndAlso r = grid_PortalFrames.SelectedCells(0).RowIndex Then
                ' Selecting the name column itself does not turn it red.
                If grid_PortalFrames.SelectedCells(0).ColumnIndex > 0 Then
                    grid_PortalFrames.Item(0, r).Style.BackColor = Color.Red
                End If
                rCellEdit = grid_PortalFrames.SelectedCells(0).RowIndex
            Else
                grid_PortalFrames.Item(0, r).Style.BackColor = SystemColors.Window
            End If

        Next r

        ' Réaffiche le schéma suivant la case sélectionnée
        pic_Longitudinal.Invalidate()

    End Sub

    '-------------------------------------------------------------
    ' Début de modification de la cellule en cours dans grid_PortalFrames
    '-------------------------------------------------------------
    Private Sub grid_PortalFrames_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_PortalFrames.CellBeginEdit

        ' recherche de la cellule en cours de modification
        rCellEdit = e.RowIndex
        ' CellEndEdit reads cCellEdit and rCellEdit instead of its own event arguments, so they
        ' must be set here.
        cCellEdit = e.ColumnIndex

        grid_PortalFrames.Item(cCellEdit, rCellEdit).Selected = True
        ' A previous error on this cell is cleared so the new entry is judged on its own.
        grid_PortalFrames.Item(cCellEdit, rCellEdit).ErrorText = String.Empty
        grid_PortalFrames.Item(cCellEdit, rCellEdit).Style.ForeColor = ColorOK

    End Sub

    '-------------------------------------------------------------
    ' Fin de modification de la cellule en cours dans grid_PortalFrames :
    '-------------------------------------------------------------
    Private Sub grid_PortalFrames_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_PortalFrames.CellEndEdit

        Dim SaisieOK As Boolean = True                             ' Variable d'erreur d'édition
        Dim NewValue As Double                                     ' Valeur saisie incluant les limites min et max
        Dim MinValue As Double                                     ' Valeur min de la cellule 
        Dim MaxValue As Double                                     ' Valeur max de la cellule
        Dim Value As String                                        ' Valeur à traiter de la cellule
        Dim PosLeft As Double                                      ' Position quand modif du pos. frame de Gauche sur étape actuelle
        Dim PosRight As Double                                     ' Position quand modif du pos. frame de droite sur étape actuelle


        Select Case cCellEdit

            Case col_DFrames.Index                                 ' Edition colonne "Distance of frames" 
                '--------------------------------------------------------------
                ' Calcul des min et max de la cellule
                '--------------------------------------------------------------
                If rCellEdit = 0 Then
                    '1er portique
                    MinValue = Max(WIDTHMIN, MyBuilding.Portiques(rCellEdit + 2).Position - WIDTHMAX)
                    ' The maximum keeps the following gap at least WIDTHMIN. For example, with
                    ' frame 2 at 12, WIDTHMIN 3 and WIDTHMAX 9, the maximum is Min(9, 12-3) = 9.
                    MaxValue = Min(WIDTHMAX, MyBuilding.Portiques(rCellEdit + 2).Position - WIDTHMIN)
                Else
                    '2eme portique et autres

                    If rCellEdit < MyBuilding.nbPortiques - 2 Then

                        MinValue = Max(WIDTHMIN, MyBuilding.Portiques(rCellEdit + 2).Position - MyBuilding.Portiques(rCellEdit).Position - WIDTHMAX)
                        MaxValue = Min(WIDTHMAX, MyBuilding.Portiques(rCellEdit + 2).Position - MyBuilding.Portiques(rCellEdit).Position - WIDTHMIN)
                    End If
                End If

                '-------------------------------------------------------------
                ' Vérification des données saisies contenues dans grid_PortalFrames.Item(cCellEdit, rCellEdit).Value
                '-------------------------------------------------------------
                Value = grid_PortalFrames.Item(cCellEdit, rCellEdit).Value.ToString

                ' Teste  la petite valeur avant le test de la grande
                If ValideSaisieTextBox(Value, True, True, MinValue, True, True, MaxValue, kUnitLongueur(InfoUnit.indUnitLongueur), False, NewValue) Then

                    GestionErreurDataGridViewCell(grid_PortalFrames.Item(cCellEdit, rCellEdit), MinValue, True, True, MaxValue, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, SaisieOK, "d", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

                Else
                    '-------------------------------------------------------------
                    ' NewValue contient la valeur correcte saisie et convertie dans le style de l'unité utilisé
                    ' Assignation de la valeur saisie: NewValue
                    '-------------------------------------------------------------

                    ' Mise à jour de la position des portiques 
                    If rCellEdit > 0 Then
                        ' Only frame r+1 moves and later frames stay put, so the gap after it
                        ' changes too. That is why row r+1 is redisplayed.
                        MyBuilding.Portiques(rCellEdit + 1).Position = MyBuilding.Portiques(rCellEdit).Position + NewValue
                    Else
                        ' The row 0 gap is measured from the origin, so the new gap is the new
                        ' position of frame 1.
                        MyBuilding.Portiques(rCellEdit + 1).Position = NewValue
                    End If

                    ' Ré-affichage des cellules de la ligne en cours
                    Show_CellPortalFrames(col_DFrames.Index, rCellEdit)
                    Show_CellPortalFrames(col_PosFrame.Index, rCellEdit + 1)
                    Show_CellPortalFrames(col_DFrames.Index, rCellEdit + 1)

                End If


            Case col_PosFrame.Index                             ' Edition colonne "Frames Position" 
                '--------------------------------------------------------------
                ' Calcul des min et max de la cellule
                '--------------------------------------------------------------
                If rCellEdit = 1 Then
                    ' 2ème portique
                    PosLeft = Max(WIDTHMIN, MyBuilding.Portiques(rCellEdit + 1).Position - WIDTHMAX)
                    ' Frame 1 is bounded by the gap from the origin and the gap to frame 2. For
                    ' example, with frame 2 at 14, WIDTHMIN 3 and WIDTHMAX 9, the range is Max(3,
                    ' 5) = 5 to Min(9, 11) = 9.
                    PosRight = Min(WIDTHMAX, MyBuilding.Portiques(rCellEdit + 1).Position - WIDTHMIN)

                ElseIf rCellEdit = MyBuilding.nbPortiques - 2 Then
                    ' Avant-dernier  portique
                    PosLeft = Max(MyBuilding.Portiques(rCellEdit - 1).Position + WIDTHMIN, MyBuilding.Longueur - WIDTHMAX)
                    PosRight = Min(MyBuilding.Portiques(rCellEdit - 1).Position + WIDTHMAX, MyBuilding.Longueur - WIDTHMIN)

                Else
                    ' autres portiques
                    PosLeft = Max(MyBuilding.Portiques(rCellEdit - 1).Position + WIDTHMIN, MyBuilding.Portiques(rCellEdit + 1).Position - WIDTHMAX)
                    PosRight = Min(MyBuilding.Portiques(rCellEdit - 1).Position + WIDTHMAX, MyBuilding.Portiques(rCellEdit + 1).Position - WIDTHMIN)

                End If


                '-------------------------------------------------------------
                ' Vérification des données saisies contenues dans grid_PortalFrames.Item(cCellEdit, rCellEdit).Value
                '-------------------------------------------------------------
                Value = grid_PortalFrames.Item(cCellEdit, rCellEdit).Value.ToString

                ' Teste  la petite valeur avant le test de la grande
                If ValideSaisieTextBox(Value, True, True, PosLeft, True, True, PosRight, kUnitLongueur(InfoUnit.indUnitLongueur), False, NewValue) Then

                    GestionErreurDataGridViewCell(grid_PortalFrames.Item(cCellEdit, rCellEdit), PosLeft, True, True, PosRight, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, SaisieOK, "x", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))

                Else
                    '-------------------------------------------------------------
                    ' NewValue contient la valeur correcte saisie et convertie dans le style de l'unité utilisé
                    ' Assignation de la valeur saisie: NewValue
                    '-------------------------------------------------------------

                    ' Mise à jour des positions dans MyBuilding
                    MyBuilding.Portiques(rCellEdit).Position = NewValue

                    ' Ré-affichage des cellules de la ligne en cours
                    Show_CellPortalFrames(col_PosFrame.Index, rCellEdit)
                    Show_CellPortalFrames(col_DFrames.Index, rCellEdit - 1)
                    Show_CellPortalFrames(col_DFrames.Index, rCellEdit)

                End If

            Case col_ContinuityFactor.Index                     ' Edition colonne "Continuity Factor" 
                '-------------------------------------------------------------
                ' Vérification des données saisies contenues dans grid_PortalFrames.Item(cCellEdit, rCellEdit).Value
                '-------------------------------------------------------------
                Value = grid_PortalFrames.Item(cCellEdit, rCellEdit).Value.ToString

                ' Teste  la petite valeur avant le test de la grande
                If ValideSaisieTextBox(Value, True, True, CONTINUITYFACTORMIN, True, True, CONTINUITYFACTORMAX, 1, False, NewValue) Then

                    GestionErreurDataGridViewCell(grid_PortalFrames.Item(cCellEdit, rCellEdit), CONTINUITYFACTORMIN, True, True, CONTINUITYFACTORMAX, True, True, 1, False, SaisieOK, "k", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, "")

                Else
                    '-------------------------------------------------------------
                    ' NewValue contient la valeur correcte saisie et convertie dans le style de l'unité utilisé
                    ' Assignation de la valeur saisie: NewValue
                    '-------------------------------------------------------------

                    ' Mise à jour du coefficient de continuité dans MyBuilding
                    MyBuilding.Portiques(rCellEdit).ContinuityFactor = NewValue

                End If

        End Select

        ' SaisieOK starts True and is passed only to GestionErreurDataGridViewCell on the failure
        ' paths. The schematic is redrawn only if it is still True.
        If SaisieOK Then
            ' Rafraichissement de la schématique si modif correcte
            pic_Longitudinal.Invalidate()
        End If

    End Sub

    '----------------------------------------------------------------------------------
    ' Teste la validé des données saisies dans la grille sauf unité ou structure
    '---------------------------------------------------
    Private Function CheckData_gridPortalFrames() As Boolean

        Dim result As Boolean = True
        Dim r As Int32

        ' An empty grid passes the check.
        If grid_PortalFrames.RowCount > 0 Then

            ' Rows are walked by nbPortiques, so the grid must have been filled by
            ' Remplir_gridPortalFrames for the current MyBuilding. Columns 1 through the
            ' continuity factor column are scanned, and the first non-empty ErrorText ends both loops.
            For r = 0 To MyBuilding.nbPortiques - 1
                For c = 1 To col_ContinuityFactor.Index

                    If grid_PortalFrames.Item(c, r).ErrorText <> String.Empty Then

                        result = False
                        Exit For

                    End If
                Next c
                If result = False Then Exit For
            Next r
        End If

        Return result

    End Function

    '----------------------------------------------------------------------------------
    ' Teste la validité des données saisies dans les tableaux et la liste 
    ' et flagge les erreurs
    '---------------------------------------------------
    Private Function CheckData() As Object

        Dim result As Boolean = True

        ' OrElse stops at the first failing check, so the later checks do not run or flag their
        ' errors.
        If Not CheckData_txt() OrElse Not CheckData_gridSpans() OrElse Not CheckData_gridPortalFrames() Then result = False

        Return result

    End Function

    '----------------------------------------------------------------------------------
    ' Teste si une modification a été effectuée
    '---------------------------------------------------
    Private Function CheckModification() As Boolean

        Dim result As Boolean = True
        Dim Portique As Int32                                           ' Index dans tableau  Portiques
        Dim Travee As Int32                                            ' Index dans tableau  Poteaux

        With MyBuilding
            ' nbPortiques and nbTravees are compared here first, so the loops below can index both
            ' buildings with the same counts.
            If .TypeDeDimensions <> MyBatiment.TypeDeDimensions OrElse
                .EpToiture <> MyBatiment.EpToiture OrElse
                .MSurfToiture <> MyBatiment.MSurfToiture OrElse
                .lAcrotere <> MyBatiment.lAcrotere OrElse
                .EpLongpan <> MyBatiment.EpLongpan OrElse
                .MSurfLongpan <> MyBatiment.MSurfLongpan OrElse
                .EpPignon <> MyBatiment.EpPignon OrElse
                .nbPortiques <> MyBatiment.nbPortiques OrElse
                .nbTravees <> MyBatiment.nbTravees OrElse
                .HPoteaux <> MyBatiment.HPoteaux Then

                result = False

            End If

            If result Then

                If .lAcrotere Then
                    ' HAcrotere only counts when the parapet flag is set. The flag itself was
                    ' already required to match above.
                    If result AndAlso .HAcrotere <> MyBatiment.HAcrotere Then

                        result = False

                    End If
                End If

                If result Then

                    For Portique = 0 To .nbPortiques - 1

                        ' AndAlso binds tighter than OrElse, so this reads (result AndAlso
                        ' positions differ) OrElse factors differ. result is always True at this
                        ' point, so either test flags a change. Positions must match exactly,
                        ' while continuity factors only need to agree within ZERO.
                        If result AndAlso .Portiques(Portique).Position <> MyBatiment.Portiques(Portique).Position OrElse Not Abs(.Portiques(Portique).ContinuityFactor - MyBatiment.Portiques(Portique).ContinuityFactor) <= ZERO Then

                            result = False

                        End If

                        If Not result Then Exit For

                        ' Poteaux runs 0 To nbTravees inclusive, one more entry than there are
                        ' spans. HFaitage and pFaitage below are per span and stop at nbTravees -
                        ' 1.
                        For Travee = 0 To .nbTravees
                            If result AndAlso .Portiques(Portique).Poteaux(Travee).Position <> MyBatiment.Portiques(Portique).Poteaux(Travee).Position Then

                                result = False

                            End If
                            If Not result Then Exit For
                        Next Travee

                        If result Then
                            For Travee = 0 To .nbTravees - 1
                                If result AndAlso .Portiques(Portique).HFaitage(Travee) <> MyBatiment.Portiques(Portique).HFaitage(Travee) OrElse .Portiques(Portique).pFaitage(Travee) <> MyBatiment.Portiques(Portique).pFaitage(Travee) Then

                                    result = False

                                End If
                                If Not result Then Exit For
                            Next Travee
                        End If
                    Next Portique
                End If

            End If

        End With

        ' result stays True while every compared value matches, so this negation makes the
        ' function return True when MyBuilding differs from the saved MyBatiment.
        Return Not result
    End Function

#End Region 'ONGLET GEOMETRY PORTIQUES

#Region "FERMETURE FORM"

    '-------------------------------------------------------------
    ' Fermeture du formulaire
    '-------------------------------------------------------------
    Private Sub Frm_Geometry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Efface la variable objet de la classe Batiment
        MyBuilding = Nothing

    End Sub

#End Region ' FERMETURE FORM

End Class
