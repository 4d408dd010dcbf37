' Edits the building's geometry from a set of text boxes and keeps the two preview drawings in
' step. Click and Escape call Show_txt, which rewrites a box from the value stored in MyBuilding.
' Leave, and Enter when the box's Tag is empty, call Check_txt, which validates the text against
' limits, stores the result, calls the matching MyBuilding.Modification_ routine and refills the
' frame or span grid. Check_txt then redisplays the box and invalidates both picture boxes.
' GotFocus records which element group or grid has focus, and the Paint handlers pass that state
' to the drawing routines, each drawing only while its own tab is selected.
Option Explicit On

Imports Elnevik_Modal2D_NET.Cls_BaseGlobale

Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

#Region " Déclarations "

    ' Déclarations des variables
#Region " Variables de saisie des propriétés "
#End Region
#Region " Variables de gestion des cellules de la grille des portiques "
#End Region

#Region " Windows Form Designer generated code "
#End Region

#End Region

#Region " Gestion TextBox "

    ''' <summary>
    ''' Rafraîchir le TextBox
    ''' </summary>
    ''' <param name="sender"></param>
    Private Sub Show_txt(ByVal sender As Object)

        ' The control is matched by its Name through late binding on Object. Counts are shown as
        ' plain numbers, and lengths, dimensions and surface masses are formatted with their unit
        ' type by GetStringWithUnit. A control with no matching case keeps its text unchanged.
        Select Case sender.Name
            ' Géométrie
            Case txt_TotalLength.Name : txt_TotalLength.Text = GetStringWithUnit(MyBuilding.Longueur, enu_TypeVariable.Longueur, False)
            Case txt_TotalWidth.Name : txt_TotalWidth.Text = GetStringWithUnit(MyBuilding.Largeur, enu_TypeVariable.Longueur, False)
            Case txt_nbPortalFrames.Name : txt_nbPortalFrames.Text = MyBuilding.nbPortiques
            Case txt_nbSpans.Name : txt_nbSpans.Text = MyBuilding.nbTravees
            Case txt_ThicknessRoof.Name : txt_ThicknessRoof.Text = GetStringWithUnit(MyBuilding.EpToiture, enu_TypeVariable.Dimension, False)
            Case txt_MassRoof.Name : txt_MassRoof.Text = GetStringWithUnit(MyBuilding.MSurfToiture, enu_TypeVariable.MasseSurfacique, False)
            Case txt_ThicknessGable.Name : txt_ThicknessGable.Text = GetStringWithUnit(MyBuilding.EpPignon, enu_TypeVariable.Dimension, False)
            Case txt_ThicknessLongpan.Name : txt_ThicknessLongpan.Text = GetStringWithUnit(MyBuilding.EpLongpan, enu_TypeVariable.Dimension, False)
            Case txt_MassLongpan.Name : txt_MassLongpan.Text = GetStringWithUnit(MyBuilding.MSurfLongpan, enu_TypeVariable.MasseSurfacique, False)
                ' Acrotère
            Case txt_ParapetHeight.Name : txt_ParapetHeight.Text = GetStringWithUnit(MyBuilding.HAcrotere, enu_TypeVariable.Longueur, False)
                ' Poteau
            Case txt_ColumnHeight.Name : txt_ColumnHeight.Text = GetStringWithUnit(MyBuilding.HPoteaux, enu_TypeVariable.Longueur, False)

        End Select


    End Sub

    ''' <summary>
    ''' Gestion du click sur une TextBox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txt_TotalLength.Click, txt_TotalWidth.Click, txt_nbPortalFrames.Click, txt_nbSpans.Click, _
        txt_ThicknessRoof.Click, txt_MassRoof.Click, txt_ThicknessGable.Click, txt_MassGable.Click, txt_ThicknessLongpan.Click, _
        txt_MassLongpan.Click, txt_ParapetHeight.Click, txt_ColumnHeight.Click
        ' Clicking a box rewrites it from the stored building value, so any typed text that has
        ' not yet been validated is replaced by the current value.
        Show_txt(sender)

    End Sub

    ''' <summary>
    ''' Verifie le contenu de la saisie et ajuster les valeurs du bâtiment.
    ''' </summary>
    ''' <param name="sender"></param>
    Private Sub Check_txt(ByVal sender As Object)

        ' Déclaration des variables
        Dim lok As Boolean = True

        ' vRetour receives the parsed value whenever ValideSaisieTextBox returns 0, and every case
        ' reads it. The frame and span counts are also compared as this Double.
        Dim vRetour As Double
        Dim vMaxTotalWidth As Double
        Dim vMinTotalWidth As Double
        Dim rPortiqueAjoute As Double
        Dim rPortiqueSupprime As Double
        Dim iMaxNbSpans As Integer
        Dim iPortique As Integer

        ' Holds the column height from before the edit, because Modification_HPoteaux needs it
        ' after HPoteaux has been overwritten.
        Dim rOldColumnHeight As Double

        ' Every case stores a value only when ValideSaisieTextBox returns 0. Length fields pass a
        ' unit factor taken from kUnitLongueur with False, and count fields pass 1 with True.
        Select Case sender.Name
            Case txt_TotalLength.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, False, Limits.TOTALLENGTHMIN, _
                                         True, True, Limits.TOTALLENGTHMAX, _
                                         kUnitLongueur(InfoUnit.indUnitLongueur), False, vRetour) = 0 Then
                    ' Contrôles OK => Enregistrement de la nouvelle valeur
                    If MyBuilding.Longueur <> vRetour Then
                        ' The value is stored only when it differs, so Modification_Longueur and
                        ' the grid refill are skipped when the same length is confirmed again.
                        MyBuilding.Longueur = vRetour
                        MyBuilding.Modification_Longueur()
                        Remplir_gridPortalFrames()
                    End If

                End If

            ' The lower bound depends on the current span count, so the width cannot shrink below
            ' what the existing spans need. For example, with 3 spans the minimum is 3 × WIDTHMIN,
            ' while the maximum is the fixed WIDTHMAX.
            Case txt_TotalWidth.Name
                ' Calcul de la largeur minimale et maximale possible en fonction du nombre de travées
                vMinTotalWidth = Limits.WIDTHMIN * MyBuilding.nbTravees
                vMaxTotalWidth = Limits.WIDTHMAX

                If ValideSaisieTextBox(sender.Text, _
                                       True, True, vMinTotalWidth, _
                                       True, True, vMaxTotalWidth, _
                                       kUnitLongueur(InfoUnit.indUnitLongueur), False, vRetour) = 0 Then

                    ' Contrôles OK => Enregistrement de la nouvelle valeur
                    If MyBuilding.Largeur <> vRetour Then
                        ' The new width is stored before Modification_Largeur runs, and the span
                        ' grid is refilled afterwards so it shows the updated values.
                        MyBuilding.Largeur = vRetour
                        MyBuilding.Modification_Largeur()
                        Remplir_gridSpans()

                    End If

                End If

            ' The Portiques list is resized to the new count before nbPortiques is updated.
            Case txt_nbPortalFrames.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.NBPORTALFRAMESMIN, _
                                         True, True, Limits.NBPORTALFRAMESMAX, _
                                         1, True, vRetour) = 0 Then
                    ' Contrôles OK => Enregistrement de la nouvelle valeur
                    If MyBuilding.nbPortiques <> vRetour Then
                        ' When growing from 4 to 6, the loop runs for 4 and 5 and appends two
                        ' frames, each built from PortiqueGeneral. Existing frames are kept as
                        ' they are.
                        If MyBuilding.nbPortiques < vRetour Then
                            ' ajout de portiques
                            For rPortiqueAjoute = MyBuilding.nbPortiques To vRetour - 1
                                MyBuilding.Portiques.Add(New Cls_Portique(MyBuilding, _
                                                                           MyBuilding.PortiqueGeneral, _
                                                                           False))
                            Next
                        Else
                            ' supression des portiques
                            For rPortiqueSupprime = MyBuilding.nbPortiques - 1 To vRetour Step -1
                                ' Removal runs backwards from the last index down to the new
                                ' count, so each RemoveAt hits the current last element. Going
                                ' from 6 to 4 removes index 5, then index 4.
                                MyBuilding.Portiques.RemoveAt(rPortiqueSupprime)
                            Next
                        End If

                        ' cas général
                        MyBuilding.nbPortiques = vRetour
                        ' Modification_Longueur, the same routine used after a length change, runs
                        ' once the list and the count agree, and then the frame grid is refilled.
                        MyBuilding.Modification_Longueur()
                        Remplir_gridPortalFrames()
                    End If

                End If

            Case txt_nbSpans.Name
                ' calcul du nombre max de travées
                iMaxNbSpans = Math.Min(Math.Floor(MyBuilding.Largeur / Limits.WIDTHMIN), Limits.NBSPANSMAX)
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.NBSPANSMIN, _
                                         True, True, iMaxNbSpans, _
                                         1, True, vRetour) = 0 Then
                    ' Contrôles OK => Enregistrement de la nouvelle valeur
                    If MyBuilding.nbTravees <> vRetour Then
                        ' The count is stored first, because both the template frame and every
                        ' rebuilt frame below read MyBuilding.nbTravees.
                        MyBuilding.nbTravees = vRetour

                        ' Mise à jour du portique général
                        MyBuilding.PortiqueGeneral = New Cls_Portique(0, 0, _
                                                                       MyBuilding.TypeDeDimensions, _
                                                                       MyBuilding.nbTravees, _
                                                                       MyBuilding.Largeur, _
                                                                       MyBuilding.HPoteaux, _
                                                                       MyBuilding.EpLongpan, _
                                                                       MyBuilding.lAcrotere, _
                                                                       MyBuilding.HAcrotere, _
                                                                       MyBuilding.Parameters)

                        ' Mise à jour du nombre de travées
                        For iPortique = 0 To MyBuilding.nbPortiques - 1
                            ' Each frame is replaced by a new object that keeps only its index and
                            ' Position from the old one. Every other value comes from the
                            ' building's current width, heights, thickness, parapet settings and
                            ' Parameters.
                            MyBuilding.Portiques(iPortique) = New Cls_Portique(iPortique, _
                                                                           MyBuilding.Portiques(iPortique).Position, _
                                                                           MyBuilding.TypeDeDimensions, _
                                                                           MyBuilding.nbTravees, _
                                                                           MyBuilding.Largeur, _
                                                                           MyBuilding.HPoteaux, _
                                                                           MyBuilding.EpLongpan, _
                                                                           MyBuilding.lAcrotere, _
                                                                           MyBuilding.HAcrotere, _
                                                                           MyBuilding.Parameters)

                        Next
                        ' Only the span grid is refilled here. The frame count is not changed by
                        ' this edit.
                        Remplir_gridSpans()
                    End If
                End If

            Case txt_ThicknessRoof.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.THICKNESSMIN, _
                                         True, True, Limits.THICKNESSMAX, _
                                         kUnitLongueur(InfoUnit.indUnitDimension), False, vRetour) = 0 Then
                    ' The roof thickness is stored on every valid entry, with no change check and
                    ' no Modification_ call, unlike the gable and long-side thicknesses.
                    MyBuilding.EpToiture = vRetour
                End If

            Case txt_MassRoof.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.MSURFMIN, _
                                         True, True, Limits.MSURFMAX, _
                                         1, False, vRetour) = 0 Then
                    ' The roof surface mass has the same bounds as the long-side mass and is
                    ' stored directly.
                    MyBuilding.MSurfToiture = vRetour
                End If

            Case txt_ThicknessGable.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.THICKNESSMIN, _
                                         True, True, Limits.THICKNESSMAX, _
                                         kUnitLongueur(InfoUnit.indUnitDimension), False, vRetour) = 0 Then
                    ' Both thickness values are stored before their Modification_ routine runs, so
                    ' that routine sees the new value.
                    MyBuilding.EpPignon = vRetour
                    MyBuilding.Modification_EpPignon()
                End If


            Case txt_ThicknessLongpan.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.THICKNESSMIN, _
                                         True, True, Limits.THICKNESSMAX, _
                                         kUnitLongueur(InfoUnit.indUnitDimension), False, vRetour) = 0 Then
                    MyBuilding.EpLongpan = vRetour
                    MyBuilding.Modification_EpLongpan()
                End If


            Case txt_MassLongpan.Name
                If ValideSaisieTextBox(sender.Text, _
                                         True, True, Limits.MSURFMIN, _
                                         True, True, Limits.MSURFMAX, _
                                         1, False, vRetour) = 0 Then
                    ' The long-side surface mass is stored directly, with no follow-up routine.
                    MyBuilding.MSurfLongpan = vRetour
                End If

            Case txt_ParapetHeight.Name
                ' The height is only checked and stored when the parapet box is ticked. Otherwise
                ' the field is rewritten from the stored height by Show_txt.
                If chk_Parapet.Checked Then
                    If ValideSaisieTextBox(sender.Text, True, True, Limits.PARAPETHEIGHTMIN, True, True, _
                                               Limits.PARAPETHEIGHTMAX, kUnitLongueur(InfoUnit.indUnitLongueur), False, vRetour) = 0 Then
                        ' The stored height is copied to the left and right parapet of every frame
                        ' in the list, so all frames share one parapet height.
                        MyBuilding.HAcrotere = vRetour
                        For iPortique = 0 To MyBuilding.Portiques.Count - 1
                            MyBuilding.Portiques(iPortique).AcrotereGauche.Longueur = MyBuilding.HAcrotere
                            MyBuilding.Portiques(iPortique).AcrotereDroite.Longueur = MyBuilding.HAcrotere
                        Next
                    End If
                End If

            Case txt_ColumnHeight.Name
                ' The lower bound is the larger of MaxFloorLevel() and COLOMNHEIGHTMIN, so columns
                ' cannot be set below the level that MaxFloorLevel returns. For example, with a
                ' floor level of 4.2 and a minimum of 3, anything under 4.2 is rejected.
                If ValideSaisieTextBox(sender.Text, True, True, Math.Max(MaxFloorLevel(), Limits.COLOMNHEIGHTMIN), True, True, Limits.COLOMNHEIGHTMAX, _
                                         kUnitLongueur(InfoUnit.indUnitLongueur), False, vRetour) = 0 Then
                    rOldColumnHeight = MyBuilding.HPoteaux
                    MyBuilding.HPoteaux = vRetour

                    ' Mise à jour de la hauteur des poteaux
                    MyBuilding.Modification_HPoteaux(rOldColumnHeight)
                    ' Modification_HPoteaux gets the previous height, and the span grid is
                    ' refilled afterwards.
                    Remplir_gridSpans()

                End If
        End Select

        ' The box is rewritten whether or not the entry passed. Rejected text is replaced by the
        ' stored value, and accepted text is shown reformatted with its unit.
        If lok Then
            ' rafraichir la TextBox
            Show_txt(sender)

            ' Both views are invalidated, but each Paint handler draws only when its own tab is
            ' selected.
            pic_Transversal.Invalidate()
            pic_Longitudinal.Invalidate()

        End If

    End Sub

    ''' <summary>
    ''' Perte du focus sur une TextBox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txt_TotalLength.Leave, txt_TotalWidth.Leave, txt_nbPortalFrames.Leave, txt_nbSpans.Leave, _
        txt_ThicknessRoof.Leave, txt_MassRoof.Leave, txt_ThicknessGable.Leave, txt_MassGable.Leave, txt_ThicknessLongpan.Leave, _
        txt_MassLongpan.Leave, txt_ParapetHeight.Leave, txt_ColumnHeight.Leave

        ' Verifier le contenu de la saisie et ajuster les valeurs du bâtiment.
        Check_txt(sender)
    End Sub

    ''' <summary>
    ''' Saisie d'un caractère
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        txt_TotalLength.KeyPress, txt_TotalWidth.KeyPress, txt_nbPortalFrames.KeyPress, txt_nbSpans.KeyPress, _
        txt_ThicknessRoof.KeyPress, txt_MassRoof.KeyPress, txt_ThicknessGable.KeyPress, txt_MassGable.KeyPress, txt_ThicknessLongpan.KeyPress, _
        txt_MassLongpan.KeyPress, txt_ParapetHeight.KeyPress, txt_ColumnHeight.KeyPress

        ' Gérer le caractère saisi
        Select Case e.KeyChar
            ' Enter validates only when the box's Tag is empty, the same state CheckData_txt
            ' treats as valid. Leave validates whatever the Tag holds.
            Case ChrW(Keys.Enter)
                ' Touche <Enter>
                If sender.tag = String.Empty Then Check_txt(sender)
            ' Escape throws away the typed text by rewriting the box from the stored value.
            Case ChrW(Keys.Escape)
                ' Touche <Esc>
                Show_txt(sender)

        End Select
    End Sub

    ''' <summary>
    ''' Verifie les saisie sur l'ensemble de la géométrie.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckData_txt() As Boolean

        'Retour
        ' True : saisie valide
        ' False : saisie invalide

        CheckData_txt = True

        ' The result stays True only if all twelve Tags are empty. The first non-empty Tag returns
        ' False at once, and the remaining boxes are not examined.
        If txt_TotalLength.Tag <> String.Empty Then Return False
        If txt_TotalWidth.Tag <> String.Empty Then Return False
        If txt_nbPortalFrames.Tag <> String.Empty Then Return False
        If txt_nbSpans.Tag <> String.Empty Then Return False
        If txt_ThicknessRoof.Tag <> String.Empty Then Return False
        If txt_MassRoof.Tag <> String.Empty Then Return False
        If txt_ThicknessGable.Tag <> String.Empty Then Return False
        If txt_MassGable.Tag <> String.Empty Then Return False
        If txt_ThicknessLongpan.Tag <> String.Empty Then Return False
        If txt_MassLongpan.Tag <> String.Empty Then Return False
        If txt_ParapetHeight.Tag <> String.Empty Then Return False
        If txt_ColumnHeight.Tag <> String.Empty Then Return False

    End Function

    ''' <summary>
    ''' Prise du focus sur une TextBox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txt_GetFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        txt_TotalLength.GotFocus, txt_TotalWidth.GotFocus, txt_nbPortalFrames.GotFocus, txt_nbSpans.GotFocus, _
        txt_ThicknessRoof.GotFocus, txt_MassRoof.GotFocus, txt_ThicknessGable.GotFocus, txt_MassGable.GotFocus, txt_ThicknessLongpan.GotFocus, _
        txt_MassLongpan.GotFocus, txt_ParapetHeight.GotFocus, txt_ColumnHeight.GotFocus, _
        grid_PortalFrames.GotFocus, grid_Spans.GotFocus

        ' The selection state is reset on every focus change, so the roof fields and the length,
        ' width and count boxes leave it Indetermine and both grid flags False.
        ElementsSelectionnes = Enu_ElementsSelectionnes.Indetermine
        lGridPortalFrames = False
        lGridSpans = False

        ' The gable and long-side fields both map to Bardages. The two grids set only their own
        ' flag, and lGridPortalFrames is later passed to DrawCoupeLongitudinale.
        Select Case sender.name
            ' Bardage
            Case txt_ThicknessGable.Name, txt_MassGable.Name
                ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages
            Case txt_ThicknessLongpan.Name, txt_MassLongpan.Name
                ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages
                ' Acrotères
            Case txt_ParapetHeight.Name : ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres
                ' Poteau
            Case txt_ColumnHeight.Name : ElementsSelectionnes = Enu_ElementsSelectionnes.Poteaux
            Case grid_PortalFrames.Name : lGridPortalFrames = True
            Case grid_Spans.Name : lGridSpans = True

        End Select

        ' Repainting both views lets the drawing reflect the new selection state straight away.
        pic_Transversal.Invalidate()
        pic_Longitudinal.Invalidate()

    End Sub

