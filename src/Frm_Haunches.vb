' Lets the user edit the beam-column and apex haunches of the current portal frame in two grids,
' with a live drawing of the frame. On load, a working Cls_Portique is built from the stored
' frame, and every checkbox, combo or cell edit changes only that working frame. Both grids fill
' row by row through the Remplir_* methods, and a ComboBox is overlaid on each active row.
' UpdateSize then lays out the grids, groups, buttons and form from the shared row height HLINE.
' The fields iTravee and Jarret tell the paint handler which span and haunch to highlight. btn_OK
' writes the working frame back only if a haunch differs from the stored one.
Imports Elnevik_Analys2D_PTP.EF2D


Public Class Frm_Haunches

#Region " INIT VARIABLES "

    Private str_TOOLBARSHOW As String = "Show"
    Private str_TOOLBARHIDE As String = "Hide"
    Private str_TOOLBARNUMBER As String = "Number of the haunch"
    Private str_TOOLBARDIMENSION As String = "Dimensions"
    ''' <summary>
    ''' Item order must follow the numeric order of enu_TypeJarret, because the combos use
    ''' CInt(TypeJarret) as the SelectedIndex and cast SelectedIndex back to the enum.
    ''' </summary>
    Private str_TypeOfHaunch() As String = {"Welded profile", "Height linearily variable"}
    Private str_Length As String = "Length"
    Private str_Height As String = "Height"
    Private str_ERRVALEUR As String = "Enter a value"
    Private str_ERRVALNUM As String = "Enter a numerical value"
    Private str_ERRVALHLIM As String = "Value out of limits "
    Private str_ERRVALINT As String = "Enter an integer value"

    ''' <summary>
    ''' Working frame that all edits go to; the stored frame in MyBatiment.Portiques is replaced
    ''' from it only in btn_OK_Click.
    ''' </summary>
    Private MyPortique As Cls_Portique

    ''' <summary>
    ''' Span index passed to the drawing; -1 until a row is selected or edited.
    ''' </summary>
    Private iTravee As Int32 = -1
    ''' <summary>
    ''' Row and column of the cell being edited, saved in CellBeginEdit so that CellEndEdit knows
    ''' which value to validate and store; both grids share them.
    ''' </summary>
    Private rCell As Integer
    Private cCell As Integer
    ''' <summary>
    ''' Which haunch of span iTravee the drawing highlights: left, right, apex, or none.
    ''' </summary>
    Private Jarret As Enu_Jarrets = Enu_Jarrets.Indetermine
    ''' <summary>
    ''' Common row height in pixels for both grids; it starts at 22 and only grows, to the tallest
    ''' overlaid combo.
    ''' </summary>
    Private HLINE As Integer = 22

    ''' <summary>
    ''' True while the grids are being filled, so that the RowsAdded and RowsRemoved events raised
    ''' by Rows.Clear and Rows.Add skip UpdateSize until Load has finished.
    ''' </summary>
    Private lBuild As Boolean = True

#End Region

#Region " INITIALIZATION "

    ''' <summary>
    ''' Loads the form's captions and the error texts from the language file, overwriting the
    ''' English defaults set in the fields.
    ''' </summary>
    Private Sub GestionLangue()

        ' Default title, kept if the TITLE key is missing from the language block.
        Me.Text = "Definitions of haunches for the portal frame " & NomPortique(iPortiqueEnCours)

        Dim tabStr As New Generic.Dictionary(Of String, String)
        Dim MACLasse As New cls_LinesOfFile(FILEPORTAL.Langue, "#FRMHAUNCHES")
        ' CreationBloc fills tabStr with the key/text pairs of the #FRMHAUNCHES block.
        MACLasse.CreationBloc(tabStr)

        ' A missing key throws on lookup, and the Catch swallows it, so every caption after that
        ' key keeps its default while the ones before are already set.
        Try
            Me.Text = tabStr("TITLE") & " " & NomPortique(iPortiqueEnCours)
            Me.btn_OK.Text = tabStr("BTNOK")
            Me.btn_Cancel.Text = tabStr("BTNCANCEL")

            Me.grp_Haunches.Text = tabStr("HAUNCHES")
            Me.col_HaunchNo.HeaderText = tabStr("HAUNCHNO")
            Me.col_lHaunch.HeaderText = tabStr("ACTIVE")
            Me.col_HaunchType.HeaderText = tabStr("HAUNCHTYPE")
            str_Length = tabStr("LENGTH")
            str_Height = tabStr("HEIGHT")

            Me.grp_ApexHaunches.Text = tabStr("APEX")
            Me.col_ApexNo.HeaderText = tabStr("HAUNCHNO")
            Me.col_ApexActive.HeaderText = tabStr("ACTIVE")
            Me.col_ApexType.HeaderText = tabStr("HAUNCHTYPE")

            Me.grp_PortalFrame.Text = tabStr("PORTALFRAME") & " " & NomPortique(iPortiqueEnCours)

            str_TOOLBARSHOW = tabStr("TOOLBARSHOW")
            str_TOOLBARHIDE = tabStr("TOOLBARHIDE")
            str_TOOLBARNUMBER = tabStr("TOOLBARNUMBER")
            str_TOOLBARDIMENSION = tabStr("TOOLBARDIMENSION")
            ' The tooltip offers the opposite of the current state: a sunken button means "on", so
            ' its tooltip offers to hide.
            If Toolbar_Haunches_Dimension.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Haunches_Dimension.ToolTipText = tabStr("TOOLBARHIDE") & " " & tabStr("TOOLBARDIMENSION")
            Else
                Toolbar_Haunches_Dimension.ToolTipText = tabStr("TOOLBARSHOW") & " " & tabStr("TOOLBARDIMENSION")
            End If

            If Toolbar_Haunches_Number.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Haunches_Number.ToolTipText = tabStr("TOOLBARHIDE") & " " & tabStr("TOOLBARNUMBER")
            Else
                Toolbar_Haunches_Number.ToolTipText = tabStr("TOOLBARSHOW") & " " & tabStr("TOOLBARNUMBER")
            End If


            str_TypeOfHaunch(0) = tabStr("WELDEDPROFILE")
            str_TypeOfHaunch(1) = tabStr("LINEARWEB")

        Catch ex As Exception
        Finally
            ' tabStr is cleared so that the same dictionary can be reused for the error-message
            ' block.
            tabStr.Clear()
        End Try

        MACLasse = New cls_LinesOfFile(FILEPORTAL.Langue, "#ERRORMESSAGES")
        MACLasse.CreationBloc(tabStr)
        Try
            str_ERRVALEUR = tabStr("ERRVALEUR")
            str_ERRVALNUM = tabStr("ERRVALNUM")
            str_ERRVALHLIM = tabStr("ERRVALHLIM")
            str_ERRVALINT = tabStr("ERRVALINT")
        Catch ex As Exception
        Finally
            tabStr.Clear()
        End Try


        ' The length unit symbol is appended in both cases, even when the language block failed,
        ' e.g. "Length (" + symbol + ")".
        col_Length.HeaderText = str_Length & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
        col_Height.HeaderText = str_Height & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
        col_ApexLength.HeaderText = str_Length & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
        col_ApexHeight.HeaderText = str_Height & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"

    End Sub

    ''' <summary>
    ''' Builds the working frame, translates the form, fills both grids, then does a single layout
    ''' pass once lBuild is False.
    ''' </summary>
    Private Sub Frm_Sections_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        lBuild = True

        hlp_Haunches.HelpNamespace = FILEPORTAL.Help

        ' The working frame is built from the stored frame of the current portal, so Cancel or
        ' closing discards every edit.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

        GestionLangue()

        Remplir_gridHaunches()

        Remplir_gridApexHaunches()

        grp_ApexHaunches.Visible = True

        lBuild = False

        ' The only layout pass during load, because every RowsAdded event before it was skipped
        ' while lBuild was True.
        UpdateSize()
    End Sub

