' Provides the dialog for choosing, span by span of the current portal frame, whether the span
' holds nothing, a floor beam or an intermediate column, and at what level the floor beam sits. On
' load it builds a working Cls_Portique from the building's current portal, reads the labels from
' the language file, then fills a grid with one row per span and a drop-down overlaid on each
' row's Element cell. The drop-down and cell-edit handlers write straight into that working
' portal, and pic_Geometry redraws it with the row in rCell passed along. rCell and cCell are set
' by CellBeginEdit, SelectionChanged and the drop-down, and are read by CellEndEdit and Paint. On
' OK it counts the element types and compares them with the building's portal, then adds or
' removes column restraints at the floor beam levels. It replaces the building's portal and resets
' the main form's results only when something changed.
Imports Power_Tables_PortalPlus
Imports Cticm_Analys2D_PTP
Imports Cticm_LTBN_PTP
Imports CTICM_Modal2D



Public Class Frm_FloorBeam

    ''' <summary>
    ''' Working portal that every handler edits; it is created in TransfertData, drawn by
    ''' pic_Geometry_Paint, and released in FormClosed.
    ''' </summary>
    Private MyPortique As Cls_Portique

    ''' <summary>
    ''' str_Element is indexed in the same order as enu_ElementEnTravee, because a drop-down's
    ''' SelectedIndex is both set from ElementEnTravee and cast back to it. rCell and cCell hold the
    ''' row and column of the cell last selected or edited, and rCell is -1 when nothing is
    ''' selected.
    ''' </summary>
    Private str_Element() As String, rCell, cCell As Integer
    ''' <summary>
    ''' English defaults for the validation messages; GestionLangue replaces them when the language
    ''' file provides the keys.
    ''' </summary>
    Private str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt As String
    ''' <summary>
    ''' Row height in pixels shared by the grid rows and the overlaid drop-downs; Remplir_gridSpans
    ''' raises it to the tallest drop-down.
    ''' </summary>
    Private HLINE As Integer = 22

    ''' <summary>
    ''' The labels and messages are set before InitializeComponent so they have a value even if the
    ''' language file lacks some keys.
    ''' </summary>
    Public Sub New()
        str_Element = New String() {"Nothing", "Floor beam", "Intermediate column"}
        str_ErrVal = "Enter a value"
        str_ErrValNum = "Enter a numerical value"
        str_ErrValLim = "Value out of limits"
        str_ErrValInt = "Enter an integer"
        InitializeComponent()
    End Sub

