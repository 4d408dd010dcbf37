' Lets the user edit a building's geometry on a working copy and commit it only when something
' changed. On load the form copies MyBatiment into MyBuilding, reads captions from the language
' file, then fills unit labels, textboxes and the two grids while lBuild is set, so change
' handlers stay idle. Edits go to MyBuilding. The OK button validates with CheckData and compares
' MyBuilding field by field with MyBatiment. Only if something differs does it rebuild wind data,
' flag frames, recompute node positions and surface masses, rescale openings and replace
' MyBatiment with a new copy.
Imports Elnevik_Modal2D_NET

Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MyBuilding is built from MyBatiment, so edits land on MyBuilding while MyBatiment stays the
    ''' reference that btn_OK_Click compares against and uses for the old sizes when rescaling
    ''' openings.
    ''' </summary>
    Private Sub TransfertData()
        MyBuilding = New Cls_Batiment(MyBatiment)
    End Sub

    ''' <summary>
    ''' Reads two blocks of the language file into the same dictionary, one for the form captions
    ''' and one for error messages. Each lookup throws if its key is absent. In the first block that
    ''' shows a message box and skips the remaining assignments. In the second block the remaining
    ''' strings are simply left unset.
    ''' </summary>
    Private Sub GestionLangue()
        Dim colStrings As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim MyReadFile As cls_LinesOfFile

        MyReadFile = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMGEOMETRY")
        MyReadFile.CreationBloc(colStrings)

        Try
            ' Update strings
            Me.Text = colStrings("TITLE")
            Me.btn_OK.Text = colStrings("BTNOK")
            Me.btn_Cancel.Text = colStrings("BTNCANCEL")

            Me.btn_Units.Text = colStrings("UNITS")
            Me.grp_DimensionsType.Text = colStrings("GRPDIMENSIONSTYPE")
            Me.rbtn_Architect.Text = colStrings("ARCHITECT")
            Me.rbtn_Engineer.Text = colStrings("ENGINEER")

            Me.tab_TransversalDirection.Text = colStrings("GRPTRANSVERSAL")
            Me.tab_LongitudinalDirection.Text = colStrings("GRPLONGITUDINAL")

            Me.grp_InplaneGeometryLongitudinal.Text = colStrings("GRPINPLANGEOMETRY")
            Me.grp_InplaneGeometryTransversal.Text = colStrings("GRPINPLANGEOMETRY")
            Me.lbl_TotalLength.Text = colStrings("TOTALLENGTH")
            Me.lbl_TotalWidth.Text = colStrings("TOTALWIDTH")
            Me.lbl_nbFrames.Text = colStrings("NBFRAMES")
            Me.lbl_nbSpans.Text = colStrings("NBSPANS")

            Me.grp_CladdingGable.Text = colStrings("GRPCLADDINGGABLE")
            Me.lbl_ThicknessGable.Text = colStrings("THICKNESSGABLE")
            Me.lbl_MassGable.Text = colStrings("MASSGABLE")
            Me.grp_CladdingLongpan.Text = colStrings("GRPCLADDINGLONGPAN")
            Me.lbl_ThicknessLongpan.Text = colStrings("THICKNESSLONGPAN")
            Me.lbl_MassLongpan.Text = colStrings("MASSLONGPAN")
            Me.grp_Roof.Text = colStrings("GRPROOF")
            Me.lbl_ThicknessRoof.Text = colStrings("THICKNESSROOF")
            Me.lbl_MassRoof.Text = colStrings("MASSROOF")
            Me.grp_Parapet.Text = colStrings("GRPPARAPET")
            Me.chk_Parapet.Text = colStrings("PARAPET")
            Me.lbl_ParapetHeight.Text = colStrings("PARAPETHEIGHT")
            Me.grp_Column.Text = colStrings("GRPCOLUMN")
            Me.lbl_ColumnHeight.Text = colStrings("COLUMNHEIGHT")

            Me.col_SpanID.HeaderText = colStrings("SPANS")
            ' Headers that carry a length get the current length unit appended in parentheses,
            ' which is why this method is run again after the unit dialog closes.
            Me.col_SpanLength.HeaderText = colStrings("SPANLENGTH") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_LeftColumn.HeaderText = colStrings("COLUMNPOSITION") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_HeightApex.HeaderText = colStrings("HEIGHTAPEX") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_ApexPosition.HeaderText = colStrings("APEXPOSITION") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_ApexRelativePos.HeaderText = colStrings("APEXRELATIVEPOS")
            Me.str_NoSaved = colStrings("WARNING")
            Me.col_Frame.HeaderText = colStrings("PORTALFRAME")
            Me.col_DFrames.HeaderText = colStrings("DFRAMES") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_PosFrame.HeaderText = colStrings("POSFRAME") & " (" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & ")"
            Me.col_ContinuityFactor.HeaderText = colStrings("CONTINUITY")
            Me.str_AutoValue = colStrings("AUTOVALUE")
        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            ' Clearing in Finally empties the dictionary even after a failed lookup, so the
            ' #ERRORMESSAGES block is read into an empty collection.
            colStrings.Clear()
        End Try

        MyReadFile = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        MyReadFile.CreationBloc(colStrings)

        Try
            Me.str_ERRVALEUR = colStrings("ERRVALEUR")
            Me.str_ERRVALNUM = colStrings("ERRVALNUM")
            Me.str_ERRVALHLIM = colStrings("ERRVALHLIM")
            Me.str_ERRVALINT = colStrings("ERRVALINT")

        Catch ex As Exception
        Finally
            colStrings.Clear()
        End Try

        ' Tooltips are set only when rows exist, because indexing a cell of an empty grid would
        ' throw.
        If grid_Spans.RowCount > 0 Then
            ' Tooltip of the cell holding an automatic value
            grid_Spans.Item(2, 0).ToolTipText = str_AutoValue
        End If

        ' Row indices come from MyBuilding.nbPortiques, so the frame grid must hold at least that
        ' many rows, and at least two, for the index nbPortiques - 2 to be valid.
        If grid_PortalFrames.RowCount > 0 Then
            ' Tooltips of the cells holding automatic values
            grid_PortalFrames.Item(2, MyBuilding.nbPortiques - 2).ToolTipText = str_AutoValue
            grid_PortalFrames.Item(2, 0).ToolTipText = str_AutoValue
            grid_PortalFrames.Item(2, MyBuilding.nbPortiques - 1).ToolTipText = str_AutoValue
            grid_PortalFrames.Item(1, MyBuilding.nbPortiques - 1).ToolTipText = str_AutoValue
        End If

    End Sub

    ''' <summary>
    ''' Lengths index tabUnitLongueur with indUnitLongueur, while the three thicknesses index the
    ''' same table with indUnitDimension.
    ''' </summary>
    Private Sub Remplir_lblUnit()
        lbl_TotalLengthUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitLongueur))
        lbl_TotalWidthUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitLongueur))
        lbl_ThicknessRoofUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitDimension))
        lbl_ThicknessGableUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitDimension))
        lbl_ThicknessLongpanUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitDimension))
        lbl_ParapetHeightUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitLongueur))
        lbl_ColumnHeightUnit.Text = tabUnitLongueur(CInt(InfoUnit.indUnitLongueur))

        ' A surface-mass label is "kg/" plus the length unit plus "2"; with a length unit text of
        ' "m" this reads "kg/m2".
        lbl_SurfacicMassGableUnit.Text = "kg/" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & "2"
        lbl_SurfacicMassLongpanUnit.Text = "kg/" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & "2"
        lbl_SurfacicMassRoofUnit.Text = "kg/" & tabUnitLongueur(CInt(InfoUnit.indUnitLongueur)) & "2"
    End Sub

    ''' <summary>
    ''' lBuild stays True for the whole fill, so setting chk_Parapet.Checked here raises
    ''' CheckedChanged without that handler writing back into MyBuilding.
    ''' </summary>
    Private Sub InitialiseWindow()

        lBuild = True
        ' Set first tab
        Me.tab_Geometry.SelectedIndex = 0

        lGridSpans = True
        Me.rbtn_Architect.Checked = (MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Architect)
        Me.rbtn_Engineer.Checked = (MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Engineer)
        Me.chk_Parapet.Checked = MyBuilding.lAcrotere

        ' Remplissage des labels des unités
        ' labels des unités
        Remplir_lblUnit()

        Remplir_Alltxt()
        ' Read data 
        Remplir_gridSpans()
        Remplir_gridPortalFrames()
        ' enable/disable ParapetHeight textbox
        Me.txt_ParapetHeight.Enabled = Me.chk_Parapet.Checked
        ' Repeats the enable, focus and clear logic of chk_Parapet_CheckedChanged, since that
        ' handler returns early while lBuild is set.
        If Me.chk_Parapet.Checked Then
            Me.txt_ParapetHeight.Focus()
        Else
            Me.txt_ParapetHeight.Text = String.Empty
        End If
        ' From here on, control changes are handled as user edits.
        lBuild = False
    End Sub

    ''' <summary>
    ''' Order matters. TransfertData must run first because GestionLangue reads
    ''' MyBuilding.nbPortiques for the tooltips and InitialiseWindow reads MyBuilding throughout.
    ''' </summary>
    Private Sub Frm_Geometry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.hlp_Geometry.HelpNamespace = FilePORTAL.Help
        ' Transfer data
        TransfertData()
        ' Read language file
        GestionLangue()
        ' Initialise different controls of the window
        InitialiseWindow()
    End Sub

    ''' <summary>
    ''' Shows as many whole rows as fit above pic_Longitudinal, capped at RowCount. With a gap of
    ''' 300 between the two tops, a header of 40 and ROWHEIGH of 20, this gives floor((300 - 40 -
    ''' 11) / 20) = 12 rows. With 5 rows, the height becomes 5 * 20 + 40 + 2 = 142.
    ''' </summary>
    Private Sub grid_PortalFrames_ColumnHeadersHeightChanged(sender As Object, e As EventArgs) Handles grid_PortalFrames.ColumnHeadersHeightChanged
        ' Set the height of the grid view rows (to avoid scroll bar vertical)
        grid_PortalFrames.Height = CInt(Math.Min(grid_PortalFrames.RowCount, Math.Floor(CDbl(pic_Longitudinal.Location.Y - grid_PortalFrames.Location.Y - grid_PortalFrames.ColumnHeadersHeight - 11) / CDbl(Constants.ROWHEIGH))) * Constants.ROWHEIGH + grid_PortalFrames.ColumnHeadersHeight + 2)
    End Sub

    ''' <summary>
    ''' Same sizing as the frame grid, measured against pic_Transversal.
    ''' </summary>
    Private Sub grid_Spans_ColumnHeadersHeightChanged(sender As Object, e As EventArgs) Handles grid_Spans.ColumnHeadersHeightChanged
        ' Set the height of the grid view rows (to avoid scroll bar vertical)
        grid_Spans.Height = CInt(Math.Min(grid_Spans.RowCount, Math.Floor(CDbl(pic_Transversal.Location.Y - grid_Spans.Location.Y - grid_Spans.ColumnHeadersHeight - 11) / CDbl(Constants.ROWHEIGH))) * Constants.ROWHEIGH + grid_Spans.ColumnHeadersHeight + 2)
    End Sub

    ''' <summary>
    ''' On each tab switch, rCellEdit takes the row of the first selected cell of the visible grid,
    ''' or -1 when none is selected, and ElementsSelectionnes is set before that tab's picture box
    ''' is invalidated for repainting.
    ''' </summary>
    Private Sub tab_Geometry_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab_Geometry.SelectedIndexChanged
        If tab_Geometry.SelectedIndex = 0 Then
            grid_Spans.Focus()
            rCellEdit = -1
            If grid_Spans.SelectedCells.Count > 0 Then
                rCellEdit = grid_Spans.SelectedCells(0).RowIndex
            End If
            ElementsSelectionnes = Enu_ElementsSelectionnes.Travee
            pic_Transversal.Invalidate()
        Else
            grid_PortalFrames.Focus()
            rCellEdit = -1
            If grid_PortalFrames.SelectedCells.Count > 0 Then
                rCellEdit = grid_PortalFrames.SelectedCells(0).RowIndex
            End If
            ElementsSelectionnes = Enu_ElementsSelectionnes.Indetermine
            pic_Longitudinal.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Opens the configuration dialog on tab index 3. After Dispose, the next access to
    ''' My.Forms.Frm_Configuration creates a fresh default instance.
    ''' </summary>
    Private Sub btn_Units_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Units.Click
        ' Display the Configuration form
        My.Forms.Frm_Configuration.tab_frmConfiguration.SelectedIndex = 3
        My.Forms.Frm_Configuration.ShowDialog()
        My.Forms.Frm_Configuration.Dispose()
        ' Gestion langue
        GestionLangue()
        ' refill lblUnit
        Remplir_lblUnit()
        'Refill textBoxes
        Remplir_Alltxt()
        ' Grids are refilled after the dialog, alongside the labels, headers and textboxes that
        ' show units.
        Remplir_gridSpans()
        Remplir_gridPortalFrames()
        pic_Transversal.Invalidate()

    End Sub


    ''' <summary>
    ''' Nothing happens unless CheckData returns True; the dialog then closes whether or not
    ''' anything was changed.
    ''' </summary>
    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        If CheckData() Then
            ' ----------------------------------------------------
            ' Check if update required
            ' ----------------------------------------------------
            Dim UpdateNoesNonSupport As Boolean
            Dim UpdateGeom As Boolean

            Dim itrav As Integer
            Dim iPort As Integer
            Dim iTrav2 As Integer
            Dim iPort2 As Integer
            Dim iTrav3 As Integer
            Dim iPort3 As Integer
            Dim Index As Integer

            ' Check geometrical dimensions of the building
            With MyBuilding
                ' UpdateNoesNonSupport is True when surface masses, roof and gable thickness,
                ' parapet flag and frame count all equal the originals, so True means unchanged.
                ' HAcrotere is compared only when the parapet is on, so editing the height of an
                ' unchecked parapet does not count.
                UpdateNoesNonSupport = ((.MSurfToiture = MyBatiment.MSurfToiture) AndAlso (.MSurfLongpan = MyBatiment.MSurfLongpan) AndAlso (.EpToiture = MyBatiment.EpToiture) AndAlso (.lAcrotere = MyBatiment.lAcrotere) AndAlso (.EpPignon = MyBatiment.EpPignon) AndAlso (.nbPortiques = MyBatiment.nbPortiques))
                If .lAcrotere Then UpdateNoesNonSupport = (UpdateNoesNonSupport AndAlso (.HAcrotere = MyBatiment.HAcrotere))

                ' Check the continuity factors of purlins
                If UpdateNoesNonSupport Then
                    For iPort = 0 To .nbPortiques - 1
                        ' Continuity factors are compared within Constants.ZERO rather than
                        ' exactly. The loop runs only when both frame counts match, so every index
                        ' exists in both buildings.
                        UpdateNoesNonSupport = (UpdateNoesNonSupport AndAlso (Math.Abs(.Portiques(iPort).ContinuityFactor - MyBatiment.Portiques(iPort).ContinuityFactor) <= Constants.ZERO))
                    Next
                End If

                ' Check the geometrical data of the frames
                UpdateGeom = ((.TypeDeDimensions = MyBatiment.TypeDeDimensions) AndAlso (.EpLongpan = MyBatiment.EpLongpan) AndAlso (.nbTravees = MyBatiment.nbTravees) AndAlso (.HPoteaux = MyBatiment.HPoteaux) AndAlso (.nbPortiques = MyBatiment.nbPortiques))
                ' UpdateGeom is also True for unchanged. Per frame, it compares position, then the
                ' column positions 0 to nbTravees (one more than the span count), then ridge
                ' height and ridge position for spans 0 to nbTravees - 1. Every Exit For stops at
                ' the first difference.
                If UpdateGeom Then
                    For iPort = 0 To .nbPortiques - 1
                        UpdateGeom = (UpdateGeom AndAlso (.Portiques(iPort).Position = MyBatiment.Portiques(iPort).Position))
                        If UpdateGeom Then
                            For iTrav = 0 To .nbTravees
                                UpdateGeom = (UpdateGeom AndAlso (.Portiques(iPort).Poteaux(iTrav).Position = MyBatiment.Portiques(iPort).Poteaux(iTrav).Position))
                                If Not UpdateGeom Then Exit For
                            Next
                            If UpdateGeom Then
                                For iTrav = 0 To .nbTravees - 1
                                    UpdateGeom = (UpdateGeom AndAlso (.Portiques(iPort).HFaitage(iTrav) = MyBatiment.Portiques(iPort).HFaitage(iTrav)) AndAlso (.Portiques(iPort).pFaitage(iTrav) = MyBatiment.Portiques(iPort).pFaitage(iTrav)))
                                    If Not UpdateGeom Then Exit For
                                Next
                            End If
                        End If
                        If Not UpdateGeom Then Exit For
                    Next
                End If
                ' ----------------------------------------------------

            End With

            ' Return a new value to the class Cls_Batiment
            If (Not UpdateNoesNonSupport OrElse Not UpdateGeom) Then
                ' Return a new value to the class Cls_Vent
                MyBuilding.VentN = New Cls_Vent((MyBuilding.Parameters.Standard = enu_Reglements.EurocodeANFrance))
                ' Runs when either check found a difference. VentN is rebuilt from whether the
                ' standard is EurocodeANFrance. Every frame is flagged through MyBuilding(iPort) =
                ' True, even when only masses differ. The generated-case flags are cleared only on
                ' a geometry change.
                For iPort = 0 To MyBuilding.nbPortiques - 1
                    With MyBuilding.Portiques(iPort)
                        'Si la Geometrie du portique a change, MAJ Noeuds non support
                        If (Not UpdateGeom) Then
                            'Remise a Zero du Flag indiquant que les cas de vent et neige ont ete generes
                            .lCasVentNeigeGeneres = False
                            .lCombinaisonsGenerees = False
                        End If
                    End With
                    ' MàJ du statut (résultats obsolètes)
                    MyBuilding(iPort) = True
                Next

                With MyBuilding

                    ' When geometry changed, each span not holding a PoutrePlancher gets its
                    ' PoutresPlancher position reset to half of HPoteaux; for example, 6 gives 3.
                    ' After that, node positions and then surface masses are recomputed for every
                    ' frame.
                    For iPort = 0 To .nbPortiques - 1
                        'Repositionnement des jarrets
                        If Not UpdateGeom Then
                            For iTrav = 0 To .nbTravees - 1
                                If .Portiques(iPort).ElementEnTravee(iTrav) <> enu_ElementEnTravee.PoutrePlancher Then
                                    .Portiques(iPort).PoutresPlancher(iTrav).Position = (.HPoteaux / 2)
                                End If
                            Next
                        End If

                        'Calcul de la position des noeuds physiques (selon type de dimensions geometriques)
                        .Portiques(iPort).CalculePositionNoeudPhysique(.TypeDeDimensions, .EpLongpan, .Largeur, .lAcrotere, .HAcrotere, .HPoteaux, .Parameters, True)
                        'Mise à Jour des Masses Surfaciques à appliquer aux poutres
                        .Portiques(iPort).MAJMassesSurf(.MSurfLongpan, .MSurfToiture, .lAcrotere, .LongueurApplicationMSurf(iPort))
                    Next

                    ' Openings on the four sides follow the new sizes. Detailed openings scale
                    ' height and Z by the HPoteaux ratio; for example, HPoteaux 5 to 6 turns a
                    ' height of 2 into 2.4. Width and XY position are scaled by the Largeur ratio
                    ' for indices 0 and 1 and by the Longueur ratio for indices 2 and 3. The old
                    ' opening is read at the same index, so both lists must have the same count.
                    If Not UpdateGeom Then
                        For Index = 0 To 3
                            With .Ouvertures(Index)
                                If .lDetail Then
                                    For iTrav = 0 To .Ouvertures.Count - 1
                                        Dim struc_Ouv As struc_Ouverture = .Ouvertures(iTrav)
                                        struc_Ouv.Hauteur = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).Hauteur * (MyBuilding.HPoteaux / MyBatiment.HPoteaux)
                                        struc_Ouv.PosZ = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).PosZ * (MyBuilding.HPoteaux / MyBatiment.HPoteaux)

                                        Select Case Index
                                            Case 0, 1
                                                struc_Ouv.Largeur = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).Largeur * (MyBuilding.Largeur / MyBatiment.Largeur)
                                                struc_Ouv.PosXY = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).PosXY * (MyBuilding.Largeur / MyBatiment.Largeur)
                                            Case 2, 3
                                                struc_Ouv.Largeur = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).Largeur * (MyBuilding.Longueur / MyBatiment.Longueur)
                                                struc_Ouv.PosXY = MyBatiment.Ouvertures(Index).Ouvertures(iTrav).PosXY * (MyBuilding.Longueur / MyBatiment.Longueur)
                                        End Select
                                        ' The modified entry is stored back at its index once all
                                        ' four fields are set.
                                        .Ouvertures(iTrav) = struc_Ouv
                                    Next
                                Else
                                    ' Without detail, the global area keeps its share of the wall.
                                    ' For example, an AireGlobal of 10 on an old 5 × 20 wall
                                    ' becomes 10 / 100 × 120 = 12 on a new 6 × 20 wall.
                                    Select Case Index
                                        Case 0, 1
                                            .AireGlobal = MyBatiment.Ouvertures(Index).AireGlobal / (MyBatiment.HPoteaux * MyBatiment.Largeur) * (MyBuilding.HPoteaux * MyBuilding.Largeur)
                                        Case 2, 3
                                            .AireGlobal = MyBatiment.Ouvertures(Index).AireGlobal / (MyBatiment.HPoteaux * MyBatiment.Longueur) * (MyBuilding.HPoteaux * MyBuilding.Longueur)
                                    End Select
                                End If
                            End With
                        Next


                    End If
                End With
                ' MyBatiment becomes a new instance built from MyBuilding and is marked modified;
                ' MyBuilding stays the form's working object.
                MyBatiment = New Cls_Batiment(MyBuilding)
                MyBatiment.IsModified = True
                ' RAZ des checkbox result of Frm_Portalplus and disable Frm_Criteres and Frm_Results
                Frm_PortalPlus.UpdateChecked_Results(False)
                ' Earlier results no longer match the geometry, so the main form's result and
                ' criteria options are unchecked and disabled.
                Frm_PortalPlus.UpdateEnabled_Results(False)
                Frm_PortalPlus.UpdateEnabled_Criteria(False)
                Frm_PortalPlus.UpdateChecked_Criteria(False)
            End If
            ' The dialog closes after valid input even when nothing changed; in that case
            ' MyBatiment is left as it was. The button carries no DialogResult, so invalid input
            ' keeps the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Ignored during InitialiseWindow. The textbox is filled from HAcrotere before it may be
    ''' cleared, so unchecking keeps the stored height in MyBuilding and checking again shows it.
    ''' Both pictures are redrawn because the parapet appears in each.
    ''' </summary>
    Private Sub chk_Parapet_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_Parapet.CheckedChanged
        If lBuild Then Exit Sub
        ' Value of structure Cls_Batiment
        MyBuilding.lAcrotere = Me.chk_Parapet.Checked

        ' Affichage
        ' ----------
        ' textBoxes
        Me.txt_ParapetHeight.Text = GetStringWithUnit(MyBuilding.HAcrotere, enu_TypeVariable.Longueur, False)
        ' enable/disable ParapetHeight textbox
        Me.txt_ParapetHeight.Enabled = Me.chk_Parapet.Checked
        If Me.chk_Parapet.Checked Then
            Me.txt_ParapetHeight.Focus()
        Else
            Me.txt_ParapetHeight.Text = String.Empty
        End If
        pic_Transversal.Invalidate()
        pic_Longitudinal.Invalidate()
    End Sub

    ''' <summary>
    ''' For each frame and span, takes both beam ends at 2 * itrav and 2 * itrav + 1. An end's depth
    ''' is the haunch Dh when lJarret is set, otherwise section H / cos(Angle), the vertical depth
    ''' of the inclined section. Spans holding a PoutrePlancher add that beam's position. For
    ''' example, position 3, H 0.4 and angle 0 give 3.4, and the returned maximum is 3.4 + 0.5 =
    ''' 3.9. With no frames or spans the result is 0.5.
    ''' </summary>
    Private Function MaxFloorLevel() As Double
        Dim Cote As Double
        Dim Hmax As Double = 0.0
        Dim itrav As Integer
        Dim iPort As Integer

        'Recherche de la hauteur maximale des bordes de plancher
        For iPort = 0 To MyBuilding.nbPortiques - 1 '-- boucle sur portique
            For itrav = 0 To MyBuilding.nbTravees - 1 '-- boucle sur travée
                If MyBuilding.Portiques(iPort).ElementEnTravee(itrav) = enu_ElementEnTravee.PoutrePlancher Then
                    If MyBuilding.Portiques(iPort).Jarrets(2 * itrav).lJarret Then
                        Cote = MyBuilding.Portiques(iPort).PoutresPlancher(itrav).Position + MyBuilding.Portiques(iPort).Jarrets(2 * itrav).Dh
                    Else
                        Cote = MyBuilding.Portiques(iPort).PoutresPlancher(itrav).Position + MyBuilding.Portiques(iPort).Poutres(2 * itrav).Section.H / Math.Cos(MyBuilding.Portiques(iPort).Poutres(2 * itrav).Angle)
                    End If
                    If Cote > Hmax Then Hmax = Cote
                    If MyBuilding.Portiques(iPort).Jarrets(2 * itrav + 1).lJarret Then
                        Cote = MyBuilding.Portiques(iPort).PoutresPlancher(itrav).Position + MyBuilding.Portiques(iPort).Jarrets(2 * itrav + 1).Dh
                    Else
                        Cote = MyBuilding.Portiques(iPort).PoutresPlancher(itrav).Position + MyBuilding.Portiques(iPort).Poutres(2 * itrav + 1).Section.H / Math.Cos(MyBuilding.Portiques(iPort).Poutres(2 * itrav + 1).Angle)
                    End If
                    If Cote > Hmax Then Hmax = Cote
                Else
                    If MyBuilding.Portiques(iPort).Jarrets(2 * itrav).lJarret Then
                        Cote = MyBuilding.Portiques(iPort).Jarrets(2 * itrav).Dh
                    Else
                        Cote = MyBuilding.Portiques(iPort).Poutres(2 * itrav).Section.H / Math.Cos(MyBuilding.Portiques(iPort).Poutres(2 * itrav).Angle)
                    End If
                    If Cote > Hmax Then Hmax = Cote
                    If MyBuilding.Portiques(iPort).Jarrets(2 * itrav + 1).lJarret Then
                        Cote = MyBuilding.Portiques(iPort).Jarrets(2 * itrav + 1).Dh
                    Else
                        Cote = MyBuilding.Portiques(iPort).Poutres(2 * itrav + 1).Section.H / Math.Cos(MyBuilding.Portiques(iPort).Poutres(2 * itrav + 1).Angle)
                    End If
                    If Cote > Hmax Then Hmax = Cote
                End If
            Next
        Next
        Hmax += 0.5
        Return Hmax
    End Function

End Class