#End Region

#Region " Gestion affichages coupes et vues en plan "

    ' Evènement : Déclenchement paint sur la picturebox de la vue transversale
    Private Sub pic_Transversal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Transversal.Paint

        ' Dessiner le portique général dans la picturebox
        If tab_Geometry.SelectedIndex = 0 Then
            ' Draws PortiqueGeneral, the template frame, rather than any individual frame, along
            ' with rCellEdit and the current ElementsSelectionnes. It draws only while tab 0 is
            ' selected.
            DrawCoupeTransversale( _
                MyBuilding, e.Graphics, pic_Transversal.Width, pic_Transversal.Height, _
                MyBuilding.PortiqueGeneral, _
                rCellEdit, True, False, Enu_FenetreActuelle.Geometrie, False, _
                ElementsSelectionnes, -1, Enu_Jarrets.Indetermine, False, False, _
                Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, _
                -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, _
                Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, _
                1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, 0.0F, 0.0F, 1.0F)
        End If

    End Sub

    ' Evènement : Déclenchement paint sur la picturebox de la vue longitudinale
    Private Sub pic_Longitudinal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Longitudinal.Paint

        ' Dessiner la coupe longitudinale dans la picturebox
        If tab_Geometry.SelectedIndex = 1 Then
            ' Draws the longitudinal section only while tab 1 is selected, and passes
            ' lGridPortalFrames so the drawing can tell when the frame grid has focus.
            DrawCoupeLongitudinale( _
                MyBuilding, e.Graphics, pic_Longitudinal.Width, pic_Longitudinal.Height, _
                True, False, False, _
                rCellEdit, ElementsSelectionnes, lGridPortalFrames, True, False, 0.0F, 0.0F)
        End If

    End Sub
