' Lets the user review and change the cross-sections and steel data of every element of the
' current portal frame, working on a private copy until OK is pressed. On load, the building's
' portal frame and its catalogue of welded sections with dimensions are copied. The grid is then
' filled from the copy in a fixed order (columns, rafters in pairs, apex columns, floor beams,
' parapets), and language labels are written over those same rows. Selecting a row resolves the
' element and its span for the drawing and the edit actions; editing goes through a text access
' code exchanged with a section dialog, and copying applies one element's section to other chosen
' elements, both rescaling haunch depths by the height ratio. OK compares the copy with the
' building and, only if something differs, commits it and clears the results and criteria of the
' main window.
Option Explicit On

Imports Cticm_Modal2D_NET.Constants

''' <summary>
''' The fields below are shared by all handlers: MyPortique, MyElement, iTravee and iSelectedElement
''' are set by loading and by selection, then read by editing, copying and painting.
''' </summary>
Public Class Frm_Sections

    '*****************
    ' Local objects
    '*****************

    Dim MyPortique As Cls_Portique
    ''' <summary>
    ''' Working copy of the building's catalogue of welded sections with dimensions; each entry is a
    ''' new cls_Section built from the building's one, so edits here reach the building only when OK
    ''' commits them.
    ''' </summary>
    Dim MyCataloguePRSDimensions As New Dictionary(Of String, cls_Section)
    ' Cell selected
    Dim rCell As Int32
    Dim cCell As Int32
    ''' <summary>
    ''' Span index filled by DetermineElement for the chosen element; it selects the haunch pair
    ''' Jarrets(2*iTravee) and Jarrets(2*iTravee+1) and the apex haunch JarretsFaitage(iTravee).
    ''' </summary>
    Dim iTravee As Integer
    Dim MyElement As Cls_Element
    ''' <summary>
    ''' Zero-based grid row of the selected element, or -1 when no cell is selected; it is passed to
    ''' the drawing to highlight that element.
    ''' </summary>
    Dim iSelectedElement As Integer
    ' Toolbar
    Dim lShowDimension As Boolean = True
    Dim lShowSection As Boolean = True
    Dim lShowNuance As Boolean = True
    Dim msg_Section As String = "Double-click to modify the section"
    ''' <summary>
    ''' Tooltip texts start with English defaults and are replaced by GestionLangue; the toolbar
    ''' click handlers join the show or hide word with the item name from these fields.
    ''' </summary>
    Dim str_TOOLBARSHOW = "Show"
    Dim str_TOOLBARHIDE = "Hide"
    Dim str_TOOLBARDIMENSION = "Dimensions"
    Dim str_TOOLBARSECTION = "Section of the element"
    Dim str_TOOLBARNUMBER = "Number of the element"
    Dim str_TOOLBARGARDE = "Steel grade of the element"
    Dim msg_NoElement As String = "There is no element with the same type"
    Const NBMAXLINES As Integer = 10
    ' Modifications
    Dim lModified As Boolean = False

    ''' <summary>
    ''' Loads the form's text block and writes captions, column headers, tooltips and the element
    ''' names in column 1. The names are written in the same row order that Remplir_gridSections
    ''' uses, so the rows must already exist and both methods must change together. A missing key
    ''' raises an exception that shows one error message and leaves the remaining labels as they
    ''' were.
    ''' </summary>
    Private Sub GestionLangue()

        Dim strLigneModif As New Dictionary(Of String, String)
        Dim strLigneMsgBox As New Dictionary(Of String, String)
        Dim LinesOfFile As cls_LinesOfFile

        'lecture du fichier langue
        LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMSECTIONS")
        LinesOfFile.CreationBloc(strLigneModif)

        'Lecture du fichier MsgBox
        LinesOfFile = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        LinesOfFile.CreationBloc(strLigneMsgBox)

        Try
            Me.Text = strLigneModif("TITLE") & " " & NomPortique(iPortiqueEnCours)

            'Les boutons
            btn_OK.Text = strLigneModif("BTNOK")
            btn_Cancel.Text = strLigneModif("BTNCANCEL")
            btn_Modify.Text = strLigneModif("BTNMODIFY")
            btn_Copy.Text = strLigneModif("BTNCOPY")

            ' Datagridview
            col_No.HeaderText = strLigneModif("NO")
            col_Element.HeaderText = strLigneModif("ELEMENT")
            col_Section.HeaderText = strLigneModif("SECTION")
            col_Section.ToolTipText = strLigneModif("TIPSECTION")
            col_SteelGrade.HeaderText = strLigneModif("STEELGRADE")
            col_SteelGrade.ToolTipText = strLigneModif("TIPSECTION")
            col_Quality.HeaderText = strLigneModif("QUALITY")
            col_Quality.ToolTipText = strLigneModif("TIPSECTION")
            col_Curve.HeaderText = strLigneModif("CURVE")
            col_Curve.ToolTipText = strLigneModif("TIPSECTION")
            col_fy.ToolTipText = strLigneModif("TIPSECTION")
            col_Length.HeaderText = strLigneModif("LENGTH") & " (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            col_Weight.HeaderText = strLigneModif("MASS") & " (kg)"

            ' Liste des éléments
            Dim iLigne As Integer = 0
            ' Columns occupy the first nbSpans + 1 rows; with 2 spans they are rows 0 to 2, named
            ' 1 to 3.
            For i = 0 To MyPortique.nbSpans
                iLigne = iLigne + 1
                grid_Sections(1, iLigne - 1).Value = strLigneModif("COLUMN") & " " & CStr(i + 1)
            Next
            ' Each span adds two rafters numbered 2i+1 and 2i+2; iLigne jumps by two and the pair
            ' fills iLigne-2 and iLigne-1, so with 2 spans rows 3 to 6 become beams 1 to 4.
            For i = 0 To MyPortique.nbSpans - 1
                iLigne = iLigne + 2
                grid_Sections(1, iLigne - 2).Value = strLigneModif("BEAM") & " " & CStr(2 * i + 1)
                grid_Sections(1, iLigne - 1).Value = strLigneModif("BEAM") & " " & CStr(2 * i + 2)
            Next
            Dim iPoteauFaitage As Integer = 0
            ' Apex columns and floor beams get rows only for spans that have them and are numbered
            ' by their own counters, not by span, so an apex column present only in the second
            ' span is labelled 1.
            For i = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    iLigne = iLigne + 1
                    iPoteauFaitage = iPoteauFaitage + 1
                    grid_Sections(1, iLigne - 1).Value = strLigneModif("APEXCOLUMN") & " " & CStr(iPoteauFaitage)
                End If
            Next
            Dim FloorBeam = 0
            For i = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    iLigne = iLigne + 1
                    FloorBeam = FloorBeam + 1
                    grid_Sections(1, iLigne - 1).Value = strLigneModif("FLOORBEAM") & " " & CStr(FloorBeam)
                End If
            Next
            ' Parapets add a left and a right row at the end of the list.
            If MyBatiment.lAcrotere Then
                iLigne = iLigne + 1
                grid_Sections(1, iLigne - 1).Value = strLigneModif("PARAPET") & " " & CStr(1)
                iLigne = iLigne + 1
                grid_Sections(1, iLigne - 1).Value = strLigneModif("PARAPET") & " " & CStr(2)
            End If

            'portique
            grp_Sections.Text = strLigneModif("SECTIONS") & " " & NomPortique(iPortiqueEnCours)
            grp_PortalFrame.Text = strLigneModif("PORTALFRAME") & " " & NomPortique(iPortiqueEnCours)

            'Barre d'outils
            str_TOOLBARSHOW = strLigneModif("TOOLBARSHOW")
            str_TOOLBARHIDE = strLigneModif("TOOLBARHIDE")
            str_TOOLBARNUMBER = strLigneModif("TOOLBARNUMBER")
            str_TOOLBARSECTION = strLigneModif("TOOLBARSECTION")
            str_TOOLBARGARDE = strLigneModif("TOOLBARGRADE")
            msg_NoElement = strLigneModif("NOELEMENT")

            'Selon état barre d'outils
            If Toolbar_Sections_Dimension.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Sections_Dimension.ToolTipText = strLigneModif("TOOLBARHIDE") & " " & strLigneModif("TOOLBARDIMENSION")
            Else
                Toolbar_Sections_Dimension.ToolTipText = strLigneModif("TOOLBARSHOW") & " " & strLigneModif("TOOLBARDIMENSION")
            End If

            ' Nombre d'éléments
            If Toolbar_Sections_Number.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Sections_Number.ToolTipText = strLigneModif("TOOLBARHIDE") & " " & strLigneModif("TOOLBARNUMBER")
            Else
                Toolbar_Sections_Number.ToolTipText = strLigneModif("TOOLBARSHOW") & " " & strLigneModif("TOOLBARNUMBER")
            End If

            ' Sections
            If Toolbar_Sections_Section.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Sections_Section.ToolTipText = strLigneModif("TOOLBARHIDE") & " " & strLigneModif("TOOLBARSECTION")
            Else
                Toolbar_Sections_Section.ToolTipText = strLigneModif("TOOLBARSHOW") & " " & strLigneModif("TOOLBARSECTION")
            End If

            'Nuance
            If Toolbar_Sections_Nuance.BorderStyle = Border3DStyle.Sunken Then
                Toolbar_Sections_Nuance.ToolTipText = strLigneModif("TOOLBARHIDE") & " " & strLigneModif("TOOLBARGRADE")
            Else
                Toolbar_Sections_Nuance.ToolTipText = strLigneModif("TOOLBARSHOW") & " " & strLigneModif("TOOLBARGRADE")
            End If

            'Tooltips
            msg_Section = strLigneModif("TIPSECTION")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            ' The label block is cleared whether or not reading succeeded.
            strLigneModif.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Order matters here: the working portal frame and catalogue are built first, the grid rows
    ''' are created from them, and only then does GestionLangue write the element names into those
    ''' rows.
    ''' </summary>
    Private Sub Frm_Sections_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.hlp_Sections.HelpNamespace = FilePORTAL.Help
        ' Building structure
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours))
        ' Catalogue for PRS with dimensions
        MyCataloguePRSDimensions.Clear()
        ' Each section is rebuilt as a new cls_Section so changes made in this form stay out of
        ' the building until OK.
        For Each kvp As KeyValuePair(Of String, cls_Section) In MyBatiment.CataloguePRSDimensions
            MyCataloguePRSDimensions.Add(kvp.Key, New cls_Section(kvp.Value))
        Next

        ' Remplissage des sections
        Call Remplir_gridSections()

        'Chargement des tooltips et des labels
        Call GestionLangue()

    End Sub

    ''' <summary>
    ''' Writes one grid row from an element, where MyindElement is the 1-based element number and
    ''' the row is MyindElement - 1. Grade, quality and reduction curve are left blank for
    ''' user-defined steel (lUser). ShowSection relies on the same convention in reverse: a blank
    ''' grade in the returned code sets lUser.
    ''' </summary>
    Private Sub Remplir_Element(ByVal MyindElement As Integer, ByVal MyElement As Cls_Element)

        grid_Sections.Rows(MyindElement - 1).Height = Constants.ROWHEIGH
        grid_Sections(col_No.Index, MyindElement - 1).Value = MyindElement
        grid_Sections(col_Element.Index, MyindElement - 1).Value = MyPortique.ListElementName(InfoPORTAL.Langue)(MyindElement - 1)
        grid_Sections(col_Section.Index, MyindElement - 1).Value = MyElement.Section.Etiquette
        ' Nuance de l'acier
        If Not MyElement.Section.AcierNew.lUser Then
            grid_Sections(col_SteelGrade.Index, MyindElement - 1).Value = MyElement.Section.AcierNew.Nuance
        Else
            grid_Sections(col_SteelGrade.Index, MyindElement - 1).Value = String.Empty
        End If
        ' Qualité de l'acier
        If Not MyElement.Section.AcierNew.lUser Then
            grid_Sections(col_Quality.Index, MyindElement - 1).Value = MyElement.Section.AcierNew.Qualite
        Else
            grid_Sections(col_Quality.Index, MyindElement - 1).Value = String.Empty
        End If
        ' Courbe de réduction
        If Not MyElement.Section.AcierNew.lUser Then
            grid_Sections(col_Curve.Index, MyindElement - 1).Value = MyElement.Section.AcierNew.Reduction
        Else
            grid_Sections(col_Curve.Index, MyindElement - 1).Value = String.Empty
        End If
        ' fy
        grid_Sections(col_fy.Index, MyindElement - 1).Value = GetStringWithUnit(MyElement.Section.LimiteFy / 1000000.0, enu_TypeVariable.SansDimension, False)
        ' Longueur de l'élément
        grid_Sections(col_Length.Index, MyindElement - 1).Value = GetStringWithUnit(MyElement.Longueur, enu_TypeVariable.Longueur)
        ' Masse de l'élément
        grid_Sections(col_Weight.Index, MyindElement - 1).Value = Format(MyElement.Longueur * 7850.0 * MyElement.Section.A, "0.00")
        ' Type = affichage de l'access code
        grid_Sections(col_Type.Index, MyindElement - 1).Value = MyElement.Section.TypeOfProfile

    End Sub

    ''' <summary>
    ''' Rebuilds every row from MyPortique in a fixed order: columns, rafters of each span in pairs,
    ''' apex columns, floor beams, then left and right parapets. This row order is the element index
    ''' used by DetermineElement, by the haunch rules in ShowSection and btn_Copy_Click, and by
    ''' GestionLangue's labels, so none of them can change it alone.
    ''' </summary>
    Private Sub Remplir_gridSections()

        grid_Sections.Rows.Clear()

        ' Sections des éléments
        Dim MyindElement As Integer = 0
        For i = 0 To MyPortique.nbSpans
            grid_Sections.Rows.Add()
            MyindElement = MyindElement + 1
            Call Remplir_Element(MyindElement, MyPortique.Poteaux(i))
        Next
        For i = 0 To MyPortique.nbSpans - 1
            grid_Sections.Rows.Add()
            MyindElement = MyindElement + 1
            ' The two rafters of span i are Poutres(2i) and Poutres(2i+1), always on adjacent
            ' rows.
            Call Remplir_Element(MyindElement, MyPortique.Poutres(2 * i))
            grid_Sections.Rows.Add()
            MyindElement = MyindElement + 1
            Call Remplir_Element(MyindElement, MyPortique.Poutres(2 * i + 1))
        Next
        For i = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                grid_Sections.Rows.Add()
                MyindElement = MyindElement + 1
                Call Remplir_Element(MyindElement, MyPortique.PoteauxFaitage(i))
            End If
        Next
        For i = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                grid_Sections.Rows.Add()
                MyindElement = MyindElement + 1
                Call Remplir_Element(MyindElement, MyPortique.PoutresPlancher(i))
            End If
        Next
        If MyBatiment.lAcrotere Then
            grid_Sections.Rows.Add()
            MyindElement = MyindElement + 1
            Call Remplir_Element(MyindElement, MyPortique.AcrotereGauche)
            grid_Sections.Rows.Add()
            MyindElement = MyindElement + 1
            Call Remplir_Element(MyindElement, MyPortique.AcrotereDroite)
        End If

        ' Gestion taille du datagridview
        grid_Sections.Height = CInt(Math.Min(grid_Sections.RowCount, Math.Floor((btn_Modify.Location.Y - grid_Sections.Location.Y - grid_Sections.ColumnHeadersHeight - 6) / Constants.ROWHEIGH)) * Constants.ROWHEIGH + grid_Sections.ColumnHeadersHeight + 2)

    End Sub

    ''' <summary>
    ''' Only the first selected cell counts. Its row is passed to DetermineElement, which fills
    ''' MyElement and iTravee for ShowSection, btn_Copy_Click and the drawing. When nothing is
    ''' selected, iSelectedElement stays -1, Modify and Copy are disabled, and MyElement keeps its
    ''' last value.
    ''' </summary>
    Private Sub grid_Sections_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid_Sections.SelectionChanged

        ' Initialisation
        iSelectedElement = -1

        ' Une cellule sélectionnée
        If grid_Sections.SelectedCells.Count > 0 Then
            ' Position de la cellule sélectionnée
            iSelectedElement = grid_Sections.SelectedCells(0).RowIndex
            ' Détermine l'élément correspondant
            MyPortique.DetermineElement(iSelectedElement, MyElement, iTravee)
        End If
        btn_Modify.Enabled = (grid_Sections.SelectedCells.Count > 0)
        btn_Copy.Enabled = (grid_Sections.SelectedCells.Count > 0)

        ' Dessin du portique
        pic_Span.Invalidate()

        ' Faitages
        If (MyPortique.Poteaux.Count Mod 2 = 1) AndAlso (iSelectedElement = (MyPortique.Poteaux.Count - 1) / 2) Then
            btn_Copy.Visible = False
        Else
            btn_Copy.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Opens the section dialog for the selected row and applies its answer to MyElement and the
    ''' grid. While the dialog is open, the building temporarily holds the working portal frame and
    ''' catalogue; afterwards both are put back from snapshots taken at the start, so the building
    ''' changes for good only through OK. The dialog gets and returns one access code in its Tag:
    ''' type, label, grade, quality, reduction curve and fy joined by SEPARATOR_OPERATION, parsed
    ''' back field by field in that order.
    ''' </summary>
    Private Sub ShowSection()

        ' Same portal frame
        Dim MyPENew As Cls_Portique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), True)
        ' Sauvegarde CataloguePRSDimensions
        Dim MyCata As New Dictionary(Of String, cls_Section)
        MyCata.Clear()
        For Each kvp As KeyValuePair(Of String, cls_Section) In MyBatiment.CataloguePRSDimensions
            MyCata.Add(kvp.Key, New cls_Section(kvp.Value))
        Next

        ' Update section
        MyBatiment.Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique, True)
        ' Update MyCataloguePRSDimensions
        MyBatiment.CataloguePRSDimensions.Clear()
        For Each kvp As KeyValuePair(Of String, cls_Section) In MyCataloguePRSDimensions
            MyBatiment.CataloguePRSDimensions.Add(kvp.Key, New cls_Section(kvp.Value))
        Next

        ' Show previous section
        Dim ind As Integer = grid_Sections.SelectedCells(0).RowIndex
        ' The code is built from the row's displayed values, so fy is the displayed figure and
        ' user-steel rows send blank grade, quality and curve fields.
        Dim Access_Code_PRSDim As String = grid_Sections(col_Type.Index, ind).Value & SEPARATOR_OPERATION & grid_Sections(col_Section.Index, ind).Value & SEPARATOR_OPERATION & grid_Sections(col_SteelGrade.Index, ind).Value & SEPARATOR_OPERATION & grid_Sections(col_Quality.Index, ind).Value & SEPARATOR_OPERATION & grid_Sections(col_Curve.Index, ind).Value & SEPARATOR_OPERATION & grid_Sections(col_fy.Index, ind).Value
        Frm_SectionNew.Tag = Access_Code_PRSDim
        Frm_SectionNew.ShowDialog()

        ' Modification section
        If Access_Code_PRSDim <> Frm_SectionNew.Tag Then

            ' Mise à jour CataloguePRSDimension
            MyCataloguePRSDimensions.Clear()
            ' The building's catalogue after the dialog is copied into the working catalogue so
            ' that it survives the restore below.
            For Each kvp As KeyValuePair(Of String, cls_Section) In MyBatiment.CataloguePRSDimensions
                MyCataloguePRSDimensions.Add(kvp.Key, New cls_Section(kvp.Value))
            Next
            Access_Code_PRSDim = CStr(Frm_SectionNew.Tag)
            ' hauteur avant
            Dim hBefore As Double = MyElement.Section.H
            ' Mise à jour de la section
            Dim Type As String = Access_Code_PRSDim.Substring(0, Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION))
            MyElement.Section.TypeOfProfile = CInt(Type)
            grid_Sections(col_Type.Index, ind).Value = MyElement.Section.TypeOfProfile
            Access_Code_PRSDim = Access_Code_PRSDim.Substring(Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION) + 1)
            MyElement.Section.Etiquette = Access_Code_PRSDim.Substring(0, Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION))
            ' The range is the part of the label before its first space, e.g. IPE from IPE 300, so
            ' the label must contain a space.
            MyElement.Section.Gamme = MyElement.Section.Etiquette.Substring(0, MyElement.Section.Etiquette.IndexOf(" "))
            grid_Sections(col_Section.Index, ind).Value = MyElement.Section.Etiquette
            Access_Code_PRSDim = Access_Code_PRSDim.Substring(Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION) + 1)
            ' liste des sections
            Dim lRolled As Boolean = False
            ' The profile type picks where the section's properties come from: the rolled
            ' database, the welded catalogue, or the working catalogue of welded sections with
            ' dimensions, which was refreshed just above.
            Select Case MyElement.Section.TypeOfProfile
                Case enu_TypeOfProfile.Rolled
                    ' liste base de données
                    MyElement.Section.TransfertFromNewBase(lRolled)

                Case enu_TypeOfProfile.Welded_Catalogue
                    ' Catalogue PRS
                    MyElement.Section.TransfertFromCataloguePRS()

                Case enu_TypeOfProfile.Welded_Dimensions
                    ' Catalogue with dimensions
                    MyElement.Section.TransfertFromCataloguePRSDimensions(MyCataloguePRSDimensions)

            End Select
            ' Nuance de l'acier
            MyElement.Section.AcierNew.Nuance = Access_Code_PRSDim.Substring(0, Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION))
            grid_Sections(col_SteelGrade.Index, ind).Value = MyElement.Section.AcierNew.Nuance
            Access_Code_PRSDim = Access_Code_PRSDim.Substring(Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION) + 1)
            MyElement.Section.AcierNew.Qualite = Access_Code_PRSDim.Substring(0, Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION))
            grid_Sections(col_Quality.Index, ind).Value = MyElement.Section.AcierNew.Qualite
            Access_Code_PRSDim = Access_Code_PRSDim.Substring(Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION) + 1)
            MyElement.Section.AcierNew.Reduction = Access_Code_PRSDim.Substring(0, Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION))
            grid_Sections(col_Curve.Index, ind).Value = MyElement.Section.AcierNew.Reduction
            Access_Code_PRSDim = Access_Code_PRSDim.Substring(Access_Code_PRSDim.IndexOf(SEPARATOR_OPERATION) + 1)
            MyElement.Section.AcierNew.FyImpose = CDbl(Access_Code_PRSDim)
            ' A blank grade marks user-defined steel and skips MAJ_Info; in both cases the
            ' displayed fy is then read back from LimiteFy.
            If MyElement.Section.AcierNew.Nuance = String.Empty Then
                MyElement.Section.AcierNew.lUser = True
            Else
                MyElement.Section.AcierNew.lUser = False
                MyElement.Section.AcierNew.MAJ_Info()
            End If
            grid_Sections(col_fy.Index, ind).Value = GetStringWithUnit(MyElement.Section.LimiteFy / 1000000.0, enu_TypeVariable.SansDimension, False)

            ' Modification de la hauteur de jarret
            If iSelectedElement > MyPortique.nbSpans AndAlso iSelectedElement < 3 * MyPortique.nbSpans + 1 Then
                If MyElement.Section.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                    If (iSelectedElement - MyPortique.nbSpans - 1) Mod 2 = 0 Then
                        MyPortique.Jarrets(2 * iTravee).TypeJarret = enu_TypeJarret.AvecSemelleFilante
                    End If
                    If (iSelectedElement - MyPortique.nbSpans - 1) Mod 2 = 1 Then
                        MyPortique.Jarrets(2 * iTravee + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante
                    End If
                End If
                If (iSelectedElement - MyPortique.nbSpans - 1) Mod 2 = 0 Then
                    MyPortique.Jarrets(2 * iTravee).Dh = MyPortique.Jarrets(2 * iTravee).Dh * (MyElement.Section.H / hBefore)
                End If
                If (iSelectedElement - MyPortique.nbSpans - 1) Mod 2 = 1 Then
                    MyPortique.Jarrets(2 * iTravee + 1).Dh = MyPortique.Jarrets(2 * iTravee + 1).Dh * (MyElement.Section.H / hBefore)
                End If
                MyPortique.JarretsFaitage(iTravee).Dh = MyPortique.JarretsFaitage(iTravee).Dh * (MyElement.Section.H / hBefore)
            End If

            ' Mise à jour masse
            grid_Sections(col_Weight.Index, ind).Value = Format(MyElement.Longueur * 7850.0 * MyElement.Section.A, "0.00")
            ' Mise à jour de la section en fonction de l'élément modifié
            If iSelectedElement > MyPortique.nbSpans AndAlso iSelectedElement < 3 * MyPortique.nbSpans + 1 Then
                Dim ind1 As Integer
                Dim iRow As Integer
                If (iSelectedElement - MyPortique.nbSpans - 1) Mod 2 = 0 Then
                    ind1 = 2 * iTravee + 1
                    iRow = ind + 1
                Else
                    ind1 = 2 * iTravee
                    iRow = ind - 1
                End If
                ' Raffraichissement tableau
                grid_Sections(col_Type.Index, iRow).Value = grid_Sections(col_Type.Index, ind).Value
                grid_Sections(col_Section.Index, iRow).Value = grid_Sections(col_Section.Index, ind).Value
                grid_Sections(col_SteelGrade.Index, iRow).Value = grid_Sections(col_SteelGrade.Index, ind).Value
                grid_Sections(col_Quality.Index, iRow).Value = grid_Sections(col_Quality.Index, ind).Value
                grid_Sections(col_Curve.Index, iRow).Value = grid_Sections(col_Curve.Index, ind).Value
                grid_Sections(col_fy.Index, iRow).Value = grid_Sections(col_fy.Index, ind).Value
                ' Raffraichissement section
                MyPortique.Poutres(ind1).Section = New cls_Section(MyElement.Section)
                If MyPortique.Poutres(ind1).Section.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                    MyPortique.Jarrets(ind1).TypeJarret = enu_TypeJarret.AvecSemelleFilante
                End If
                MyPortique.Jarrets(ind1).Dh = MyPortique.Jarrets(ind1).Dh * (MyElement.Section.H / hBefore)
                ' Poids de l'élément
                grid_Sections(col_Weight.Index, iRow).Value = grid_Sections(col_Weight.Index, ind).Value
            End If
            pic_Span.Invalidate()
        End If
        ' Libération de la mémoire
        Frm_SectionNew.Dispose()

        ' Rétablissement des sections initiales
        MyBatiment.Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPENew, True)
        ' Restoration MyCatalogue
        MyBatiment.CataloguePRSDimensions.Clear()
        For Each kvp As KeyValuePair(Of String, cls_Section) In MyCata
            MyBatiment.CataloguePRSDimensions.Add(kvp.Key, New cls_Section(kvp.Value))
        Next
    End Sub

    ''' <summary>
    ''' Only double-clicks in the section, grade, quality, curve or fy columns open the dialog;
    ''' other columns are ignored.
    ''' </summary>
    Private Sub grid_Sections_DoubleCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Sections.CellDoubleClick

        If sender.SelectedCells.Count > 0 AndAlso ((sender.SelectedCells(0).ColumnIndex = col_Section.Index) OrElse _
            (sender.SelectedCells(0).ColumnIndex = col_SteelGrade.Index) OrElse (sender.SelectedCells(0).ColumnIndex = col_Quality.Index) OrElse _
            (sender.SelectedCells(0).ColumnIndex = col_Curve.Index) OrElse (sender.SelectedCells(0).ColumnIndex = col_fy.Index)) Then
            Call ShowSection()
            pic_Span.Invalidate()
        End If

    End Sub
    ''' <summary>
    ''' Header cells have RowIndex -1 and get no tooltip; the editable columns get msg_Section,
    ''' loaded from the language file by GestionLangue.
    ''' </summary>
    Private Sub grid_Sections_CellMouseEnterOrClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Sections.CellMouseEnter


        ' Tooltip de la cellule active
        If e.RowIndex > -1 Then
            If e.ColumnIndex = col_Section.Index OrElse _
                e.ColumnIndex = col_SteelGrade.Index OrElse _
                e.ColumnIndex = col_Quality.Index OrElse _
                e.ColumnIndex = col_Curve.Index OrElse _
                e.ColumnIndex = col_fy.Index Then
                grid_Sections.Item(e.ColumnIndex, e.RowIndex).ToolTipText = msg_Section
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same path as a double-click on an editable cell, but works from any column of
    ''' the selected row.
    ''' </summary>
    Private Sub btn_Modify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Modify.Click

        ' Modification de la section
        Call ShowSection()

        ' Dessin du portique
        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Copies the selected element's section to other elements the user picks.
    ''' InitialiseElementsSectionnes marks which elements can receive it and reports through lRolled
    ''' whether copying is possible; if it is not, an error message is shown. The selection dialog
    ''' runs with the working selection placed in the building's ElementsSelectionnes; the result is
    ''' read back from there and the building's previous selection is put back.
    ''' </summary>
    Private Sub btn_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Copy.Click

        ' Section de la cellule active
        Dim ind As Integer = grid_Sections.SelectedCells(0).RowIndex
        ' Récupération de l'élément
        MyPortique.DetermineElement(ind, MyElement, iTravee)

        Dim lRolled As Boolean
        'liste base de données
        MyPortique.InitialiseElementsSectionnes(ind, MyBatiment.lAcrotere, lRolled)

        ' Copie possible
        If lRolled Then

            ' Sauvegarde la sélection actuelle
            Dim MyElementsSelectionnes As struc_ElementSelection() = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = MyPortique.ElementsSelectionnes.Clone
            Frm_Selection.ShowDialog()
            Frm_Selection.Dispose()
            MyPortique.ElementsSelectionnes = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = MyElementsSelectionnes.Clone

            Dim MyElementSelectionne As Cls_Element = Nothing
            ' One flag per apex haunch ensures each span's apex haunch is scaled only once, even
            ' when both rafters of that span receive the new section.
            Dim JarretModifie(MyPortique.JarretsFaitage.GetUpperBound(0)) As Boolean
            For i = 0 To MyPortique.JarretsFaitage.GetUpperBound(0)
                JarretModifie(i) = False
            Next
            For i = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
                ' The source row itself is skipped, and only elements flagged both as the same
                ' type and as selected are changed. DetermineElement overwrites iTravee with each
                ' target's span, which the haunch rules below use.
                If i <> ind AndAlso MyPortique.ElementsSelectionnes(i).lSameType AndAlso MyPortique.ElementsSelectionnes(i).lSelected Then
                    MyPortique.DetermineElement(i, MyElementSelectionne, iTravee)
                    Dim Hbefore As Double = MyElementSelectionne.Section.H
                    ' Each target gets its own cls_Section instance built from the source section,
                    ' and its row is redrawn through Remplir_Element using the 1-based number i +
                    ' 1.
                    MyElementSelectionne.Section = New cls_Section(MyElement.Section)
                    Call Remplir_Element(i + 1, MyElementSelectionne)
                    ' Modification de la hauteur de jarret
                    If i > MyPortique.nbSpans AndAlso i < 3 * MyPortique.nbSpans + 1 Then
                        If MyElement.Section.TypeOfProfile = enu_TypeOfProfile.Rolled Then
                            If (i - MyPortique.nbSpans - 1) Mod 2 = 0 Then
                                MyPortique.Jarrets(2 * iTravee).TypeJarret = enu_TypeJarret.AvecSemelleFilante
                            End If
                            If (i - MyPortique.nbSpans - 1) Mod 2 = 1 Then
                                MyPortique.Jarrets(2 * iTravee + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante
                            End If
                        End If
                        If (i - MyPortique.nbSpans - 1) Mod 2 = 0 Then
                            MyPortique.Jarrets(2 * iTravee).Dh = MyPortique.Jarrets(2 * iTravee).Dh * (MyElementSelectionne.Section.H / Hbefore)
                        End If
                        If (i - MyPortique.nbSpans - 1) Mod 2 = 1 Then
                            MyPortique.Jarrets(2 * iTravee + 1).Dh = MyPortique.Jarrets(2 * iTravee + 1).Dh * (MyElementSelectionne.Section.H / Hbefore)
                        End If
                        ' Jarret de faîtage déjà modifié au préalable?
                        If Not JarretModifie(iTravee) Then
                            MyPortique.JarretsFaitage(iTravee).Dh = MyPortique.JarretsFaitage(iTravee).Dh * (MyElementSelectionne.Section.H / Hbefore)
                            JarretModifie(iTravee) = True
                        End If
                    End If
                End If
            Next

            ' Dessin du portique
            pic_Span.Invalidate()
        Else
            MsgBox(msg_NoElement, MsgBoxStyle.Critical, Me.Text)
        End If

    End Sub

    ''' <summary>
    ''' Redraws the frame cross-section from the working copy, highlighting iSelectedElement in span
    ''' iTravee and applying the dimension, section and grade flags from the toolbar; the other
    ''' arguments fix the drawing to this window with no results shown.
    ''' </summary>
    Private Sub pic_Span_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Span.Paint

        ' dessin
        DrawCoupeTransversale(MyBatiment, e.Graphics, pic_Span.Width, pic_Span.Height, _
                              MyPortique, iTravee, lShowDimension, False, _
                              Enu_FenetreActuelle.Sections, False, Enu_ElementsSelectionnes.Element, _
                              iSelectedElement, Enu_Jarrets.Indetermine, lShowSection, lShowNuance, Enu_AppuisEtAssemblages.Indetermine, _
                              False, False, 0.0, False, False, -1, -1, -1, False, False, False, _
                              Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, _
                              False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, _
                              0.0F, 0.0F, 1.0F)

    End Sub

    ''' <summary>
    ''' Decides whether anything changed by comparing the building's portal frame with the working
    ''' copy. It checks the parapets when present, every column, every rafter, the apex column or
    ''' floor beam of each span, and finally the catalogue by count, key and section. Each later
    ''' group is skipped once a difference is found. Only then are new objects built from the
    ''' working copies committed, the portal frame flagged as modified, and the main window's
    ''' results and criteria unchecked and disabled; the form closes either way.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        ' Modification de la configuration
        lModified = False
        Dim myPorOld As Cls_Portique = MyBatiment.Portiques(iPortiqueEnCours)
        If MyBatiment.lAcrotere Then
            If Not myPorOld.AcrotereGauche.Section.IsTheSameSection(MyPortique.AcrotereGauche.Section) OrElse _
                Not myPorOld.AcrotereDroite.Section.IsTheSameSection(MyPortique.AcrotereDroite.Section) Then
                lModified = True
            End If
        End If
        If Not lModified Then
            For i = 0 To myPorOld.Poteaux.Count - 1
                If Not myPorOld.Poteaux(i).Section.IsTheSameSection(MyPortique.Poteaux(i).Section) Then
                    lModified = True
                    Exit For
                End If
            Next
        End If
        If Not lModified Then
            For i = 0 To myPorOld.Poutres.Count - 1
                If Not myPorOld.Poutres(i).Section.IsTheSameSection(MyPortique.Poutres(i).Section) Then
                    lModified = True
                    Exit For
                End If
            Next
        End If
        If Not lModified Then
            For i = 0 To MyPortique.nbSpans - 1
                ' Span types are read from the building's frame; a span with neither an apex
                ' column nor a floor beam is not compared.
                If myPorOld.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    If Not myPorOld.PoteauxFaitage(i).Section.IsTheSameSection(MyPortique.PoteauxFaitage(i).Section) Then
                        lModified = True
                        Exit For
                    End If
                ElseIf myPorOld.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    If Not myPorOld.PoutresPlancher(i).Section.IsTheSameSection(MyPortique.PoutresPlancher(i).Section) Then
                        lModified = True
                        Exit For
                    End If
                End If
            Next
        End If
        If Not lModified Then

            ' A different count already counts as a change; otherwise each working entry must
            ' exist in the building under the same key with the same section.
            If MyBatiment.CataloguePRSDimensions.Count <> MyCataloguePRSDimensions.Count Then
                lModified = True
            Else
                ' On regarde chaque section
                For Each kvp As KeyValuePair(Of String, cls_Section) In MyCataloguePRSDimensions
                    If Not MyBatiment.CataloguePRSDimensions.ContainsKey(kvp.Key) OrElse _
                        Not kvp.Value.IsTheSameSection(MyBatiment.CataloguePRSDimensions.Item(kvp.Key)) Then
                        lModified = True
                        Exit For
                    End If
                Next
            End If

        End If
        myPorOld = Nothing

        ' Modification de la structure
        If lModified Then
            With MyBatiment
                ' Section Catalogue PRS avec dimension
                .CataloguePRSDimensions.Clear()
                For Each kvp As KeyValuePair(Of String, cls_Section) In MyCataloguePRSDimensions
                    .CataloguePRSDimensions.Add(kvp.Key, New cls_Section(kvp.Value))
                Next
                ' loi de comportement
                .Portiques(iPortiqueEnCours) = New Cls_Portique(MyBatiment, MyPortique)
                .Modified(iPortiqueEnCours) = True
            End With
            ' Suppresion résultats
            Frm_PortalPlus.UpdateChecked_Results(False)
            Frm_PortalPlus.UpdateEnabled_Results(False)
            ' Suppresion résultats
            Frm_PortalPlus.UpdateEnabled_Criteria(False)
            Frm_PortalPlus.UpdateChecked_Criteria(False)
        End If

        ' fermeture
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sunken means shown. Clicking switches to the other look, updates the tooltip to offer the
    ''' opposite action and redraws with the new flag.
    ''' </summary>
    Private Sub Toolbar_Sections_Dimension_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Sections_Dimension.Click

        If Toolbar_Sections_Dimension.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Sections_Dimension.BorderStyle = Border3DStyle.Raised
            Toolbar_Sections_Dimension.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARDIMENSION
            lShowDimension = False
        Else
            Toolbar_Sections_Dimension.BorderStyle = Border3DStyle.Sunken
            Toolbar_Sections_Dimension.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARDIMENSION
            lShowDimension = True
        End If
        ' Dessin du portique
        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Changes only the button's look and tooltip; no drawing flag is set and no redraw is
    ''' requested.
    ''' </summary>
    Private Sub Toolbar_Sections_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Sections_Number.Click

        If Toolbar_Sections_Number.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Sections_Number.BorderStyle = Border3DStyle.Raised
            Toolbar_Sections_Number.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARNUMBER
        Else
            Toolbar_Sections_Number.BorderStyle = Border3DStyle.Sunken
            Toolbar_Sections_Number.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARNUMBER
        End If

    End Sub

    ''' <summary>
    ''' Uses the same toggle for section labels, driving lShowSection.
    ''' </summary>
    Private Sub Toolbar_Sections_Section_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Sections_Section.Click

        If Toolbar_Sections_Section.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Sections_Section.BorderStyle = Border3DStyle.Raised
            Toolbar_Sections_Section.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARSECTION
            lShowSection = False
        Else
            Toolbar_Sections_Section.BorderStyle = Border3DStyle.Sunken
            Toolbar_Sections_Section.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARSECTION
            lShowSection = True
        End If
        ' Dessin du portique
        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Uses the same toggle for steel grades, driving lShowNuance.
    ''' </summary>
    Private Sub Toolbar_Sections_Nuance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Sections_Nuance.Click

        If Toolbar_Sections_Nuance.BorderStyle = Border3DStyle.Sunken Then
            Toolbar_Sections_Nuance.BorderStyle = Border3DStyle.Raised
            Toolbar_Sections_Nuance.ToolTipText = str_TOOLBARSHOW & " " & str_TOOLBARGARDE
            lShowNuance = False
        Else
            Toolbar_Sections_Nuance.BorderStyle = Border3DStyle.Sunken
            Toolbar_Sections_Nuance.ToolTipText = str_TOOLBARHIDE & " " & str_TOOLBARGARDE
            lShowNuance = True
        End If

        ' Dessin du portique
        pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Drops the working portal frame when the form closes; the building keeps whatever OK
    ''' committed.
    ''' </summary>
    Private Sub Frm_Sections_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Libére la structure
        MyPortique = Nothing
    End Sub

End Class