#End Region

#Region " GESTION GRID "

    ''' <summary>
    ''' Creates the haunch-type ComboBox overlaid on row rIndex of grid_Haunches; lEmpty gives a
    ''' disabled, empty box.
    ''' </summary>
    Private Sub AddcmbTypeOfHaunch(rIndex As Integer, lEmpty As Boolean)
        Dim cmbTypeOfHaunch As ComboBox
        cmbTypeOfHaunch = New ComboBox

        ' The row index is encoded in the name; the combo event handlers parse it back from the
        ' text after the space, and UpdateSize and Remplir_Jarret look the control up by it.
        cmbTypeOfHaunch.Name = "Haunch " & rIndex
        cmbTypeOfHaunch.DropDownStyle = ComboBoxStyle.DropDownList
        cmbTypeOfHaunch.Height = Constants.ROWHEIGH
        cmbTypeOfHaunch.Width = Me.col_HaunchType.Width
        ' Initial position only: UpdateSize later moves it to ColumnHeadersHeight + HLINE * rIndex
        ' + 1.
        cmbTypeOfHaunch.Top = Me.grid_Haunches.ColumnHeadersHeight + rIndex * Me.grid_Haunches.Rows(rIndex).Height
        cmbTypeOfHaunch.Left = Me.col_HaunchNo.Width + Me.col_lHaunch.Width
        cmbTypeOfHaunch.BackColor = SystemColors.Window
        cmbTypeOfHaunch.Items.Clear()
        If Not lEmpty Then
            ' A rolled beam section offers only the welded-profile type, while other sections
            ' offer both types in the order of str_TypeOfHaunch.
            If MyPortique.Poutres(rIndex).Section.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                cmbTypeOfHaunch.Items.Add(str_TypeOfHaunch(0))
            Else
                cmbTypeOfHaunch.Items.AddRange(str_TypeOfHaunch)
            End If
            ' The stored type becomes the selected item; setting it raises no handler yet, since
            ' the handlers are attached below.
            cmbTypeOfHaunch.SelectedIndex = CInt(MyPortique.Jarrets(rIndex).TypeJarret)
        Else
            cmbTypeOfHaunch.Enabled = False
        End If

        AddHandler cmbTypeOfHaunch.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        AddHandler cmbTypeOfHaunch.DropDown, AddressOf ComboBox_DropDown

        Me.grid_Haunches.Controls.Add(cmbTypeOfHaunch)

    End Sub

    ''' <summary>
    ''' Shows haunch indHaunch of the working frame in its row: the checkbox, whether Length and
    ''' Height can be edited, the type combo, and the formatted values.
    ''' </summary>
    Private Sub Remplir_Jarret(indHaunch As Integer)

        Me.grid_Haunches.Item(1, indHaunch).Value = MyPortique.Jarrets(indHaunch).lJarret

        ' Columns 3 and 4 are Length and Height; they are read-only while the haunch is inactive.
        Me.grid_Haunches.Item(3, indHaunch).ReadOnly = Not (MyPortique.Jarrets(indHaunch).lJarret)

        Me.grid_Haunches.Item(4, indHaunch).ReadOnly = Not (MyPortique.Jarrets(indHaunch).lJarret)

        If MyPortique.Jarrets(indHaunch).lJarret Then
            Me.AddcmbTypeOfHaunch(indHaunch, False)

            ' Raises the shared row height when a combo is taller than the current rows, so that
            ' UpdateSize makes every row fit the combos.
            HLINE = Math.Max(HLINE, CType(Me.grid_Haunches.Controls("Haunch " & indHaunch), ComboBox).Height)

            Me.grid_Haunches.Item(3, indHaunch).Style.BackColor = SystemColors.Window
            Me.grid_Haunches.Item(4, indHaunch).Style.BackColor = SystemColors.Window

            ' GetStringWithUnit formats the value for display in the current length unit.
            Me.grid_Haunches.Item(3, indHaunch).Value = GetStringWithUnit(MyPortique.Jarrets(indHaunch).Lh, enu_TypeVariable.Longueur, False)
            Me.grid_Haunches.Item(4, indHaunch).Value = GetStringWithUnit(MyPortique.Jarrets(indHaunch).Dh, enu_TypeVariable.Longueur, False)
        Else
            'Remove Combo
            If Not IsNothing(Me.grid_Haunches.Controls("Haunch " & indHaunch)) Then
                Me.grid_Haunches.Controls("Haunch " & indHaunch).Dispose()
            End If
            Me.grid_Haunches.Item(3, indHaunch).Style.BackColor = SystemColors.Control
            Me.grid_Haunches.Item(4, indHaunch).Style.BackColor = SystemColors.Control
            Me.grid_Haunches.Item(3, indHaunch).Value = String.Empty 'Lh
            Me.grid_Haunches.Item(4, indHaunch).Value = String.Empty 'Dh
        End If

    End Sub

    ''' <summary>
    ''' Apex counterpart of AddcmbTypeOfHaunch, named "Apex " &amp; rIndex. The list holds only the
    ''' welded-profile type, and the box is disabled in both branches, so the apex type can't be
    ''' changed from this form.
    ''' </summary>
    Private Sub AddcmbTypeOfApexHaunch(rIndex As Integer, lEmpty As Boolean)
        'col_ApexType
        Dim cmbTypeOfApexHaunch As ComboBox
        cmbTypeOfApexHaunch = New ComboBox

        cmbTypeOfApexHaunch.Name = "Apex " & rIndex
        cmbTypeOfApexHaunch.DropDownStyle = ComboBoxStyle.DropDownList
        cmbTypeOfApexHaunch.Height = Constants.ROWHEIGH
        cmbTypeOfApexHaunch.Width = Me.col_ApexType.Width
        cmbTypeOfApexHaunch.Top = Me.grid_ApexHaunches.ColumnHeadersHeight + rIndex * Me.grid_ApexHaunches.Rows(rIndex).Height
        cmbTypeOfApexHaunch.Left = Me.col_ApexNo.Width + Me.col_ApexActive.Width
        cmbTypeOfApexHaunch.BackColor = SystemColors.Window
        cmbTypeOfApexHaunch.Items.Clear()
        If Not lEmpty Then
            cmbTypeOfApexHaunch.Items.Add(str_TypeOfHaunch(0))
            cmbTypeOfApexHaunch.SelectedIndex = CInt(MyPortique.JarretsFaitage(rIndex).TypeJarret)
            cmbTypeOfApexHaunch.Enabled = False
        Else
            cmbTypeOfApexHaunch.Enabled = False
        End If

        AddHandler cmbTypeOfApexHaunch.SelectedIndexChanged, AddressOf ComboBoxApex_SelectedIndexChanged
        AddHandler cmbTypeOfApexHaunch.DropDown, AddressOf ComboBoxApex_DropDown

        Me.grid_ApexHaunches.Controls.Add(cmbTypeOfApexHaunch)
    End Sub

    ''' <summary>
    ''' Apex counterpart of Remplir_Jarret, reading MyPortique.JarretsFaitage and using the "Apex "
    ''' combos.
    ''' </summary>
    Private Sub Remplir_JarretFaitage(indHaunch As Integer)

        Me.grid_ApexHaunches.Item(1, indHaunch).Value = MyPortique.JarretsFaitage(indHaunch).lJarret

        Me.grid_ApexHaunches.Item(3, indHaunch).ReadOnly = Not (MyPortique.JarretsFaitage(indHaunch).lJarret)

        Me.grid_ApexHaunches.Item(4, indHaunch).ReadOnly = Not (MyPortique.JarretsFaitage(indHaunch).lJarret)

        If MyPortique.JarretsFaitage(indHaunch).lJarret Then

            Me.AddcmbTypeOfApexHaunch(indHaunch, False)

            HLINE = Math.Max(HLINE, Me.grid_ApexHaunches.Controls("Apex " & indHaunch).Height)

            Me.grid_ApexHaunches.Item(3, indHaunch).Style.BackColor = SystemColors.Window
            Me.grid_ApexHaunches.Item(4, indHaunch).Style.BackColor = SystemColors.Window

            Me.grid_ApexHaunches.Item(3, indHaunch).Value = GetStringWithUnit(MyPortique.JarretsFaitage(indHaunch).Lh, enu_TypeVariable.Longueur, False)
            Me.grid_ApexHaunches.Item(4, indHaunch).Value = GetStringWithUnit(MyPortique.JarretsFaitage(indHaunch).Dh, enu_TypeVariable.Longueur, False)
        Else
            'Remove Combo
            If Not IsNothing(Me.grid_ApexHaunches.Controls("Apex " & indHaunch)) Then
                Me.grid_ApexHaunches.Controls("Apex " & indHaunch).Dispose()
            End If
            Me.grid_ApexHaunches.Item(3, indHaunch).Style.BackColor = SystemColors.Control
            Me.grid_ApexHaunches.Item(4, indHaunch).Style.BackColor = SystemColors.Control
            Me.grid_ApexHaunches.Item(3, indHaunch).Value = String.Empty 'Lh
            Me.grid_ApexHaunches.Item(4, indHaunch).Value = String.Empty 'Dh

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds grid_Haunches with one row per beam. Row rw shows Jarrets(rw) and is numbered rw +
    ''' 1.
    ''' </summary>
    Private Sub Remplir_gridHaunches()

        Me.grid_Haunches.Rows.Clear()

        For rw As Integer = 0 To MyPortique.Poutres.Count - 1

            Me.grid_Haunches.Rows.Add()

            Me.grid_Haunches.Item(0, rw).Value = rw + 1

            ' Rows are filled one by one right after being added, because Remplir_Jarret positions
            ' the combo using the height of the row it fills.
            Me.Remplir_Jarret(rw)

        Next rw

    End Sub

    ''' <summary>
    ''' Rebuilds grid_ApexHaunches with one row per span, Poteaux.Count - 1 rows; with 3 columns the
    ''' loop runs rw = 0 and 1.
    ''' </summary>
    Private Sub Remplir_gridApexHaunches()

        Me.grid_ApexHaunches.Rows.Clear()

        For rw As Integer = 0 To MyPortique.Poteaux.Count - 2


            Me.grid_ApexHaunches.Rows.Add()

            Me.grid_ApexHaunches.Item(Me.col_ApexNo.Index, rw).Value = rw + 1

            Me.Remplir_JarretFaitage(rw)

        Next rw

    End Sub

    ''' <summary>
    ''' Stacks the two haunch groups, the drawing group and the buttons from top to bottom, with
    ''' sizes derived from HLINE. Then it resizes every row and moves every overlaid combo to match.
    ''' </summary>
    Private Sub UpdateSize()

        If lBuild Then Exit Sub

        'Hauches at beam-column connexions "grp_Haunches"
        Me.grid_Haunches.Height = Me.grid_Haunches.ColumnHeadersHeight + HLINE * Me.grid_Haunches.RowCount + 2
        Me.grp_Haunches.Height = Me.grid_Haunches.Top + Me.grid_Haunches.Height + 14

        'Hauches at apex "grp_ApexHaunches"
        Me.grp_ApexHaunches.Top = Me.grp_Haunches.Top + Me.grp_Haunches.Height + 8
        Me.grid_ApexHaunches.Height = Me.grid_ApexHaunches.ColumnHeadersHeight + HLINE * Me.grid_ApexHaunches.RowCount + 2
        Me.grp_ApexHaunches.Height = Me.grid_ApexHaunches.Top + Me.grid_ApexHaunches.Height + 14

        'Portal frame "grp_PortalFrame"
        Me.grp_PortalFrame.Top = Me.grp_ApexHaunches.Top + Me.grp_ApexHaunches.Height + 8

        Me.btn_OK.Top = Me.grp_PortalFrame.Top + Me.grp_PortalFrame.Height + 5

        Me.btn_Cancel.Top = Me.btn_OK.Top

        ' The form grows or shrinks so that the buttons stay visible below the drawing.
        Me.Height = Me.btn_OK.Top + Me.btn_OK.Height + 32

        'Gestion des rows
        For rw As Integer = 0 To Me.grid_Haunches.RowCount - 1
            Me.grid_Haunches.Rows(rw).Height = HLINE
            If MyPortique.Jarrets(rw).lJarret Then
                Me.grid_Haunches.Controls("Haunch " & rw).Top = Me.grid_Haunches.ColumnHeadersHeight + HLINE * rw + 1
            End If
        Next rw

        For rw As Integer = 0 To Me.grid_Haunches.RowCount - 1
            If MyPortique.Jarrets(rw).lJarret Then
                Me.grid_Haunches.Controls("Haunch " & rw).Left = Me.col_HaunchNo.Width + Me.col_lHaunch.Width
                Me.grid_Haunches.Controls("Haunch " & rw).Width = Me.col_HaunchType.Width
            End If
        Next rw

        For rw As Integer = 0 To Me.grid_ApexHaunches.RowCount - 1
            Me.grid_ApexHaunches.Rows(rw).Height = HLINE
            If MyPortique.JarretsFaitage(rw).lJarret Then
                Me.grid_ApexHaunches.Controls("Apex " & rw).Top = Me.grid_ApexHaunches.ColumnHeadersHeight + HLINE * rw + 1
            End If
        Next rw

        For rw As Integer = 0 To Me.grid_ApexHaunches.RowCount - 1
            Me.grid_ApexHaunches.Rows(rw).Height = HLINE
            If MyPortique.JarretsFaitage(rw).lJarret Then
                Me.grid_ApexHaunches.Controls("Apex " & rw).Left = Me.col_ApexNo.Width + Me.col_ApexActive.Width
                Me.grid_ApexHaunches.Controls("Apex " & rw).Width = Me.col_ApexType.Width
            End If
        Next rw

    End Sub

    ''' <summary>
    ''' Keeps the layout in step with the row count; during loading lBuild makes this do nothing.
    ''' </summary>
    Private Sub grid_RowsAdded(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Haunches.RowsAdded, grid_ApexHaunches.RowsAdded
        UpdateSize()
    End Sub

    Private Sub grid_RowsRemoved(sender As System.Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Haunches.RowsRemoved, grid_ApexHaunches.RowsRemoved
        UpdateSize()
    End Sub

    ''' <summary>
    ''' Marks the selected row's number cell red and resets the others, then points the drawing at
    ''' the selected beam-column haunch.
    ''' </summary>
    Private Sub grid_Haunches_SelectionChanged(sender As Object, e As System.EventArgs) Handles grid_Haunches.SelectionChanged
        For rw As Integer = 0 To Me.grid_Haunches.RowCount - 1

            ' The red mark is applied only when the selection lies outside the number column; a
            ' selection on column 0 leaves that cell's color as it was.
            If Me.grid_Haunches.SelectedCells.Count > 0 AndAlso rw = Me.grid_Haunches.SelectedCells(0).RowIndex Then
                If Me.grid_Haunches.SelectedCells(0).ColumnIndex > 0 Then
                    Me.grid_Haunches.Item(0, rw).Style.BackColor = Color.Red
                End If
            Else
                Me.grid_Haunches.Item(0, rw).Style.BackColor = SystemColors.Control
            End If

        Next rw

        Jarret = Enu_Jarrets.Indetermine

        If Me.grid_Haunches.SelectedCells.Count > 0 Then
            ' Clearing the other grid raises its SelectionChanged, which resets Jarret to
            ' Indetermine; Jarret is therefore assigned after this call so that the reset can't
            ' overwrite it.
            Me.grid_ApexHaunches.ClearSelection()
            Dim r As Integer = Me.grid_Haunches.SelectedCells(0).RowIndex
            ' Rows come in pairs per span: an even row is the left haunch and an odd row the right
            ' one. Example: r = 3 gives iTravee = 1, and 3 / 2 = 1.5 is not 1, so the haunch is
            ' Droit.
            iTravee = CInt(Math.Floor(r / 2))
            If r / 2 = iTravee Then Jarret = Enu_Jarrets.Gauche Else Jarret = Enu_Jarrets.Droit
        End If

        pic_Span.Invalidate()
    End Sub

    ''' <summary>
    ''' Same marking as for grid_Haunches; an apex row maps directly to its span, and the
    ''' highlighted haunch is Faitage.
    ''' </summary>
    Private Sub grid_ApexHaunches_SelectionChanged(sender As Object, e As System.EventArgs) Handles grid_ApexHaunches.SelectionChanged
        For rw As Integer = 0 To Me.grid_ApexHaunches.RowCount - 1

            If Me.grid_ApexHaunches.SelectedCells.Count > 0 AndAlso rw = Me.grid_ApexHaunches.SelectedCells(0).RowIndex Then
                If Me.grid_ApexHaunches.SelectedCells(0).ColumnIndex > 0 Then
                    Me.grid_ApexHaunches.Item(0, rw).Style.BackColor = Color.Red
                End If
            Else
                Me.grid_ApexHaunches.Item(0, rw).Style.BackColor = SystemColors.Control
            End If

        Next rw

        Jarret = Enu_Jarrets.Indetermine

        If Me.grid_ApexHaunches.SelectedCells.Count > 0 Then
            Me.grid_Haunches.ClearSelection()
            Dim r As Integer = Me.grid_ApexHaunches.SelectedCells(0).RowIndex
            iTravee = r
            Jarret = Enu_Jarrets.Faitage
        End If

        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Clicks in the checkbox column (1) flip the haunch flag on the working frame and rebuild that
    ''' row. Both the click and the double-click event are routed here, and each one flips the flag.
    ''' </summary>
    Private Sub grid_Haunches_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Haunches.CellContentDoubleClick, grid_Haunches.CellContentClick
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 Then
            MyPortique.Jarrets(e.RowIndex).lJarret = Not (MyPortique.Jarrets(e.RowIndex).lJarret)
            Remplir_Jarret(e.RowIndex)
            ' The row may have gained or lost a combo, so the layout is redone to place it.
            UpdateSize()
            pic_Span.Invalidate()
        End If
    End Sub

    Private Sub grid_ApexHaunches_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ApexHaunches.CellContentClick, grid_ApexHaunches.CellContentDoubleClick
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 Then
            MyPortique.JarretsFaitage(e.RowIndex).lJarret = Not (MyPortique.JarretsFaitage(e.RowIndex).lJarret)
            Remplir_JarretFaitage(e.RowIndex)
            UpdateSize()
            pic_Span.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Opening a combo selects its grid cell in column 2, which runs SelectionChanged and
    ''' highlights that haunch in the drawing.
    ''' </summary>
    Private Sub ComboBox_DropDown(sender As Object, e As EventArgs)

        Dim rInd As Integer

        Dim Str As String = sender.Name
        ' The row index is taken from the text after the space in the name, e.g. "Haunch 3" gives
        ' 3.
        rInd = Str.Substring(Str.IndexOf(" ") + 1)

        Me.grid_Haunches.Item(2, rInd).Selected = True

    End Sub

    ''' <summary>
    ''' Stores the chosen type on the working frame; the list index is cast straight to
    ''' enu_TypeJarret, which relies on the item order matching the enum.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim rInd As Integer

        Dim Str As String = sender.Name
        rInd = Str.Substring(Str.IndexOf(" ") + 1)

        MyPortique.Jarrets(rInd).TypeJarret = CType(sender.SelectedIndex, enu_TypeJarret)

        pic_Span.Invalidate()

    End Sub

    Private Sub ComboBoxApex_DropDown(sender As Object, e As EventArgs)
        Dim rInd As Integer

        Dim Str As String = sender.Name
        rInd = Str.Substring(Str.IndexOf(" ") + 1)

        Me.grid_ApexHaunches.Item(2, rInd).Selected = True
    End Sub

    Private Sub ComboBoxApex_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim rInd As Integer

        Dim Str As String = sender.Name
        rInd = Str.Substring(Str.IndexOf(" ") + 1)

        MyPortique.JarretsFaitage(rInd).TypeJarret = CType(sender.SelectedIndex, enu_TypeJarret)

        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Rewrites a Length or Height cell from the stored value, so that the cell shows the accepted
    ''' value in the standard unit format; other columns are ignored.
    ''' </summary>
    Private Sub Show_CellHaunches(cIndex As Integer, rIndex As Integer)
        Select Case cIndex
            Case Me.col_Length.Index
                Me.grid_Haunches.Item(cIndex, rIndex).Value = GetStringWithUnit(MyPortique.Jarrets(rIndex).Lh, enu_TypeVariable.Longueur, False)
            Case Me.col_Height.Index
                Me.grid_Haunches.Item(cIndex, rIndex).Value = GetStringWithUnit(MyPortique.Jarrets(rIndex).Dh, enu_TypeVariable.Longueur, False)
        End Select
    End Sub

    Private Sub Show_CellHaunchesApex(cIndex As Integer, rIndex As Integer)
        Select Case cIndex
            Case Me.col_ApexLength.Index
                Me.grid_ApexHaunches.Item(cIndex, rIndex).Value = GetStringWithUnit(MyPortique.JarretsFaitage(rIndex).Lh, enu_TypeVariable.Longueur, False)
            Case Me.col_ApexHeight.Index
                Me.grid_ApexHaunches.Item(cIndex, rIndex).Value = GetStringWithUnit(MyPortique.JarretsFaitage(rIndex).Dh, enu_TypeVariable.Longueur, False)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the edited cell for CellEndEdit, highlights the haunch in the drawing with the same
    ''' even/odd rule as SelectionChanged, and clears any earlier error on the cell.
    ''' </summary>
    Private Sub grid_Haunches_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Haunches.CellBeginEdit
        rCell = e.RowIndex
        cCell = e.ColumnIndex
        Me.grid_Haunches.Item(0, rCell).Style.BackColor = Color.Red

        Jarret = Enu_Jarrets.Indetermine
        iTravee = CInt(Math.Floor(rCell / 2))
        If rCell / 2 = iTravee Then Jarret = Enu_Jarrets.Gauche Else Jarret = Enu_Jarrets.Droit

        pic_Span.Invalidate()

        Me.grid_Haunches.Item(cCell, rCell).ErrorText = String.Empty
        Me.grid_Haunches.Item(cCell, rCell).Style.ForeColor = ColorOK
    End Sub

    ''' <summary>
    ''' Validates the edited Length or Height value against limits derived from the frame. On
    ''' failure it flags the cell and disables OK; on success it stores the value on the working
    ''' frame.
    ''' </summary>
    Private Sub grid_Haunches_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Haunches.CellEndEdit

        Dim lError As Boolean
        Dim Value As Double
        Select Case cCell

            Case Me.col_Length.Index
                'If first Haunches Width value depend on 1st span Length 
                'If end Haunches depend on the end span Length
                Dim index As Integer = CInt(Math.Floor(rCell / 2))
                ' Span length sets the length bounds, e.g. columns at 0 and 20 give Max = 20, so
                ' Lh must lie between MINLHAUNCH * 20 and MAXLHAUNCH * 20.
                Dim Max As Double = MyPortique.Poteaux(index + 1).Position - MyPortique.Poteaux(index).Position
                With Me.grid_Haunches.Item(cCell, rCell)

                    ' A True result from ValideSaisieTextBox marks a rejected entry; on False,
                    ' Value holds the accepted number.
                    If ValideSaisieTextBox(.Value, True, False, Limits.MINLHAUNCH * Max, True, False, Limits.MAXLHAUNCH * Max, kUnitLongueur(InfoUnit.indUnitLongueur), False, Value) Then
                        GestionErreurDataGridViewCell(Me.grid_Haunches.Item(cCell, rCell), Limits.MINLHAUNCH * Max, True, False, Limits.MAXLHAUNCH * Max, True, False, kUnitLongueur(InfoUnit.indUnitLongueur), False, lError, "Lh", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                        Me.btn_OK.Enabled = False
                    Else
                        MyPortique.Jarrets(rCell).Lh = Value
                        Show_CellHaunches(cCell, rCell)
                        pic_Span.Invalidate()
                        ' OK is re-enabled only when no Length or Height cell in either grid still
                        ' carries error text.
                        Me.btn_OK.Enabled = CheckData_gridHaunches() AndAlso CheckData_gridHaunchesApex()
                    End If

                End With

            Case Me.col_Height.Index
                ' H / cos(Angle) is the vertical depth of the inclined beam section, with Angle in
                ' radians; e.g. H = 0.5 at angle 0 gives Min = 0.5. The allowed height is then Min
                ' * (1 + MINDHAUNCH) to Min * (1 + MAXDHAUNCH).
                Dim Min As Double = (MyPortique.Poutres(rCell).Section.H / Math.Cos(MyPortique.Poutres(rCell).Angle))
                With Me.grid_Haunches.Item(cCell, rCell)

                    If ValideSaisieTextBox(.Value, True, True, Min + Limits.MINDHAUNCH * Min, True, True, Min + Limits.MAXDHAUNCH * Min, kUnitLongueur(InfoUnit.indUnitLongueur), False, Value) Then
                        GestionErreurDataGridViewCell(Me.grid_Haunches.Item(cCell, rCell), Min + Limits.MINDHAUNCH * Min, True, True, Min + Limits.MAXDHAUNCH * Min, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lError, "Dh", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                        Me.btn_OK.Enabled = False
                    Else
                        MyPortique.Jarrets(rCell).Dh = Value
                        Show_CellHaunches(cCell, rCell)
                        pic_Span.Invalidate()
                        Me.btn_OK.Enabled = CheckData_gridHaunches() AndAlso CheckData_gridHaunchesApex()
                    End If

                End With
        End Select
    End Sub

    ''' <summary>
    ''' Apex counterpart of grid_Haunches_CellBeginEdit; the edited row is itself the span index.
    ''' </summary>
    Private Sub grid_ApexHaunches_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_ApexHaunches.CellBeginEdit
        rCell = e.RowIndex
        cCell = e.ColumnIndex
        Me.grid_ApexHaunches.Item(0, rCell).Style.BackColor = Color.Red

        Jarret = Enu_Jarrets.Faitage

        iTravee = rCell

        pic_Span.Invalidate()

        Me.grid_ApexHaunches.Item(cCell, rCell).ErrorText = String.Empty
        Me.grid_ApexHaunches.Item(cCell, rCell).Style.ForeColor = ColorOK
    End Sub

    ''' <summary>
    ''' Apex counterpart of grid_Haunches_CellEndEdit. Length is bounded by the length of span
    ''' rCell.
    ''' </summary>
    Private Sub grid_ApexHaunches_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_ApexHaunches.CellEndEdit
        Dim lError As Boolean
        Dim Value As Double
        Select Case cCell

            Case Me.col_ApexLength.Index
                'If first Haunches Width value depend on 1st span Length 
                'If end Haunches depend on the end span Length
                Dim index As Integer = rCell
                Dim Max As Double = MyPortique.Poteaux(index + 1).Position - MyPortique.Poteaux(index).Position
                With Me.grid_ApexHaunches.Item(cCell, rCell)

                    If ValideSaisieTextBox(.Value, True, False, Limits.MINLHAUNCH * Max, True, False, Limits.MAXLHAUNCH * Max, kUnitLongueur(InfoUnit.indUnitLongueur), False, Value) Then
                        GestionErreurDataGridViewCell(Me.grid_ApexHaunches.Item(cCell, rCell), Limits.MINLHAUNCH * Max, True, False, Limits.MAXLHAUNCH * Max, True, False, kUnitLongueur(InfoUnit.indUnitLongueur), False, lError, "Lh", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                        Me.btn_OK.Enabled = False
                    Else
                        MyPortique.JarretsFaitage(rCell).Lh = Value
                        Show_CellHaunchesApex(cCell, rCell)
                        pic_Span.Invalidate()
                        Me.btn_OK.Enabled = CheckData_gridHaunches() AndAlso CheckData_gridHaunchesApex()
                    End If

                End With

            Case Me.col_ApexHeight.Index

                ' The height bound uses beam 2 * rCell, the first of the two beams of span rCell.
                Dim Min As Double = (MyPortique.Poutres(2 * rCell).Section.H / Math.Cos(MyPortique.Poutres(2 * rCell).Angle))
                With Me.grid_ApexHaunches.Item(cCell, rCell)

                    If ValideSaisieTextBox(.Value, True, True, Min + Limits.MINDHAUNCH * Min, True, True, Min + Limits.MAXDHAUNCH * Min, kUnitLongueur(InfoUnit.indUnitLongueur), False, Value) Then
                        GestionErreurDataGridViewCell(Me.grid_ApexHaunches.Item(cCell, rCell), Min + Limits.MINDHAUNCH * Min, True, True, Min + Limits.MAXDHAUNCH * Min, True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lError, "Dh", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                        Me.btn_OK.Enabled = False
                    Else
                        MyPortique.JarretsFaitage(rCell).Dh = Value
                        Show_CellHaunchesApex(cCell, rCell)
                        pic_Span.Invalidate()
                        Me.btn_OK.Enabled = CheckData_gridHaunches() AndAlso CheckData_gridHaunchesApex()
                    End If

                End With
        End Select
    End Sub

#End Region

#Region " TOOLBAR "

    ''' <summary>
    ''' The sunken state means dimensions are shown; the paint handler reads that state, so a redraw
    ''' follows.
    ''' </summary>
    Private Sub Toolbar_Haunches_Dimension_Click(sender As Object, e As System.EventArgs) Handles Toolbar_Haunches_Dimension.Click
        If Me.Toolbar_Haunches_Dimension.BorderStyle = Border3DStyle.Sunken Then
            Me.Toolbar_Haunches_Dimension.BorderStyle = Border3DStyle.Raised
            Me.Toolbar_Haunches_Dimension.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARDIMENSION
        Else
            Me.Toolbar_Haunches_Dimension.BorderStyle = Border3DStyle.Sunken
            Me.Toolbar_Haunches_Dimension.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARDIMENSION
        End If
        pic_Span.Invalidate()
    End Sub

    ''' <summary>
    ''' Toggles the sunken state and tooltip of the haunch-number button.
    ''' </summary>
    Private Sub Toolbar_Haunches_Number_Click(sender As Object, e As System.EventArgs) Handles Toolbar_Haunches_Number.Click
        If Toolbar_Haunches_Number.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Haunches_Number.BorderStyle = Border3DStyle.Raised
            Toolbar_Haunches_Number.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARNUMBER
        Else
            Toolbar_Haunches_Number.BorderStyle = Border3DStyle.Sunken
            Toolbar_Haunches_Number.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARNUMBER
        End If
    End Sub

    ''' <summary>
    ''' Draws the frame cross-section from the working frame, highlighting haunch Jarret of span
    ''' iTravee, with dimensions while the dimension button is sunken.
    ''' </summary>
    Private Sub pic_Span_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pic_Span.Paint

        DrawCoupeTransversale(MyBatiment, _
                                                e.Graphics, _
                                                pic_Span.Width, _
                                                pic_Span.Height, _
                                                MyPortique, _
                                                iTravee, _
                                                (Me.Toolbar_Haunches_Dimension.BorderStyle = Border3DStyle.Sunken), _
                                                False, _
                                                Enu_FenetreActuelle.Jarrets, _
                                                False, _
                                                Enu_ElementsSelectionnes.Indetermine, _
                                                -1, _
                                                Jarret, _
                                                False, _
                                                False, _
                                                Enu_AppuisEtAssemblages.Indetermine, _
                                                False, _
                                                False, _
                                                0, _
                                                False, _
                                                False, _
                                                -1, -1, -1, _
                                                False, False, False, _
                                                Enu_TypeResultats.Aucun, -1, _
                                                Enu_TypeAnalyses.FirstOrder, _
                                                Enu_TypeImperfections.Sans, False, False, False, False, 1, False, False, Enu_TypeCombinaison.None, 0, False, -1, 0, 0, 1)
    End Sub

#End Region

#Region " CONTROLES "

    ''' <summary>
    ''' Returns False when any Length or Height cell of grid_Haunches carries error text, and True
    ''' for an empty grid.
    ''' </summary>
    Private Function CheckData_gridHaunches() As Boolean
        'Algo pour les tests données grid....
        'Une erreur, on met OK à False....
        CheckData_gridHaunches = True
        If Me.grid_Haunches.RowCount > 0 Then
            For r As Integer = 0 To Me.grid_Haunches.RowCount - 1

                If Me.grid_Haunches.Item(col_Length.Index, r).ErrorText <> String.Empty OrElse _
                    Me.grid_Haunches.Item(col_Height.Index, r).ErrorText <> String.Empty Then

                    CheckData_gridHaunches = False
                    Exit For
                End If

            Next r
        End If
    End Function

    ''' <summary>
    ''' Apex counterpart of CheckData_gridHaunches.
    ''' </summary>
    Private Function CheckData_gridHaunchesApex() As Boolean
        'Algo pour les tests données grid....
        'Une erreur, on met OK à False....
        CheckData_gridHaunchesApex = True
        If Me.grid_ApexHaunches.RowCount > 0 Then
            For r As Integer = 0 To Me.grid_ApexHaunches.RowCount - 1

                If Me.grid_ApexHaunches.Item(col_ApexLength.Index, r).ErrorText <> String.Empty OrElse _
                    Me.grid_ApexHaunches.Item(col_ApexHeight.Index, r).ErrorText <> String.Empty Then

                    CheckData_gridHaunchesApex = False
                    Exit For
                End If

            Next r
        End If
    End Function

#End Region

    ''' <summary>
    ''' If the check passes, compares the working haunches with the stored ones and, on any
    ''' difference, replaces the stored frame and resets the main window's result and criteria
    ''' state; the form then closes. If the check fails, the form stays open.
    ''' </summary>
    Private Sub btn_OK_Click(sender As Object, e As System.EventArgs) Handles btn_OK.Click

        If CheckData_gridHaunches() Then

            'Controle des données
            Dim lChange As Boolean = False

            With MyBatiment.Portiques(iPortiqueEnCours)

                For ind As Integer = 0 To MyPortique.Jarrets.GetUpperBound(0)

                    ' AndAlso binds tighter than OrElse, so the type is compared only for active
                    ' haunches, while Lh and Dh are compared whatever the flag.
                    If MyPortique.Jarrets(ind).lJarret <> .Jarrets(ind).lJarret OrElse _
                        (MyPortique.Jarrets(ind).lJarret AndAlso MyPortique.Jarrets(ind).TypeJarret <> .Jarrets(ind).TypeJarret OrElse _
                        MyPortique.Jarrets(ind).Lh <> .Jarrets(ind).Lh OrElse _
                        MyPortique.Jarrets(ind).Dh <> .Jarrets(ind).Dh) Then
                        lChange = True
                        Exit For
                    End If

                Next ind

                If Not lChange Then
                    ' The apex haunches are scanned only when no beam-column haunch has changed,
                    ' since one difference is enough.
                    For ind As Integer = 0 To MyPortique.JarretsFaitage.GetUpperBound(0)

                        If MyPortique.JarretsFaitage(ind).lJarret <> .JarretsFaitage(ind).lJarret OrElse _
                            (MyPortique.JarretsFaitage(ind).lJarret AndAlso MyPortique.JarretsFaitage(ind).TypeJarret <> .JarretsFaitage(ind).TypeJarret OrElse _
                            MyPortique.JarretsFaitage(ind).Lh <> .JarretsFaitage(ind).Lh OrElse _
                            MyPortique.JarretsFaitage(ind).Dh <> .JarretsFaitage(ind).Dh) Then
                            lChange = True
                            Exit For
                        End If

                    Next ind
                End If
            End With

            'Si modification, enregistrement du portique et lancement du calcul d'analyse et de stabilité ...
            If lChange Then

                ' Mise à jour Positions noeuds physiques (mise ? False de toutes les données d'analyse par la même occasion !!!)
                With MyBatiment
                    ' The stored frame is replaced by a new Cls_Portique built from the working
                    ' frame, then its physical node positions are recomputed from the building's
                    ' dimensions.
                    .Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, False)
                    .Portiques(iPortiqueEnCours).CalculePositionNoeudPhysique(.TypeDeDimensions, .EpLongpan, .Largeur, .lAcrotere, .HAcrotere, .HPoteaux, .Parameters, False)
                    .Modified(iPortiqueEnCours) = True

                End With

                ' Existing results and criteria are reset in the main window because the frame has
                ' changed.
                Frm_PortalPlus.UpdateChecked_Results(False)
                Frm_PortalPlus.UpdateEnabled_Results(False)
                Frm_PortalPlus.UpdateEnabled_Criteria(False)
                Frm_PortalPlus.UpdateChecked_Criteria(False)
            End If

            Me.Close()

        End If

    End Sub

    Private Sub Frm_Haunches_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the working frame when the dialog closes. The grids' row events raised while
        ' the form is disposed then find lBuild set and leave the frame alone.
        lBuild = True
        MyPortique = Nothing
    End Sub

End Class