#End Region

#Region " Gestion type de saisie "
    ''' <summary>
    ''' The handler acts only when the mode is actually switching from Engineer, so clicking the
    ''' radio button that is already chosen does not rerun Modification_TypeDimensions.
    ''' </summary>
    Private Sub rbtn_Architect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtn_Architect.Click

        ' The mode is stored before Modification_TypeDimensions runs. The apex position cell of
        ' each span-grid row is then refreshed to match the recalculated values.
        If MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Engineer Then
            MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Architect
            MyBuilding.Modification_TypeDimensions()
            For iGirder As Integer = 0 To grid_Spans.RowCount - 1
                Show_Cell(col_ApexPosition.Index, iGirder)
            Next

            pic_Transversal.Invalidate()
            pic_Longitudinal.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' This mirrors the Architect handler: it switches only from Architect, updates the building,
    ''' refreshes the apex column for every span row and repaints both views.
    ''' </summary>
    Private Sub rbtn_Engineer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtn_Engineer.Click

        If MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Architect Then
            MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Engineer
            MyBuilding.Modification_TypeDimensions()
            For iGirder As Integer = 0 To grid_Spans.RowCount - 1
                Show_Cell(col_ApexPosition.Index, iGirder)
            Next

            pic_Transversal.Invalidate()
            pic_Longitudinal.Invalidate()
        End If
    End Sub

#End Region

End Class