#Region "Gestion Affichage"
    ''' <summary>
    ''' The handlers only modify this working portal; the building's portal is touched only in
    ''' btn_OK_Click.
    ''' </summary>
    Private Sub TransfertData()

        '-----------------------
        '-- Initialize portico 
        '-----------------------
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

    End Sub

    ''' <summary>
    ''' Dictionary.Item throws on a missing key, so in each block the keys read before the failing
    ''' one keep their translations and the later ones keep the constructor defaults. The dictionary
    ''' is cleared in Finally so the second block starts empty.
    ''' </summary>
    Private Sub GestionLangue()

        Dim dic As New System.Collections.Generic.Dictionary(Of String, String)
        Dim LanguageFloor As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMFLOORBEAM")

        Call LanguageFloor.CreationBloc(dic)
        Try
            Me.Text = dic.Item("TITLE") + " " + NomPortique(iPortiqueEnCours)
            Me.btn_OK.Text = dic.Item("BTNOK")
            Me.btn_Cancel.Text = dic.Item("BTNCANCEL")
            Me.col_SpanID.HeaderText = dic.Item("SPANID")
            Me.col_Element.HeaderText = dic.Item("ELEMENT")
            ' The floor beam column header carries the current length unit, the same unit used to
            ' format and validate the level values.
            Me.col_FloorBeam.HeaderText = dic.Item("LEVELFLOORBEAM") + " (" + tabUnitLongueur(InfoUnit.indUnitLongueur) + ")"
            str_Element(0) = dic.Item("NOTHING")
            str_Element(1) = dic.Item("FLOORBEAM")
            str_Element(2) = dic.Item("COLUMN")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" + FilePORTAL.Langue + ")", MsgBoxStyle.Critical, "Error")
        Finally
            dic.Clear()
        End Try

        ' The empty Catch means missing error-message keys fail silently and leave the English
        ' defaults in place.
        Dim LanguageErrorMessages As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        Call LanguageErrorMessages.CreationBloc(dic)

        Try
            str_ErrVal = dic.Item("ERRVALEUR")
            str_ErrValNum = dic.Item("ERRVALNUM")
            str_ErrValLim = dic.Item("ERRVALHLIM")
            str_ErrValInt = dic.Item("ERRVALINT")
        Catch ex As Exception

        Finally
            dic.Clear()
        End Try


    End Sub

    ''' <summary>
    ''' The order matters: the grid reads MyPortique, so TransfertData must run first. The
    ''' drop-downs copy str_Element when they are created, so GestionLangue must run before
    ''' Remplir_gridSpans.
    ''' </summary>
    Private Sub Frm_FloorBeam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        hlp_FloorBeams.HelpNamespace = FilePORTAL.Help
        Call TransfertData()
        Call GestionLangue()
        Call Remplir_gridSpans()
    End Sub

    ''' <summary>
    ''' Overlays a drop-down list on the Element cell of row rIndex. The row index is encoded in the
    ''' control name after the last underscore, and the handlers parse it back from there. The
    ''' initial Top uses the row's current height and is corrected later by Remplir_gridSpans once
    ''' HLINE is final.
    ''' </summary>
    Private Sub AddcmbElement(ByVal rIndex As Integer)
        Dim cmb As New System.Windows.Forms.ComboBox

        cmb.Name = "cmb_Element" + "_" + CStr(rIndex)
        cmb.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        cmb.Height = HLINE
        cmb.Width = col_Element.Width
        cmb.Top = grid_Spans.ColumnHeadersHeight + rIndex * grid_Spans.Rows(rIndex).Height + 1
        cmb.Left = col_SpanID.Width
        cmb.BackColor = System.Drawing.SystemColors.Window

        ' Populate the combo box.
        cmb.Items.Clear()
        For i As Integer = 0 To str_Element.GetUpperBound(0)
            cmb.Items.Add(str_Element(i))
        Next i
        ' SelectedIndex is set before the handlers are attached, so the initial selection does not
        ' fire ComboBox_SelectedIndexChanged, which would reset that span's floor beam and column.
        cmb.SelectedIndex = MyPortique.ElementEnTravee(rIndex)

        AddHandler cmb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        AddHandler cmb.DropDown, AddressOf ComboBox_DropDown

        ' add the combo box to the dataGridViewSpans
        grid_Spans.Controls.Add(cmb)


    End Sub

    ''' <summary>
    ''' Only column 2 is handled. Floor beam spans get an editable cell showing the stored position,
    ''' and other spans get a greyed read-only cell. Unlike the drop-down handler, this method does
    ''' not clear an existing value.
    ''' </summary>
    Private Sub Show_CellSpans(ByVal cIndex As Integer, ByVal rIndex As Integer)

        Select Case cIndex
            Case 2
                If MyPortique.ElementEnTravee(rIndex) = enu_ElementEnTravee.PoutrePlancher Then
                    grid_Spans.Item(2, rIndex).Value = GetStringWithUnit(MyPortique.PoutresPlancher(rIndex).Position, enu_TypeVariable.Longueur, False)
                    grid_Spans.Item(2, rIndex).ReadOnly = False
                    grid_Spans.Item(2, rIndex).Style.BackColor = System.Drawing.SystemColors.Window
                    grid_Spans.Item(2, rIndex).Style.ForeColor = System.Drawing.SystemColors.ControlText
                Else
                    grid_Spans.Item(2, rIndex).ReadOnly = True
                    grid_Spans.Item(2, rIndex).Style.BackColor = System.Drawing.SystemColors.Control
                    grid_Spans.Item(2, rIndex).Style.ForeColor = System.Drawing.SystemColors.InactiveCaptionText

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Works in three passes: the first adds the rows and drop-downs and grows HLINE, the second
    ''' sets every row height to HLINE and realigns each drop-down's Top, and the third aligns Left
    ''' and Width with the columns.
    ''' </summary>
    Private Sub Remplir_gridSpans()


        grid_Spans.Rows.Clear()

        For iTravee As Integer = 0 To MyPortique.nbSpans - 1
            grid_Spans.Rows.Add()
            grid_Spans(0, iTravee).Value = iTravee + 1
            Call AddcmbElement(iTravee)
            HLINE = Math.Max(HLINE, Me.grid_Spans.Controls("cmb_Element" & "_" & CStr(iTravee)).Height)
            Call Show_CellSpans(2, iTravee)
        Next

        For iTravee As Integer = 0 To grid_Spans.RowCount - 1
            grid_Spans.Rows(iTravee).Height = HLINE
            Me.grid_Spans.Controls("cmb_Element" & "_" & CStr(iTravee)).Top = grid_Spans.ColumnHeadersHeight + HLINE * iTravee + 1

        Next

        For iTravee As Integer = 0 To grid_Spans.RowCount - 1
            Me.grid_Spans.Controls("cmb_Element" & "_" & CStr(iTravee)).Left = col_SpanID.Width
            Me.grid_Spans.Controls("cmb_Element" & "_" & CStr(iTravee)).Width = col_Element.Width

        Next

        ' The visible row count is the smaller of RowCount and the number of HLINE rows that fit
        ' above pic_Geometry with a 20-pixel margin. For example, a 300-pixel gap, a 23-pixel
        ' header and HLINE 22 give floor(257/22) = 11 rows; with 5 spans the height is 5*22+23+2 =
        ' 135.
        grid_Spans.Height = CInt(Math.Min(CDbl(grid_Spans.RowCount), Math.Floor((pic_Geometry.Location.Y - grid_Spans.Location.Y - grid_Spans.ColumnHeadersHeight - 20) / HLINE)) * HLINE + grid_Spans.ColumnHeadersHeight + 2)


    End Sub

    ''' <summary>
    ''' Marks the span ID cell of the selected row in red only when the selection is outside column
    ''' 0, and resets every other row. It then stores the row in rCell and repaints so the drawing
    ''' follows the selection.
    ''' </summary>
    Private Sub grid_Spans_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Spans.SelectionChanged
        rCell = -1


        For i As Integer = 0 To grid_Spans.RowCount - 1
            If grid_Spans.SelectedCells.Count > 0 AndAlso i = grid_Spans.SelectedCells(0).RowIndex Then
                If grid_Spans.SelectedCells(0).ColumnIndex > 0 Then
                    grid_Spans(0, i).Style.BackColor = Color.Red
                End If
            Else
                grid_Spans(0, i).Style.BackColor = System.Drawing.SystemColors.Control
            End If
        Next
        If grid_Spans.SelectedCells.Count > 0 Then
            rCell = grid_Spans.SelectedCells(0).RowIndex
        End If

        pic_Geometry.Invalidate()

    End Sub

    ''' <summary>
    ''' Returns False as soon as any level cell of a span carries error text, and True otherwise,
    ''' including when the grid has no rows.
    ''' </summary>
    Private Function CheckData_gridSpans() As Boolean

        CheckData_gridSpans = True

        If grid_Spans.RowCount > 0 Then
            For iTravee As Integer = 0 To MyPortique.nbSpans - 1
                If grid_Spans(2, iTravee).ErrorText <> String.Empty Then
                    CheckData_gridSpans = False
                    Exit Function
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Returns the deeper of the two rafter ends of span iTravee, which sit at indices 2*iTravee
    ''' and 2*iTravee+1. Each end uses its haunch depth Dh when lJarret is set and the section
    ''' height otherwise. For example, a left haunch with Dh 0.6 and an unhaunched right end with H
    ''' 0.4 give 0.6.
    ''' </summary>
    Private Function MaxFloorLevel(ByVal iTravee As Integer)

        'Gerer le cas où la traverse correspond à une poutre : Intégrer le DH

        If MyPortique.Jarrets(2 * iTravee).lJarret Then
            MaxFloorLevel = MyPortique.Jarrets(2 * iTravee).Dh
        Else
            MaxFloorLevel = MyPortique.Poutres(2 * iTravee).Section.H
        End If


        If MyPortique.Jarrets(2 * iTravee + 1).lJarret Then
            MaxFloorLevel = Math.Max(CDbl(MaxFloorLevel), CDbl(MyPortique.Jarrets(2 * iTravee + 1).Dh))
        Else
            MaxFloorLevel = Math.Max(CDbl(MaxFloorLevel), CDbl(MyPortique.Poutres(2 * iTravee + 1).Section.H))
        End If

    End Function

    ''' <summary>
    ''' Uses cCell and rCell recorded by CellBeginEdit rather than the event arguments.
    ''' </summary>
    Private Sub grid_Spans_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Spans.CellEndEdit

        Dim StateControl As Boolean
        Dim retour As Double
        Dim dHLimMax As Double

        Select Case cCell
            Case 2

                ' The upper limit keeps the floor beam below the column top by
                ' FLOORBEAMLEVELSUMMIT plus the rafter depth. For example, HPoteaux 6,
                ' FLOORBEAMLEVELSUMMIT 0.5 and MaxFloorLevel 0.6 give 4.9.
                dHLimMax = MyBatiment.HPoteaux - Limits.FLOORBEAMLEVELSUMMIT - MaxFloorLevel(rCell)

                ' When the span has a ridge haunch, the limit is also capped below the ridge
                ' height minus the same margin and that haunch's depth.
                If MyPortique.JarretsFaitage(rCell).lJarret Then
                    dHLimMax = Math.Min(dHLimMax, CDbl(MyPortique.HFaitage(rCell) - Limits.FLOORBEAMLEVELSUMMIT - MyPortique.JarretsFaitage(rCell).Dh))

                End If

                With grid_Spans.Item(2, rCell)

                    ' A return of 0 is treated as valid input, and retour then holds the converted
                    ' value, which is stored as the floor beam position. Any other return passes
                    ' the cell to GestionErreurDataGridViewCell with the same bounds and localized
                    ' messages.
                    If ValideSaisieTextBox(.Value, True, True, Limits.FLOORBEAMLEVELFOOT, True, True, dHLimMax, kUnitLongueur(InfoUnit.indUnitLongueur), False, retour) = 0 Then
                        MyPortique.PoutresPlancher(rCell).Position = CType(retour, Double)
                        Call Show_CellSpans(cCell, rCell)
                        pic_Geometry.Invalidate()

                    Else
                        Call GestionErreurDataGridViewCell(grid_Spans.Item(cCell, rCell), Limits.FLOORBEAMLEVELFOOT, True, True, dHLimMax, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, StateControl, "h", str_ErrVal, str_ErrValNum, str_ErrValLim, str_ErrValInt, tabUnitLongueur(InfoUnit.indUnitLongueur))
                    End If
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Records the cell being edited for CellEndEdit and Paint. It also clears any previous error
    ''' on the cell so a fresh entry starts unmarked.
    ''' </summary>
    Private Sub grid_Spans_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Spans.CellBeginEdit

        rCell = e.RowIndex
        cCell = e.ColumnIndex

        grid_Spans(0, rCell).Style.BackColor = Color.Red
        pic_Geometry.Invalidate()
        grid_Spans(cCell, rCell).ErrorText = String.Empty
        grid_Spans(cCell, rCell).Style.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Each change of selection discards the span's previous floor beam and column and creates new
    ''' ones. The floor beam is reset to half the column height, so with HPoteaux 6 its level
    ''' becomes 3 even when switching back to Floor beam.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmbName As String
        Dim rIndex As Integer

        cmbName = CStr(sender.Name)
        ' The row index is the text after the last underscore of the name set in AddcmbElement,
        ' for example 3 for cmb_Element_3.
        rIndex = CInt(cmbName.Substring(cmbName.LastIndexOf("_") + 1))
        MyPortique.ElementEnTravee(rIndex) = CType(sender.SelectedIndex, enu_ElementEnTravee)
        MyPortique.PoutresPlancher(rIndex) = New Cls_Element(enu_TypeElement.PoutrePlancher, rIndex)
        MyPortique.PoutresPlancher(rIndex).Position = MyBatiment.HPoteaux / 2
        MyPortique.PoteauxFaitage(rIndex) = New Cls_Element(enu_TypeElement.PoteauFaitage, rIndex)
        If sender.SelectedIndex = enu_ElementEnTravee.PoutrePlancher Then
            grid_Spans.Item(2, rIndex).Value = GetStringWithUnit(MyPortique.PoutresPlancher(rIndex).Position, enu_TypeVariable.Longueur, False)
            grid_Spans.Item(2, rIndex).ReadOnly = False
            grid_Spans.Item(2, rIndex).Style.BackColor = System.Drawing.SystemColors.Window
            grid_Spans.Item(2, rIndex).Style.ForeColor = System.Drawing.SystemColors.ControlText
        Else
            grid_Spans.Item(2, rIndex).Value = String.Empty

            grid_Spans.Item(2, rIndex).ReadOnly = True
            grid_Spans.Item(2, rIndex).Style.BackColor = System.Drawing.SystemColors.Control
            grid_Spans.Item(2, rIndex).Style.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        End If
        pic_Geometry.Invalidate()

    End Sub

    ''' <summary>
    ''' Selecting the Element cell fires SelectionChanged, so opening a drop-down also updates rCell
    ''' and the row highlight.
    ''' </summary>
    Private Sub ComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmbName As String
        Dim rIndex As Integer

        cmbName = CStr(sender.Name)
        rIndex = CInt(cmbName.Substring(cmbName.LastIndexOf("_") + 1))
        grid_Spans.Item(1, rIndex).Selected = True

    End Sub

    ''' <summary>
    ''' The counts are rebuilt from ElementEnTravee so they match the choices made in the
    ''' drop-downs.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click


        Dim lModif As Boolean
        MyPortique.nbPoutresPlancher = 0
        MyPortique.nbPoteauxFaitage = 0
        For iTravee As Integer = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.PoutrePlancher Then
                MyPortique.nbPoutresPlancher += 1
            ElseIf MyPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                MyPortique.nbPoteauxFaitage += 1
            End If
        Next

        ' A change is detected in three stages: different counts, then a different element in any
        ' span, then a different floor beam or column position in a span with the same element.
        lModif = False
        If MyPortique.nbPoteauxFaitage <> MyBatiment.Portiques(iPortiqueEnCours).nbPoteauxFaitage OrElse MyPortique.nbPoutresPlancher <> MyBatiment.Portiques(iPortiqueEnCours).nbPoutresPlancher Then
            lModif = True
        Else
            For iTravee As Integer = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(iTravee) <> MyBatiment.Portiques(iPortiqueEnCours).ElementEnTravee(iTravee) Then
                    lModif = True
                    Exit For
                End If
            Next
            If Not lModif Then
                For iTravee As Integer = 0 To MyPortique.nbSpans - 1
                    If MyPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.PoutrePlancher AndAlso MyPortique.PoutresPlancher(iTravee).Position <> MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iTravee).Position Then

                        lModif = True
                        Exit For
                    ElseIf MyPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage AndAlso MyPortique.PoteauxFaitage(iTravee).Position <> MyBatiment.Portiques(iPortiqueEnCours).PoteauxFaitage(iTravee).Position Then
                        lModif = True
                        Exit For
                    End If
                Next
            End If
        End If

        ' The restraint lists are edited in the working portal. They reach the building only
        ' through the rebuild below, which runs only when lModif is True.
        Dim iniMaintienTravee As Integer
        With MyPortique


            For iDemitravee As Integer = 0 To .nbSpans - 1

                ' Restraints tied to the building's previous floor beams are removed first, so
                ' that the beams now chosen can add or mark their own restraints afterwards.
                If MyBatiment.Portiques(iPortiqueEnCours).ElementEnTravee(iDemitravee) = enu_ElementEnTravee.PoutrePlancher Then

                    '' Detruire le maintien eventuel à gauche

                    iniMaintienTravee = -1

                    ' A restraint matches when it lies within HPoteaux/(NBRESTRAINTSMAX+1) of the
                    ' old beam underside, Position minus H/2. For example, HPoteaux 6 and
                    ' NBRESTRAINTSMAX 5 give a tolerance of 1. The loop stops at Count-2, so the
                    ' last restraint is never matched.
                    For iMaintien As Integer = 0 To .Poteaux(iDemitravee).Maintiens.Count - 2
                        If Math.Abs(MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iDemitravee).Position - MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee).Maintiens(iMaintien).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                            iniMaintienTravee = iMaintien
                            Exit For

                        End If
                    Next iMaintien

                    If iniMaintienTravee > -1 Then

                        ' The restraint on the left column is kept when the neighbouring span to
                        ' the left now has a floor beam whose underside also lies at that
                        ' restraint, because the two spans share the column.
                        If iDemitravee <> 0 AndAlso .ElementEnTravee(iDemitravee - 1) = enu_ElementEnTravee.PoutrePlancher AndAlso Math.Abs(.PoutresPlancher(iDemitravee - 1).Position - .PoutresPlancher(iDemitravee - 1).Section.H / 2 - .Poteaux(iDemitravee).Maintiens(iniMaintienTravee).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                            '' rien à faire 
                        Else
                            .Poteaux(iDemitravee).Maintiens.RemoveAt(iniMaintienTravee)
                        End If
                    End If

                    '' Detruire le maintien eventuel à droite

                    iniMaintienTravee = -1
                    ' The same search is made on the right-hand column, Poteaux(iDemitravee + 1),
                    ' using the old beam of this span.
                    For iMaintien As Integer = 0 To .Poteaux(iDemitravee + 1).Maintiens.Count - 2
                        If Math.Abs(MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iDemitravee).Position - MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee + 1).Maintiens(iMaintien).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                            iniMaintienTravee = iMaintien
                            Exit For

                        End If
                    Next iMaintien

                    If iniMaintienTravee > -1 Then
                        ' The restraint on the right column is kept when the span to the right now
                        ' holds a floor beam at the same underside level; the last span has no
                        ' right neighbour to check.
                        If iDemitravee <> .nbSpans - 1 AndAlso .ElementEnTravee(iDemitravee + 1) = enu_ElementEnTravee.PoutrePlancher AndAlso Math.Abs(.PoutresPlancher(iDemitravee + 1).Position - .PoutresPlancher(iDemitravee + 1).Section.H / 2 - .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                            ''rien à faire 
                        Else
                            .Poteaux(iDemitravee + 1).Maintiens.RemoveAt(iniMaintienTravee)
                        End If
                    End If
                End If

                If .ElementEnTravee(iDemitravee) = enu_ElementEnTravee.PoutrePlancher Then

                    ' Ajouter le maintien sur la Position du PoutrePlancher

                    iniMaintienTravee = -1
                    ' Finds the interval between consecutive restraints that contains the new beam
                    ' underside, so that a new restraint can go between them and keep the list
                    ' ordered by position.
                    For iMaintien As Integer = 0 To .Poteaux(iDemitravee).Maintiens.Count - 2
                        If .Poteaux(iDemitravee).Maintiens(iMaintien).Position <= .PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 AndAlso .Poteaux(iDemitravee).Maintiens(iMaintien + 1).Position >= .PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 Then
                            iniMaintienTravee = iMaintien
                            Exit For

                        End If
                    Next iMaintien

                    '' Verifier si maintien existant pas trop pres

                    If Math.Abs(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee).Maintiens(iniMaintienTravee).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then
                        ' A restraint already within tolerance of the underside is reused and
                        ' marked as a default two-flange restraint instead of adding a near
                        ' duplicate.
                        .Poteaux(iDemitravee).Maintiens(iniMaintienTravee).lDefaut = True
                        .Poteaux(iDemitravee).Maintiens(iniMaintienTravee).Type = enu_TypeMaintien.DeuxSemelles

                    ElseIf Math.Abs(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee).Maintiens(iniMaintienTravee + 1).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then

                        .Poteaux(iDemitravee).Maintiens(iniMaintienTravee + 1).lDefaut = True
                        .Poteaux(iDemitravee).Maintiens(iniMaintienTravee + 1).Type = enu_TypeMaintien.DeuxSemelles

                    Else
                        ' A slot is appended and the entries from iniMaintienTravee+2 upward are
                        ' shifted up by copy, which opens index iniMaintienTravee+1 for the new
                        ' restraint at the beam underside.
                        .Poteaux(iDemitravee).Maintiens.Add(New Cls_Maintien)
                        For iAdd As Integer = .Poteaux(iDemitravee).Maintiens.Count - 1 To iniMaintienTravee + 2 Step -1
                            .Poteaux(iDemitravee).Maintiens(iAdd) = New Cls_Maintien(.Poteaux(iDemitravee).Maintiens(iAdd - 1))
                        Next iAdd
                        .Poteaux(iDemitravee).Maintiens(iniMaintienTravee + 1) = New Cls_Maintien(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2, enu_TypeMaintien.DeuxSemelles, True)

                    End If


                    ' Ajouter le maintien sur la Position du PoutrePlancher (Poteaux de droite)

                    iniMaintienTravee = -1
                    ' The right column uses a strict upper bound, so an underside exactly on the
                    ' next restraint falls into the following interval.
                    For iMaintien As Integer = 0 To .Poteaux(iDemitravee + 1).Maintiens.Count - 2
                        If .Poteaux(iDemitravee + 1).Maintiens(iMaintien).Position <= .PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 AndAlso .Poteaux(iDemitravee + 1).Maintiens(iMaintien + 1).Position > .PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 Then
                            iniMaintienTravee = iMaintien
                            Exit For

                        End If
                    Next iMaintien


                    If Math.Abs(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then


                        .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee).lDefaut = True
                        .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee).Type = enu_TypeMaintien.DeuxSemelles

                    ElseIf Math.Abs(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2 - .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee + 1).Position) < MyBatiment.HPoteaux / (Limits.NBRESTRAINTSMAX + 1) Then

                        .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee + 1).lDefaut = True
                        .Poteaux(iDemitravee + 1).Maintiens(iniMaintienTravee + 1).Type = enu_TypeMaintien.DeuxSemelles
                    Else
                        ' Insert gives the same ordered result as the shift-by-copy used for the
                        ' left column.
                        .Poteaux(iDemitravee + 1).Maintiens.Insert(iniMaintienTravee + 1, New Cls_Maintien(.PoutresPlancher(iDemitravee).Position - .PoutresPlancher(iDemitravee).Section.H / 2, enu_TypeMaintien.DeuxSemelles, True))

                    End If


                End If


            Next iDemitravee
        End With



        ' The building's portal is replaced by one built from the working portal, every element is
        ' marked selected, and the node positions are recomputed. The main form's results and
        ' criteria are then unchecked and disabled, since they no longer match the new geometry.
        If lModif Then
            With MyBatiment

                .Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)

                ReDim .Portiques(iPortiqueEnCours).ElementsSelectionnes(.Portiques(iPortiqueEnCours).nbElements(.lAcrotere) - 1)
                For iElementEnCours As Integer = 0 To .Portiques(iPortiqueEnCours).nbElements(.lAcrotere) - 1
                    .Portiques(iPortiqueEnCours).ElementsSelectionnes(iElementEnCours).lSameType = False
                    .Portiques(iPortiqueEnCours).ElementsSelectionnes(iElementEnCours).lSelected = True

                Next

                .Portiques(iPortiqueEnCours).CalculePositionNoeudPhysique(.TypeDeDimensions, .EpLongpan, .Largeur, .lAcrotere, .HAcrotere, .HPoteaux, .Parameters, False)

                .Modified(iPortiqueEnCours) = True
            End With
            Call Frm_PortalPlus.UpdateChecked_Results(False)
            Call Frm_PortalPlus.UpdateEnabled_Results(False)
            Call Frm_PortalPlus.UpdateEnabled_Criteria(False)
            Call Frm_PortalPlus.UpdateChecked_Criteria(False)

        End If

        ' The form closes whether or not anything changed; with no change, the building's portal
        ' is left as it was.
        Me.Close()

    End Sub

    ''' <summary>
    ''' The picture is repositioned below the grid on each paint, because the grid height depends on
    ''' HLINE. The working portal is drawn rather than the building's, so unsaved choices appear,
    ''' and rCell is passed as the current span.
    ''' </summary>
    Private Sub pic_Geometry_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Geometry.Paint
        pic_Geometry.Top = grid_Spans.Top + grid_Spans.Height + 14
        pic_Geometry.Height = grp_FloorBeam.Height - 14 - pic_Geometry.Top

        DrawCoupeTransversale(MyBatiment, e.Graphics, pic_Geometry.Width, pic_Geometry.Height, MyPortique, rCell, True, False, Enu_FenetreActuelle.Planchers_PoteauxFaitage, False, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1)


    End Sub


#End Region

    Private Sub Frm_FloorBeam_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Releases the working portal; edits not applied by btn_OK_Click are lost.
        MyPortique = Nothing
    End Sub
End Class
