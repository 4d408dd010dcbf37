' Manages the loads dialog for the current portal frame. On load it generates the wind, snow,
' accidental snow and earthquake load cases once per frame, wraps the frame in MyPortique, fills
' the element list and translated labels, then fills the load-case grid. Selecting a grid row sets
' iSelectedLoadCase, which UpdateWindow uses to refill or clear the concentrated and distributed
' load grids and to enable buttons. The check-box handlers write shared flags and push changes
' into the elements and into the main window's load-case list. lBuilding blocks those handlers
' until loading has finished.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

    ' Initialize each elements available in the window, depending of parameters selected
    Private Sub InitialialiseDefaultWindow()

        'Define labels (according to element selected and portal number) and visibility of part
        grp_Element.Text = "Element of the portal frame " & NomPortique(iPortiqueEnCours)

        'Element of the selected portal frame
        cmb_Elements.Items.Clear()

        ' iCpt runs on across every element group so that each combo position equals its index in
        ' ListElementName. GestionLangue repeats this exact traversal to rename the items in
        ' place.
        Dim iCpt As Integer = -1

        'Frames and groups of frames, flanges and rafters
        For i As Integer = 0 To MyPortique.nbSpans
            ' This group has nbSpans + 1 entries; with nbSpans = 2 it fills indices 0 to 2.
            iCpt = iCpt + 1
            cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
        Next

        'Columns
        For i As Integer = 0 To MyPortique.nbSpans * 2 - 1
            ' Columns come two per span; with nbSpans = 2 they take indices 3 to 6.
            iCpt = iCpt + 1
            cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
        Next

        'Ridge posts
        For i As Integer = 0 To MyPortique.nbSpans - 1
            ' Only spans flagged with a ridge post add an entry, so every later index depends on
            ' how many spans have one.
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                iCpt = iCpt + 1
                cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
            End If
        Next

        'Floor beams
        For i As Integer = 0 To MyPortique.nbSpans - 1
            ' Floor beams follow the same rule, using their own flag.
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                iCpt = iCpt + 1
                cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
            End If
        Next

        'Parapet
        If MyBatiment.lAcrotere Then
            ' The parapet adds two entries, which are the last two element indices. The
            ' self-weight handler relies on this when it tests nbElements - 2.
            iCpt = iCpt + 1
            cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
            iCpt = iCpt + 1
            cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(iCpt))
        End If

        'Selected the first element in list
        cmb_Elements.SelectedIndex = 0

        'Expert mode
        chk_PoidsPropre.Enabled = InfoPORTAL.lExpert
        ' The expert image and label follow the same flag that enables the self-weight check box.
        img_Expert.Visible = InfoPORTAL.lExpert
        lbl_Expert.Visible = InfoPORTAL.lExpert

        'Show all load cases
        chk_ShowAllLoadCases.Checked = lSHOWALLLOADCASES

    End Sub

    ' Initialize each strings available in the window, depending of language selected
    Private Sub GestionLangue()

        ' The Greek factor headers are fixed here and are not read from the language file.
        col_LoadCase_Psi0.HeaderText = "ψ0"
        col_LoadCase_Psi1.HeaderText = "ψ1"
        col_LoadCase_Psi2.HeaderText = "ψ2"
        col_LoadCase_phi.HeaderText = "φ"

        Dim dic As New Dictionary(Of String, String)
        ' Loads the "#FRMLOADS" block of the language file into dic, keyed by code. A missing key
        ' throws inside the Try, so the labels after it stay untranslated and the error box is
        ' shown.
        Dim d As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMLOADS")
        d.CreationBloc(dic)
        Try
            Me.Text = dic("TITLE")                           'Title of the form
            btn_OK.Text = dic("BTNOK")                        'Label in button OK
            btn_Cancel.Text = dic("BTNCANCEL")                'Label in button cancel
            btn_Units.Text = dic("BTNUNITS")                  'Label in button units

            'Element of the portal frame
            grp_Element.Text = dic("GRPELEMENT") & " " & NomPortique(iPortiqueEnCours)
            grp_PortalFrame.Text = dic("GRPPORTALFRAME") & " " & NomPortique(iPortiqueEnCours)
            chk_ShowAllLoadCases.Text = dic("SNOWWIND")                'Snow and wind
            chk_PoidsPropre.Text = dic("WEIGHT")                'Selfweight

            'Load Cases
            grp_LoadCases.Text = dic("GRPLOADCASES")
            col_LoadCase_No.HeaderText = dic("NO")
            col_LoadCase_Notation.HeaderText = dic("NOTATION")
            col_LoadCase_Description.HeaderText = dic("DESCRIPTION")
            btn_LoadCase_Add.Text = dic("BTNADD")
            btn_LoadCase_Remove.Text = dic("BTNREMOVE")

            'Concentrated Loads
            grp_ConcentratedLoads.Text = dic("GRPCONCENTRATEDLOADS")
            ' Unit headers are built from the current unit indices rather than from language keys,
            ' so they follow any change of units.
            col_ConLoads_x.HeaderText = "x (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_ConLoads_VerticalPos.HeaderText = dic("VERTICALPOS")
            col_ConLoads_Fh.HeaderText = "Fx (" & tabUnitForce(InfoUnit.indUnitForce) & ")"
            col_ConLoads_Fv.HeaderText = "Fz (" & tabUnitForce(InfoUnit.indUnitForce) & ")"
            col_ConLoads_M.HeaderText = "M (" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_ConLoads_System.HeaderText = dic("SYSTEM")
            col_ConLoads_Active.HeaderText = dic("ACTIVE")
            btn_ConLoads_Add.Text = dic("BTNADD")
            btn_ConLoads_Copy.Text = dic("BTNCOPY")
            btn_ConLoads_Remove.Text = dic("BTNREMOVE")

            'Distributed Loads
            grp_DistributedLoads.Text = dic("GRPDISTRIBUTEDLOADS")
            col_DisLoads_x1.HeaderText = "x1 (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_x2.HeaderText = "x2 (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_VerticalPos.HeaderText = dic("VERTICALPOS")
            col_DisLoads_qh1.HeaderText = "qx1 (" & tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_qh2.HeaderText = "qx2 (" & tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_qv1.HeaderText = "qz1 (" & tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_qv2.HeaderText = "qz2 (" & tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_DisLoads_System.HeaderText = dic("SYSTEM")
            col_DisLoads_Active.HeaderText = dic("ACTIVE")
            btn_DisLoads_Add.Text = dic("BTNADD")
            btn_DisLoads_Copy.Text = dic("BTNCOPY")
            btn_DisLoads_Remove.Text = dic("BTNREMOVE")

            ' These strings go into form-level fields so that Remplir_LoadCase, the remove prompts
            ' and the toolbars can use them later.
            str_SHOW = dic("SHOW")
            str_HIDE = dic("HIDE")
            str_DIMENSIONS = dic("DIMENSIONS")
            str_INTENSITY = dic("INTENSITY")
            str_RESTRAINTS = dic("RESTRAINTS")

            str_System(0) = dic("GLOBAL")
            str_System(1) = dic("LOCAL")
            str_System(2) = dic("PROJECTED")

            str_PermanentLoads = dic("PERMANENTLOADS")
            str_LiveLoads = dic("LIVELOADS")

            str_Exist = dic("EXIST") 'The code of load case &s exists.
            msg_Remove = dic("MSGREMOVE") ' Do you want to remove the &s : &s ?
            str_ThisLoadCase = dic("THISLOADCASE") ' this load case
            str_ConLoad = dic("THISCONLOAD") ' this concentrated load
            str_DisLoad = dic("THISDISLOAD") ' this distributed load

            str_CentreG = dic("CENTREG")

            str_HorizontalFlanges(0) = dic("FLANGESUP") ' Flange top
            str_HorizontalFlanges(1) = dic("FLANGEINF") ' Flange bottom
            str_VerticalFlanges(0) = dic("FLANGELEFT") ' Flange left
            str_VerticalFlanges(1) = dic("FLANGERIGHT") ' Flange right

            str_LoadCase = dic("LOADCASE") ' Load Case
            str_Wind = dic("WIND") ' Wind
            ' str_Orientation is indexed by the number a wind case stores before the first comma
            ' of its Description. Entries 0 and 1 are the first and last gables, and entries 2 and
            ' 3 are long sides 1 and nbTravees + 1.
            str_Orientation(0) = dic("GABLE") & " A"
            str_Orientation(1) = dic("GABLE") & " " & NomPortique(MyBatiment.nbPortiques - 1)
            str_Orientation(2) = dic("LONGPAN") & " 1"
            str_Orientation(3) = dic("LONGPAN") & " " & CStr(MyBatiment.nbTravees + 1)
            str_Neige(0) = dic("WITHOUTDRIFT") ' Without drift        
            str_Neige(1) = dic("WITHDRIFT") ' With drift
            str_Accidental = dic("ACCIDENTAL") ' Accidental
            str_Case = dic("CASE")
            str_Seisme = dic("EARTHQUAKE") ' Earthquake

            ' Repeats the traversal of InitialialiseDefaultWindow so that each existing item is
            ' overwritten with its translated name at the same index. The items must already
            ' exist.
            Dim iCpt As Integer = -1
            For i As Integer = 0 To MyPortique.nbSpans
                iCpt = iCpt + 1
                cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
            Next
            For i As Integer = 0 To MyPortique.nbSpans * 2 - 1
                iCpt = iCpt + 1
                cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
            Next
            For i As Integer = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    iCpt = iCpt + 1
                    cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
                End If
            Next
            For i As Integer = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    iCpt = iCpt + 1
                    cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
                End If
            Next
            If MyBatiment.lAcrotere Then
                iCpt = iCpt + 1
                cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
                iCpt = iCpt + 1
                cmb_Elements.Items(iCpt) = MyPortique.ListElementName(InfoPORTAL.Langue)(iCpt)
            End If

            'Expert mode
            lbl_Expert.Text = dic("EXPERTMODE")

        Catch ex As Exception
            ' Any missing key in the block ends up here, with the language file path in the
            ' message.
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", vbCritical, Me.Text)
        Finally
            dic.Clear()
        End Try

        'TOOLBARS
        Toolbars_Language()

        ' Second block: error message strings. A missing key here is ignored without any message.
        d = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        d.CreationBloc(dic)
        Try
            str_ErrVal = dic("ERRVALEUR")
            str_ErrValNum = dic("ERRVALNUM")
            str_ErrValLim = dic("ERRVALHLIM")
            str_ErrValInt = dic("ERRVALINT")
        Catch ex As Exception
        Finally
            dic.Clear()
        End Try


        ' The grid is filled last because its descriptions use the strings loaded above.
        Remplir_grid_LoadCases()

    End Sub

    Private Sub Frm_Loads_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        hlp_Loads.HelpNamespace = FilePORTAL.Help

        With MyBatiment
            ' The flag makes generation run only once per frame, so reopening the dialog does not
            ' rebuild cases the user has already seen.
            If Not .Portiques.Item(iPortiqueEnCours).lCasVentNeigeGeneres Then
                .Portiques.Item(iPortiqueEnCours).Initialise_CasCharges()
                .Portiques.Item(iPortiqueEnCours).lCasVentNeigeGeneres = True
                .Initialise_CasChargesVent(iPortiqueEnCours)
                .Initialise_CasChargesNeige(iPortiqueEnCours)
                .Initialise_CasChargesNeigeExceptionnelle(iPortiqueEnCours)
                .Initialise_CasChargesSeisme(iPortiqueEnCours)
            End If
        End With

        ' Built after generation so that MyPortique sees the generated cases.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques.Item(iPortiqueEnCours), False)

        'Configuration initial de la fenêtre
        InitialialiseDefaultWindow()
        ' Must follow InitialialiseDefaultWindow, because it overwrites combo items by index.
        GestionLangue()

        ' Keeps the form no taller than the screen working area.
        ME.Height = Math.Min(Me.Height, Windows.Forms.SystemInformation.WorkingArea.Height)

        ' Cleared last, so check-box events raised by the setup code return early.
        lBuilding = False

    End Sub

    ' Load load cases in grid_LoadCases
    Private Sub Remplir_grid_LoadCases()

        ' Setting Checked raises the self-weight handler; during loading lBuilding makes it return
        ' at once.
        chk_PoidsPropre.Checked = MyPortique.lDeadWeight

        grid_LoadCases.Rows.Clear()

        ' Earthquake cases are never listed. Generated cases are listed only when
        ' lSHOWALLLOADCASES is set. Grid row indexes are used elsewhere as CasCharges indexes,
        ' which depends on the listed cases coming first in the list.
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            If lSHOWALLLOADCASES OrElse MyPortique.CasCharges.Item(i).Type = Enu_TypeCasCharges.User Then
                If MyPortique.CasCharges.Item(i).Type <> Enu_TypeCasCharges.Seisme Then
                    Remplir_LoadCase(MyPortique.CasCharges.Item(i))
                End If
            End If
        Next i

        ' Resizes the grid to the new row count.
        UpdateSize_grid_LoadCases()

    End Sub

    Private Sub Remplir_LoadCase(ByVal MyLoadCase As Cls_CasDeCharges)

        grid_LoadCases.Rows.Add()

        ' After the add, RowCount is the 1-based number of the new row.
        Dim iLine As Integer = grid_LoadCases.RowCount

        grid_LoadCases.Rows(iLine - 1).Height = HLINE

        ' Column 0 shows the 1-based row number.
        grid_LoadCases.Item(0, iLine - 1).Value = iLine
        grid_LoadCases.Item(1, iLine - 1).Value = MyLoadCase.Notation

        ' The first row is always shown as permanent loads, grey and read-only. Its factor cells
        ' are left unset because the Else branch is skipped.
        If iLine = 1 Then 'Permanent Load
            grid_LoadCases.Item(2, iLine - 1).Value = str_PermanentLoads
            grid_LoadCases.Rows(iLine - 1).DefaultCellStyle.BackColor = SystemColors.Control
            grid_LoadCases.Rows(iLine - 1).ReadOnly = True
        Else
            ' Generated cases get the grey background and are made read-only; user cases stay
            ' editable.
            If MyLoadCase.Type <> Enu_TypeCasCharges.User Then
                grid_LoadCases.Rows(iLine - 1).DefaultCellStyle.BackColor = SystemColors.Control
            Else
                grid_LoadCases.Rows(iLine - 1).DefaultCellStyle.BackColor = SystemColors.Window
            End If
            grid_LoadCases.Rows(iLine - 1).ReadOnly = MyLoadCase.Type <> Enu_TypeCasCharges.User

            Select Case MyLoadCase.Type
                Case Enu_TypeCasCharges.User
                    grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = MyLoadCase.Description
                Case Enu_TypeCasCharges.Neige 'Snow
                    ' The second character of Notation selects the snow variant. 1 is without
                    ' drift, 2 is with drift (marked case ii only when two drift cases exist), and
                    ' 3 is always case iii.
                    Select Case CInt(MyLoadCase.Notation.Substring(1, 1))
                        Case 1
                            grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Neige(0)
                        Case 2
                            If MyBatiment.NombreCasNeigeAvecAccumulation(True) = 2 Then
                                grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Neige(1) & " (" & str_Case & " ii)"
                            Else
                                grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Neige(1)
                            End If
                        Case 3
                            grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Neige(1) & " (" & str_Case & " iii)"
                    End Select
                Case Enu_TypeCasCharges.Vent 'Wind
                    Dim str_Temp As String = MyLoadCase.Description
                    ' Description holds an orientation index, a comma, then the rest. For "2,abc"
                    ' the cell shows str_Wind, a space, str_Orientation(2), and then ",abc", with
                    ' the comma kept.
                    grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Wind & " " & str_Orientation(CInt(str_Temp.Substring(0, str_Temp.IndexOf(",")))) & str_Temp.Substring(str_Temp.IndexOf(","))
                Case Enu_TypeCasCharges.NeigeAccidentelle 'Accidental Snow
                    ' In VB, CInt(True) is -1. A digit of 1 therefore picks str_Neige(0) (without
                    ' drift), and any other digit picks str_Neige(1).
                    grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Neige(1 + CInt(CInt(MyLoadCase.Notation.Substring(1, 1)) = 1)) & " (" & str_Accidental & ")"
                Case Enu_TypeCasCharges.Seisme 'Earthquake
                    grid_LoadCases.Item(col_LoadCase_Description.Index, iLine - 1).Value = str_Seisme
            End Select

            'Factors
            If MyLoadCase.Type = Enu_TypeCasCharges.NeigeAccidentelle OrElse MyLoadCase.Type = Enu_TypeCasCharges.Seisme Then
                ' Accidental and earthquake cases show no combination factors.
                grid_LoadCases.Item(3, iLine - 1).Value = String.Empty
                grid_LoadCases.Item(4, iLine - 1).Value = String.Empty
                grid_LoadCases.Item(5, iLine - 1).Value = String.Empty
                grid_LoadCases.Item(6, iLine - 1).Value = String.Empty
            Else
                ' The other cases show ψ0, ψ1, ψ2 and φ with two decimals.
                grid_LoadCases.Item(3, iLine - 1).Value = Format(MyLoadCase.Psi0, "0.00")
                grid_LoadCases.Item(4, iLine - 1).Value = Format(MyLoadCase.Psi1, "0.00")
                grid_LoadCases.Item(5, iLine - 1).Value = Format(MyLoadCase.Psi2, "0.00")
                grid_LoadCases.Item(6, iLine - 1).Value = Format(MyLoadCase.phi, "0.00")
            End If

        End If
    End Sub

    Private Sub UpdateSize_grid_LoadCases()
        ' Shows as many rows as fit above the Add button, but no more than exist. With 200 px
        ' between grid top and button, a 20 px header and HLINE = 20, floor(174 / 20) = 8. Five
        ' rows then give 5 × 20 + 20 + 2 = 122 px.
        grid_LoadCases.Height = CInt(Math.Min(grid_LoadCases.RowCount, Math.Floor((btn_LoadCase_Add.Location.Y - grid_LoadCases.Location.Y - grid_LoadCases.ColumnHeadersHeight - 6) / HLINE)) * HLINE + grid_LoadCases.ColumnHeadersHeight + 2)
    End Sub

    Private Sub chk_ShowAllLoadCases_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk_ShowAllLoadCases.CheckedChanged

        ' Ignores changes made while the form is still being built.
        If lBuilding Then Exit Sub

        lSHOWALLLOADCASES = chk_ShowAllLoadCases.Checked

        Remplir_grid_LoadCases()

        ' Keeps the main window's selection; if the rebuilt list is shorter, it falls back to item
        ' 0.
        Dim iTemp As Integer = Frm_PortalPlus.cmb_LoadCase.SelectedIndex

        Frm_PortalPlus.cmb_LoadCase.Items.Clear()

        ' Uses the same filter as the dialog grid and refreshes FindLoadsMax for each case it
        ' lists.
        For i As Integer = 0 To MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Count - 1
            If lSHOWALLLOADCASES OrElse MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges(i).Type = Enu_TypeCasCharges.User Then
                If MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then
                    Frm_PortalPlus.cmb_LoadCase.Items.Add(str_LoadCase & " " & MyBatiment.Portiques.Item(iPortiqueEnCours).CasCharges.Item(i).Notation)
                    MyBatiment.Portiques.Item(iPortiqueEnCours).FindLoadsMax(i)
                End If
            End If
        Next i

        ' For example, iTemp = 5 with only 3 items resets the selection to 0.
        If Frm_PortalPlus.cmb_LoadCase.Items.Count - 1 < iTemp Then iTemp = 0

        Frm_PortalPlus.cmb_LoadCase.SelectedIndex = iTemp

    End Sub

    Private Sub chk_PoidsPropre_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk_PoidsPropre.CheckedChanged

        If lBuilding Then Exit Sub

        MyPortique.lDeadWeight = chk_PoidsPropre.Checked

        ' Distributed load 0 of every element follows the self-weight flag. Load 1 also follows it
        ' for element 0, element nbSpans, elements nbSpans + 1 to 3·nbSpans (the columns) and the
        ' two parapet elements. With nbSpans = 2 that is elements 0, 2 and 3 to 6, but not element
        ' 1.
        For i As Integer = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
            MyPortique.DetermineElement(i, MyElement, iTravee)
            MyElement.ChargesReparties.Item(0).lActive = chk_PoidsPropre.Checked
            If (i = 0 OrElse i = MyPortique.nbSpans OrElse (i >= MyPortique.nbSpans + 1 AndAlso i <= 3 * MyPortique.nbSpans) _
                OrElse (MyBatiment.lAcrotere AndAlso i >= MyPortique.nbElements(MyBatiment.lAcrotere) - 2)) Then
                MyElement.ChargesReparties.Item(1).lActive = chk_PoidsPropre.Checked
            End If
        Next

        ' The loop left MyElement on the last element, so it is reset to the element selected in
        ' the combo.
        MyPortique.DetermineElement(cmb_Elements.SelectedIndex, MyElement, iTravee)

        ' The distributed grid is refilled only when a load case is selected.
        If iSelectedLoadCase > -1 Then Remplir_grid_DisLoads()

    End Sub

    Private Sub UpdateWindow()

        If iSelectedLoadCase > -1 Then
            Remplir_grid_ConLoads()
            Remplir_grid_DisLoads()
        Else
            ' With no case selected, both load grids are emptied.
            For i As Integer = 0 To grid_ConLoads.RowCount - 1
                RemoveLine_grid_ConLoads(i)
            Next i
            For i As Integer = 0 To grid_DisLoads.RowCount - 1
                RemoveLine_grid_DisLoads(i)
            Next i
            grid_ConLoads.Rows.Clear()
            grid_DisLoads.Rows.Clear()
        End If

        ' Remove needs an index above 0, so the permanent-loads row can never be removed. The Add
        ' buttons work only on user cases.
        btn_LoadCase_Remove.Enabled = iSelectedLoadCase > 0 AndAlso MyPortique.CasCharges(iSelectedLoadCase).Type = Enu_TypeCasCharges.User
        btn_ConLoads_Add.Enabled = iSelectedLoadCase > -1 AndAlso MyPortique.CasCharges(iSelectedLoadCase).Type = Enu_TypeCasCharges.User
        btn_DisLoads_Add.Enabled = iSelectedLoadCase > -1 AndAlso MyPortique.CasCharges(iSelectedLoadCase).Type = Enu_TypeCasCharges.User

    End Sub

    Private Sub grid_LoadCases_RowsAdded(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_LoadCases.RowsAdded
        UpdateSize_grid_LoadCases()
    End Sub

    Private Sub grid_LoadCases_RowsRemoved(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_LoadCases.RowsRemoved
        UpdateSize_grid_LoadCases()
    End Sub

    Private Sub grid_LoadCases_SelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grid_LoadCases.SelectionChanged

        If grid_LoadCases.SelectedCells.Count > 0 Then
            ' The row of the first selected cell becomes the selected load case.
            iSelectedLoadCase = grid_LoadCases.SelectedCells(0).RowIndex
        Else
            iSelectedLoadCase = -1
        End If

        For i As Integer = 0 To grid_LoadCases.RowCount - 1
            If grid_LoadCases.SelectedCells.Count > 0 AndAlso i = grid_LoadCases.SelectedCells(0).RowIndex Then
                ' The row marker turns red only when the selected cell is not in column 0 itself.
                If grid_LoadCases.SelectedCells(0).ColumnIndex > 0 Then
                    grid_LoadCases.Item(0, i).Style.BackColor = Color.Red
                End If
            Else
                grid_LoadCases.Item(0, i).Style.BackColor = SystemColors.Control
            End If
        Next i

        UpdateWindow()

        ' Redraws the span picture for the new selection.
        pic_Span.Invalidate()

    End Sub

    Private Sub btn_LoadCase_Add_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_LoadCase_Add.Click

        Dim iIndCasDeChargesEnCours As Integer

        Dim iCpt As Integer = 1
        ' Takes the lowest free Q number. If Q1 and Q2 exist, the new case is Q3; a gap such as a
        ' deleted Q1 is reused.
        Do While MyPortique.NotationExists("Q" & iCpt, -1)
            iCpt = iCpt + 1
        Loop

        ' The insertion index is the first index from 1 upward whose case is not a user case. It
        ' lands after the permanent case and the existing user cases; for [G, Q1, Q2, W…] it is 3.
        iIndCasDeChargesEnCours = 0
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            iIndCasDeChargesEnCours = iIndCasDeChargesEnCours + 1
            If MyPortique.CasCharges(iIndCasDeChargesEnCours).Type <> Enu_TypeCasCharges.User Then Exit For
        Next i

        Dim MyElement As Cls_Element = Nothing
        Dim iTravee As Integer
        For i As Integer = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
            MyPortique.DetermineElement(i, MyElement, iTravee)
            ' Every load that points at the insertion index or above is moved up by one, so it
            ' still refers to the same case after the shift.
            For iLoad As Integer = MyElement.ChargesConcentrees.Count - 1 To 0 Step -1
                If MyElement.ChargesConcentrees(iLoad).iCasDeCharges >= iIndCasDeChargesEnCours Then MyElement.ChargesConcentrees(iLoad).iCasDeCharges += 1
            Next iLoad
            For iLoad As Integer = MyElement.ChargesReparties.Count - 1 To 0 Step -1
                If MyElement.ChargesReparties(iLoad).iCasDeCharges >= iIndCasDeChargesEnCours Then MyElement.ChargesReparties(iLoad).iCasDeCharges += 1
            Next iLoad
        Next i

        ' The list grows by one, then cases from the insertion point on are copied one slot right.
        ' The slot at the insertion index is replaced below.
        MyPortique.CasCharges.Add(New Cls_CasDeCharges)
        For i As Integer = MyPortique.CasCharges.Count - 1 To iIndCasDeChargesEnCours + 1 Step -1
            MyPortique.CasCharges.Item(i) = New Cls_CasDeCharges(MyPortique.CasCharges.Item(i - 1))
        Next

        ' Every other case has a True entry inserted at the insertion position of its
        ' compatibility list by appending and shifting. Each case is then marked compatible with
        ' the new one.
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            If i <> iIndCasDeChargesEnCours Then
                MyPortique.CasCharges.Item(i).CompatibleCases.Add(True)
                For j As Integer = MyPortique.CasCharges.Item(i).CompatibleCases.Count - 1 To iIndCasDeChargesEnCours + 1 Step -1
                    MyPortique.CasCharges.Item(i).CompatibleCases.Item(j) = MyPortique.CasCharges.Item(i).CompatibleCases.Item(j - 1)
                Next j
            End If
            MyPortique.CasCharges.Item(i).CompatibleCases.Item(iIndCasDeChargesEnCours) = True
        Next i

        'new load case
        MyPortique.CasCharges.Item(iIndCasDeChargesEnCours) = New Cls_CasDeCharges(Enu_TypeCasCharges.User, "Q" & iCpt, str_LiveLoads, 1, 1, 1, 1)
        ' The new case gets one True entry per case, itself included, so it starts compatible with
        ' all of them.
        For i As Integer = 0 To MyPortique.CasCharges.Count - 1
            MyPortique.CasCharges.Item(iIndCasDeChargesEnCours).CompatibleCases.Add(True)
        Next

        Remplir_grid_LoadCases()

        ' Selecting its first cell raises SelectionChanged, which sets iSelectedLoadCase and
        ' refreshes the load grids.
        grid_LoadCases.Item(0, iIndCasDeChargesEnCours).Selected = True

    End Sub

End Class
