' Shows the calculation sheet held in MyNote as a vertically scrolling stack of pages, with page
' navigation, a table of contents, language switching, detail-level and display-mode options, file
' export and printing. Load and InitialisationFenetre read the page count, label the controls from
' the language file and lay out the scroll bar, summary and language menus. The scroll position is
' the single source of truth. GestionScroll turns it into a current page index, a top offset and a
' two-page flag, and img_Note_Paint draws from those fields. Option changes regenerate the sheet,
' ask for confirmation above Constants.NBPAGESMAX pages, then rebuild the scroll bar and summary
' with lBuild set. Printing temporarily takes over iPageEncours and restores it afterwards.
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.Windows.Forms


''' <summary>
''' Form managing the calculation sheet
''' </summary>
Partial Public Class Frm_NoteCalcul

#Region "Attributes"

    ''' <summary>
    ''' Zero-based index of the page whose top is at or above the top of img_Note; it is a Single
    ''' but only ever holds whole numbers.
    ''' </summary>
    Private iPageEncours As Single
    ''' <summary>
    ''' One-based page number shown in StatusPage; it can be one ahead of iPageEncours when that
    ''' page is almost scrolled out of view.
    ''' </summary>
    Private PageAffichee As Integer
    ''' <summary>
    ''' True when the bottom of the current page is above the bottom of img_Note, so DrawPage must
    ''' also draw the following page.
    ''' </summary>
    Private lDeuxPages As Boolean = False
    ''' <summary>
    ''' Offset in pixels of the current page's top relative to the top of img_Note; it is zero or
    ''' negative while scrolling within a page.
    ''' </summary>
    Private YTopPageEncours As Single
    Private myBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
    Private nbPages As Integer
    ''' <summary>
    ''' Height of one page in pixels, derived from the image width in GestionObjets; scroll values
    ''' are divided by it to find pages.
    ''' </summary>
    Private LPage As Single
    Private LRapport As Single
    ''' <summary>
    ''' Set before PrintDocument.Print so the first PrintPage call re-initialises the layout for the
    ''' printer surface; it is cleared after that page.
    ''' </summary>
    Private lFirst As Boolean
    Private LangueEnCours As String
    ''' <summary>
    ''' tabLangue holds display names and tabAbbrege the matching abbreviations at the same indices;
    ''' ToolLangue items are created in the same order.
    ''' </summary>
    Private tabLangue As New List(Of String)
    Private tabAbbrege As New List(Of String)
    Private ToolLangue As New List(Of ToolStripMenuItem)
    ''' <summary>
    ''' Index in ToolSommaire equals the title index from GetTitles, which is also the number
    ''' encoded in each item's Name.
    ''' </summary>
    Private ToolSommaire As New List(Of ToolStripMenuItem)
    Private ToolNote As New List(Of ToolStripMenuItem)
    Private iBoucle As Integer
    ''' <summary>
    ''' For each summary title, the zero-based page on which it appears; GestionSommaire multiplies
    ''' it by LPage to scroll there.
    ''' </summary>
    Private PageTitre() As Integer
    ''' <summary>
    ''' While True, GestionObjets resets the scroll bar and VScrollBar1_Scroll ignores events, so
    ''' rebuilding does not trigger redraw cascades.
    ''' </summary>
    Private lBuild As Boolean = False
    Private lMove As Boolean = False
    Private lResize As Boolean = False

    'Messages
    Private str_nbPages As String = "Number of pages too high"
    ''' <summary>
    ''' Defaults used if the language file lacks the keys; GestionLangue overwrites them.
    ''' </summary>
    Private str_Continue As String = "Do you want to continue ?"
    Private str_files As String = "files"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Labels are loaded first so the page-limit question below is built from the localised
    ''' strings.
    ''' </summary>
    Private Sub Frm_NoteCalcul_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        hlp_CalculationSheet.HelpNamespace = FilePORTAL.Help
        GestionLangue()

        With Frm_MsgBoxYesNo
            .Text = Me.Text
            ' Example: with 240 pages the label reads "<NBPAGES text>: n = 240. <CONTINUE text>".
            .lbl_MsgBox_Question.Text = str_nbPages & ": n = " & CStr(MyNote.NombrePages) & ". " & str_Continue
        End With

        ' OrElse means the dialog is shown only when the page count exceeds the limit; declining
        ' closes the form before any layout is done.
        If MyNote.NombrePages <= Constants.NBPAGESMAX OrElse Frm_MsgBoxYesNo.ShowDialog() = DialogResult.Yes Then
            ' The message box form is disposed on both paths so its next use starts from a fresh
            ' instance.
            Frm_MsgBoxYesNo.Dispose()
            InitialisationFenetre()
        Else
            Frm_MsgBoxYesNo.Dispose()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Manages the langage used for the calculation sheet
    ''' </summary>
    Public Sub GestionLangue()
        Dim cptBloc As cls_LinesOfFile
        Dim Message As Dictionary(Of String, String)
        'On récupère les lignes pour la langue en cours
        cptBloc = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMNOTECALCUL")
        Message = New Dictionary(Of String, String)
        cptBloc.CreationBloc(Message)

        ' A missing key raises an exception from the dictionary indexer; it is swallowed, so the
        ' assignments after that key are skipped and keep their previous text.
        Try
            Me.Text = Message("TITLE")
            Me.Btn_Fermer.ToolTipText = Message("CLOSE")
            Me.BtnPageDeb.ToolTipText = Message("FIRST")
            Me.BtnPagePrec.ToolTipText = Message("PREVIOUS")
            Me.BtnPageSuiv.ToolTipText = Message("NEXT")
            Me.BtnPageFin.ToolTipText = Message("LAST")
            Me.btn_ExportNDC.ToolTipText = Message("BTNEXPORT")
            Me.BtnImprimer.ToolTipText = Message("PRINT")
            Me.Btn_Langue.Text = Message("LANGUAGE")
            Me.Btn_Langue.ToolTipText = Message("LANGUAGE")
            Me.Btn_Sommaire.Text = Message("SUMMARY")
            Me.Btn_Sommaire.ToolTipText = Message("SUMMARY")
            Me.Btn_Options.Text = Message("BTNOPTIONS")
            Me.Btn_Options.ToolTipText = Message("BTNOPTIONS")
            Me.Btn_Synthese.Text = Message("BTNSYNTHESE")
            Me.Btn_Synthese.ToolTipText = Message("BTNSYNTHESE")
            Me.Btn_Complet.Text = Message("BTNCOMPLET")
            Me.Btn_Complet.ToolTipText = Message("BTNCOMPLET")
            Me.Btn_Detail.Text = Message("BTNDETAILED")
            Me.Btn_Detail.ToolTipText = Message("BTNDETAILED")
            Me.Btn_Personalized.Text = Message("BTNPERSO")
            Me.Btn_Affichage.Text = Message("BTNSHOW")
            Me.Btn_Element.Text = Message("BTNELEMENT")
            Me.Btn_Criterion.Text = Message("BTNCRITERION")

            'Messages
            str_nbPages = Message("NBPAGES")
            ' These replace the English defaults used in the page-limit question and the export
            ' filter.
            str_Continue = Message("CONTINUE")
            str_files = Message("FILES")

        Catch ex As Exception
        End Try

        Message.Clear()

        ' The shared yes/no box takes this form's title and the main application icon.
        Frm_MsgBoxYesNo.Text = Me.Text
        Frm_MsgBoxYesNo.Icon = Frm_PortalPlus.Icon

    End Sub

    ''' <summary>
    ''' Initializes the form
    ''' </summary>
    Public Sub InitialisationFenetre()

        ' Marks the build phase so GestionObjets resets the scroll bar and scroll events are
        ' ignored until the end of this method.
        lBuild = True

        Me.Icon = Frm_PortalPlus.Icon
        hlp_CalculationSheet.HelpNamespace = FilePORTAL.Help
        Me.iPageEncours = 0
        Me.YTopPageEncours = 0
        Me.StatusTest.Text = String.Empty
        ' Starts on the first page: index 0, displayed as 1.
        Me.PageAffichee = CInt(Me.iPageEncours + 1)
        Me.Top = 0
        ' The form spans the full working-area height and cannot be resized, so img_Note's size,
        ' and therefore LPage, stays fixed after layout.
        Me.Height = SystemInformation.WorkingArea.Height
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        ' The layout is prepared with the screen graphics at the image width before GestionObjets
        ' sizes the scroll bar from MyNote.NombrePages.
        MyNote.InitialisationAffichage(Me.img_Note.CreateGraphics(), Me.img_Note.Width)
        GestionObjets()

        Me.StatusPage.Text = CStr(Me.PageAffichee) & "/" & CStr(Me.nbPages)
        Me.StatusProgressBar.Visible = False
        Me.StatusBeam.Text = MyBatiment.InfoBatimentID

        'Langage
        RechercheLangue(RepPORTAL.Installation, "PortalPlus_NDC", Me.tabLangue, Me.tabAbbrege)
        ' One menu item per language found; each click goes to GestionMenuLangue, which finds the
        ' language by comparing the item text with tabLangue.
        For i As Integer = 0 To tabLangue.Count - 1
            Me.ToolLangue.Add(New ToolStripMenuItem(tabLangue(i)))
            Me.Btn_Langue.DropDownItems.AddRange(New ToolStripItem() {Me.ToolLangue(i)})
            AddHandler Me.ToolLangue(i).Click, AddressOf Me.GestionMenuLangue
        Next
        ' Only the first two letters, upper-cased, are compared with the abbreviations.
        Me.LangueEnCours = InfoPORTAL.LangueNote.Substring(0, 2).ToUpper

        ' Starting at -1 lets the loop increment before testing, so index 0 is tested first and ii
        ' stops on the matching entry.
        Dim ii As Integer = -1
        Dim Existe As Boolean = False

        'Recherche de l'abrégé de la langue utilisée pour l'affichage
        While ii < Me.tabAbbrege.Count - 1 AndAlso Not Existe

            ii += 1
            Existe = LangueEnCours = tabAbbrege(ii)

        End While

        ' Without a match, no language item is checked and StatusLangue keeps its text.
        If Existe Then
            Me.StatusLangue.Text = Me.tabLangue(ii)
            Me.ToolLangue(ii).Checked = True
        End If

        'Affichage du détail
        Me.Btn_Options.Visible = TypeNote = Enu_TypeNoteCalcul.Generale
        Me.StatusDetail.Visible = TypeNote = Enu_TypeNoteCalcul.Generale

        If TypeNote = Enu_TypeNoteCalcul.Generale Then

            ' Checks the menu entry for the stored detail level and echoes its caption in the
            ' status bar.
            Select Case InfoPORTAL.DetailNDC
                Case Enum_NiveauDetailNDC.Synthese
                    Me.Btn_Synthese.Checked = True
                    Me.StatusDetail.Text = Me.Btn_Synthese.Text
                Case Enum_NiveauDetailNDC.Intermediaire
                    Me.Btn_Complet.Checked = True
                    Me.StatusDetail.Text = Me.Btn_Complet.Text
                Case Enum_NiveauDetailNDC.Detaillee
                    Me.Btn_Detail.Checked = True
                    Me.StatusDetail.Text = Me.Btn_Detail.Text
                Case Enum_NiveauDetailNDC.Personalisee
                    Me.Btn_Personalized.Checked = True
                    Me.StatusDetail.Text = Me.Btn_Personalized.Text
            End Select
        End If

        'Selon le niveau de détail, présence du sous-menu "Affichage"
        Me.Btn_Affichage.Visible = CBool(If(TypeNote <> enu_TypeNoteCalcul.Generale OrElse _
                                                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese OrElse _
                                                (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso.lVerificationResults), 0, 1))
        ' Same condition as Btn_Affichage above. If(...,0,1) passed to CBool hides both for
        ' non-general notes, for the synthesis level, and for the personalised level without
        ' verification results, and shows them otherwise.
        Me.Separator_Affichage.Visible = CBool(If(TypeNote <> enu_TypeNoteCalcul.Generale OrElse _
                                                    InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese OrElse _
                                                    (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso.lVerificationResults), 0, 1))

        'Type d'affichage
        If InfoPORTAL.AffichageNDC = enu_AffichageNDC.ElementParElement Then
            Me.Btn_Element.Checked = True
        Else
            Me.Btn_Criterion.Checked = True
        End If

        ' The summary is built after MyNote is initialised so GetTitles reflects the displayed
        ' sheet.
        ActiveSommaire()
        lBuild = False

    End Sub

    ''' <summary>
    ''' Recomputes page height and total height from the current page count. It resets the scroll
    ''' bar only during a build, so ordinary calls do not move the view.
    ''' </summary>
    Public Sub GestionObjets()

        Me.nbPages = MyNote.NombrePages
        ' Page height is 1.4142857 times the image width. Example: width 700 gives LPage ≈ 990
        ' pixels.
        Me.LPage = 1.4142857! * Me.img_Note.Width
        ' Total height of the stacked pages; for 3 pages of 990 pixels, 2970.
        LRapport = Me.nbPages * LPage

        If lBuild Then

            ' Scrolling range is the total height minus the visible height. Example: 3 pages,
            ' width 700, height 800 gives a Maximum of 2970 - 800 = 2170.
            Me.VScrollBar1.Maximum = CInt(MyNote.NombrePages * 1.4142857! * img_Note.Width - Me.img_Note.Height)
            Me.VScrollBar1.Value = 0
            ' A large step is a fifth of a page's share of the range, and a small step is half of
            ' that. For 2170 over 3 pages: LargeChange = CInt(144.67) = 145 and SmallChange =
            ' CInt(72.5) = 72, since CInt rounds halves to even.
            Me.VScrollBar1.LargeChange = CInt(Me.VScrollBar1.Maximum / MyNote.NombrePages / 5)
            Me.VScrollBar1.SmallChange = CInt(Me.VScrollBar1.LargeChange / 2)
            ' A scroll bar can only reach Maximum - LargeChange + 1 by user action. Adding
            ' LargeChange - 1 makes 2170 reachable again (2170 + 144 = 2314).
            Me.VScrollBar1.Maximum += CInt(Me.VScrollBar1.LargeChange - 1)
        End If

    End Sub

    ''' <summary>
    ''' Defines the summary of the calculation sheet
    ''' </summary>
    Public Sub ActiveSommaire()

        Dim NbTitre As Integer
        Dim ActiveAnnexe As Integer = -1
        Dim LastMainTitle As Integer = -1
        Dim LastMainTitle_NoIcone As Integer = 0
        Dim sTitle() As String = Nothing
        Dim Niveau() As Integer = Nothing


        ' After this call the code reads titles, levels and PageTitre for indices 0 to NbTitre -
        ' 1.
        MyNote.GetTitles(sTitle, Niveau, Me.PageTitre, NbTitre)

        ' Only the list is cleared here; callers clear Btn_Sommaire.DropDownItems themselves
        ' before rebuilding, or entries would be duplicated.
        Me.ToolSommaire.Clear()

        ' With NbTitre = 0 the loop does not run and the summary menu stays empty.
        For ii As Integer = 0 To CInt(NbTitre - 1)

            ' Level-1 titles are shown in capitals and level-2 titles are indented with "-- ".
            ' Titles of other levels get an item but are not added to the menu.
            If Niveau(ii) = 1 Then
                Me.ToolSommaire.Add(New ToolStripMenuItem(sTitle(ii).ToUpper))
            Else
                Me.ToolSommaire.Add(New ToolStripMenuItem("-- " & sTitle(ii)))
            End If

            ' Name "S00", "S01", … encodes the title index, which GestionSommaire parses back to
            ' look up PageTitre.
            Me.ToolSommaire(ii).Name = "S" & Format(ii, "00")

            AddHandler Me.ToolSommaire(ii).Click, AddressOf GestionSommaire
            Select Case Niveau(ii)
                Case 1
                    Me.Btn_Sommaire.DropDownItems.AddRange(New ToolStripItem() {Me.ToolSommaire(ii)})
                    ActiveAnnexe = ii
                    ' Each main title takes the next image from ListImg; the index is capped at 5,
                    ' so the sixth and later main titles share image 5.
                    Me.Btn_Sommaire.DropDownItems(Me.Btn_Sommaire.DropDownItems.Count - 1).Image = Me.ListImg.Images(LastMainTitle_NoIcone)
                    Me.Btn_Sommaire.DropDownItems(Me.Btn_Sommaire.DropDownItems.Count - 1).ImageScaling = ToolStripItemImageScaling.None
                    LastMainTitle_NoIcone += 1
                    LastMainTitle_NoIcone = Math.Min(5, LastMainTitle_NoIcone)

                Case 2
                    Me.Btn_Sommaire.DropDownItems.AddRange(New ToolStripItem() {Me.ToolSommaire(ii)})
            End Select

        Next

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Defines becoming "resizing"
    ''' </summary>
    Private Sub Frm_NoteCalcul_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        lResize = True
    End Sub

    ''' <summary>
    ''' Manages the click on the export button for the calculation sheet
    ''' </summary>
    Private Sub btn_ExportNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExportNDC.Click

        ' The suggested name replaces the building file's extension with the portal number and the
        ' export extension. Example: name "Shed." & FileExtensions(0) with portal 2 becomes
        ' "Shed.2." & FileExtensions(1).
        Dim dlgSaveFile As New SaveFileDialog

        With dlgSaveFile

            ' The filter shows the upper-cased export extension with the localised word for files
            ' and matches only that extension.
            .Filter = FileExtensions(1).ToUpper & " " & str_files & " | *." & FileExtensions(1)
            .InitialDirectory = MyBatiment.DirectoryName

            ' When the building name lacks FileExtensions(0), the whole name is kept and the
            ' portal number and export extension are appended.
            If MyBatiment.BatimentName.LastIndexOf("." & FileExtensions(0)) > -1 Then
                .FileName = MyBatiment.BatimentName.Substring(0, MyBatiment.BatimentName.LastIndexOf("." & FileExtensions(0))) & "." & CStr(iPortiqueEnCours) & "." & FileExtensions(1)
            Else
                .FileName = MyBatiment.BatimentName & "." & CStr(iPortiqueEnCours) & "." & FileExtensions(1)
            End If

            Try

                ' The sheet is written only when the user confirms with a non-empty name. MyNote
                ' produces the text lines, and EcrireFile writes them.
                If .ShowDialog() = DialogResult.OK AndAlso .FileName <> String.Empty Then

                    Dim lignes As New List(Of String)

                    MyNote.EcrireNote(lignes)
                    EcrireFile(.FileName, lignes)

                End If

            Catch ex As Exception

                'Message d'erreur
                Dim Message As New Dictionary(Of String, String)
                ' Any failure while writing shows the localised ERRWRITEFILE text from the
                ' "#ERRORMESSAGES" block.
                Dim Bloc As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
                Bloc.CreationBloc(Message)

                'Message d'erreur
                MsgBox(Message("ERRWRITEFILE"), MsgBoxStyle.Critical, Me.Text)

                'Suppression de message
                Message.Clear()

            End Try

        End With

    End Sub

    ''' <summary>
    ''' Call methods when the user's selection on the toolBar
    ''' </summary>
    Private Sub GestionClickBarreOutils(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Btn_Fermer.Click, _
    BtnPageDeb.Click, _
    BtnPagePrec.Click, _
    BtnPageSuiv.Click, _
    BtnPageFin.Click, _
    BtnImprimer.Click, _
    mnu_Print.Click

        ' Held as a Single so adding or subtracting LPage keeps its fraction until the final CInt.
        Dim YpositionCourante As Single = Me.VScrollBar1.Value

        ' Buttons are told apart by control name through late binding on sender.
        Select Case sender.name

            Case Me.Btn_Fermer.Name
                Me.Close()

            Case Me.BtnPageDeb.Name
                ' Each navigation case sets the scroll value and then calls GestionScroll, because
                ' setting Value in code does not raise the Scroll event.
                Me.VScrollBar1.Value = 0
                GestionScroll()

            Case Me.BtnPagePrec.Name
                ' Moves back one page height, clamped at the scroll bar minimum. Example: value
                ' 500 with LPage 990 goes to 0.
                YpositionCourante -= LPage
                YpositionCourante = Math.Max(YpositionCourante, Me.VScrollBar1.Minimum)
                Me.VScrollBar1.Value = CInt(YpositionCourante)
                GestionScroll()

            Case Me.BtnPageSuiv.Name

                YpositionCourante += LPage
                ' Moves forward one page, clamped to the largest value the user can reach (Maximum
                ' - LargeChange + 1).
                YpositionCourante = Math.Min(YpositionCourante, Me.VScrollBar1.Maximum - Me.VScrollBar1.LargeChange + 1)
                Me.VScrollBar1.Value = CInt(YpositionCourante)
                GestionScroll()

            Case Me.BtnPageFin.Name
                ' Puts the top of the last page at the top of the view. Example: 3 pages of 990
                ' gives 1980.
                Me.VScrollBar1.Value = CInt((nbPages - 1) * LPage)
                GestionScroll()

            Case Me.BtnImprimer.Name, _
                 Me.mnu_Print.Name
                GestionImprimer()

        End Select

    End Sub

    ''' <summary>
    ''' Draw the calculation sheet
    ''' </summary>
    Private Sub img_Note_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_Note.Paint
        ' Draws the current page shifted up by YTopPageEncours, plus the next page when lDeuxPages
        ' is set.
        MyNote.DrawPage(CInt(iPageEncours), lDeuxPages, e.Graphics, myBrush, False, True, Me.img_Note.Width, Me.img_Note.Height, YTopPageEncours)
    End Sub

    ''' <summary>
    ''' Displays the printing dialog box
    ''' </summary>
    Private Sub GestionImprimer()

        Try

            Dim iReponse As DialogResult
            Dim Page As Integer

            ' Page numbers in the dialog are one-based, from 1 to the sheet's page count.
            Me.PrintDialog.AllowSomePages = True
            Me.PrintDialog.AllowCurrentPage = True
            Me.PrintDialog.AllowPrintToFile = False
            Me.PrintDialog.PrinterSettings.MinimumPage = 1
            Me.PrintDialog.PrinterSettings.MaximumPage = MyNote.NombrePages
            Me.PrintDialog.PrinterSettings.FromPage = 1
            Me.PrintDialog.PrinterSettings.ToPage = MyNote.NombrePages

            iReponse = Me.PrintDialog.ShowDialog()

            If iReponse = DialogResult.OK Then

                ' The document shares the dialog's settings, so the page range and copy count the
                ' user chose carry over.
                Me.PrintDocument.PrinterSettings = Me.PrintDialog.PrinterSettings

                Select Case Me.PrintDialog.PrinterSettings.PrintRange

                    Case Printing.PrintRange.AllPages
                        Me.PrintDocument.PrinterSettings.FromPage = 1
                        Me.PrintDocument.PrinterSettings.ToPage = MyNote.NombrePages

                    Case Printing.PrintRange.CurrentPage
                        ' iPageEncours is zero-based, so current page index 4 prints page 5 only.
                        Me.PrintDocument.PrinterSettings.FromPage = CInt(Me.iPageEncours + 1)
                        Me.PrintDocument.PrinterSettings.ToPage = CInt(Me.iPageEncours + 1)

                    ' For a custom range, FromPage and ToPage keep the values entered in the
                    ' dialog.
                    Case Printing.PrintRange.SomePages

                End Select

                'Impression
                Page = CInt(Me.iPageEncours)
                ' iBoucle counts copies; the printer driver already applies the copy count, so the range is printed once.
                Me.iBoucle = Me.PrintDocument.PrinterSettings.Copies
                ' The print loop reuses iPageEncours as its page counter, starting at the
                ' zero-based FromPage. The on-screen page is saved in Page beforehand and restored
                ' after Print returns.
                Me.iPageEncours = CInt(Me.PrintDialog.PrinterSettings.FromPage - 1)
                ' Makes the first PrintPage call lay the sheet out for the printer page width.
                Me.lFirst = True
                Me.PrintDocument.Print()
                Me.iPageEncours = Page

                'Initialisation de l'affichage
                MyNote.InitialisationAffichage(Me.img_Note.CreateGraphics, Me.img_Note.Width)

                ' Printing left MyNote laid out for the printer width, so the screen layout is
                ' rebuilt and redrawn.
                Me.img_Note.Invalidate()

            End If

        Catch ex As Exception

            ' On failure the message is shown, and the screen layout and scroll state are rebuilt
            ' in case printing had already changed them.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            MyNote.InitialisationAffichage(Me.img_Note.CreateGraphics, Me.img_Note.Width)
            GestionScroll()

        End Try

    End Sub

    ''' <summary>
    ''' Prints the current page of the calculation sheet and moves to the next one
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage

        Dim NombrePages As Integer = MyNote.NombrePages
        Dim HauteurPage, LargeurPage As Single

        ' The full page bounds set the drawing size, so the sheet is scaled to the paper rather
        ' than to the screen image.
        LargeurPage = e.PageBounds.Width
        HauteurPage = e.PageBounds.Height

        ' Layout is initialised at the printer width only once per job; later pages reuse it.
        If lFirst = True Then
            'Initialisation de l'affichage
            MyNote.InitialisationAffichage(e.Graphics, LargeurPage)
        End If

        'Affichage
        With MyNote
            ' No second page and no vertical offset: each printed page is drawn whole, from its
            ' top.
            .DrawPage(CInt(iPageEncours), False, e.Graphics, myBrush, True, lFirst, LargeurPage, HauteurPage, 0)
        End With
        ' Cleared after drawing so lFirst is True for exactly one DrawPage call.
        lFirst = False

        ' The page range is printed once here; the printer driver produces the copies.
        If Me.iPageEncours < Me.PrintDocument.PrinterSettings.ToPage - 1 Then
            ' ToPage is one-based and iPageEncours zero-based. Example: From 2 To 4 prints indices
            ' 1, 2 and 3, then stops when the index reaches 3.
            Me.iPageEncours += 1
            e.HasMorePages = True
        Else
            'Si plusieurs copies
            If Me.iBoucle < Me.PrintDocument.PrinterSettings.Copies Then
                ' Restarts the range for another copy; with iBoucle already equal to Copies, this
                ' branch is not taken.
                Me.iBoucle += 1
                Me.iPageEncours = CInt(Me.PrintDocument.PrinterSettings.FromPage - 1)
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Manages the behaviours of the mouse wheel
    ''' </summary>
    Private Sub GestionMouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        Dim Position, Max As Integer

        Position = Me.VScrollBar1.Value
        ' One wheel notch is 120 units of Delta and moves one LargeChange, with the sign reversed.
        ' Example: Delta -240 with LargeChange 145 scrolls down by 290.
        Position = CInt(Position + -e.Delta / 120 * Me.VScrollBar1.LargeChange)
        Position = Math.Max(0, Position)

        ' Largest value the user can reach, as in GestionObjets; the position is clamped to it and
        ' to 0.
        Max = Me.VScrollBar1.Maximum - Me.VScrollBar1.LargeChange + 1

        Position = Math.Min(Position, Max)

        Me.VScrollBar1.Value = Position
        ' Setting Value in code raises no Scroll event, so the view is refreshed explicitly.
        GestionScroll()

    End Sub

    ''' <summary>
    ''' Manages the scroll down bar
    ''' </summary>
    Private Sub GestionScroll()

        Dim iPage As Integer
        Dim YbottomPageEncours As Single
        ' Debug label showing the raw scroll value against the maximum.
        Me.etq_test.Text = CStr(Me.VScrollBar1.Value) & " / " & CStr(Me.VScrollBar1.Maximum)

        ' Worked example with LPage 990: value 1500 gives iPage 1, and YTopPageEncours = 990 -
        ' 1500 = -510.
        iPage = CInt(Math.Floor(Me.VScrollBar1.Value / LPage))

        'Empêche iPage de dépasser le nb de pages
        If iPage > nbPages - 1 Then iPage = nbPages - 1

        ' Negative offset by which the current page's top lies above the view.
        YTopPageEncours = (iPage * Me.LPage) - (Me.VScrollBar1.Value)
        Me.iPageEncours = iPage
        Me.PageAffichee = CInt(Me.iPageEncours + 1)

        ' When less than 3% of the current page remains visible, the status shows the next page.
        ' Example: value 975 gives |-975|/990 ≈ 0.985, so it shows 2.
        If Math.Abs(YTopPageEncours) / Me.LPage > 0.97 Then
            Me.PageAffichee += 1
        End If


        Me.StatusPage.Text = CStr(Me.PageAffichee) & "/" & CStr(Me.nbPages)


        'Vérification si deux pages
        YTopPageEncours = (iPage * Me.LPage) - (Me.VScrollBar1.Value)

        ' The last page has no following page to draw.
        If iPageEncours = nbPages - 1 Then
            lDeuxPages = False
        Else
            YbottomPageEncours = YTopPageEncours + Me.LPage
            ' Example: top -510 plus 990 gives a bottom of 480, which is below an 800-pixel-high
            ' image, so part of the next page is visible.
            lDeuxPages = (YbottomPageEncours < Me.img_Note.Height)
        End If

        Me.img_Note.Invalidate()

    End Sub

    ''' <summary>
    ''' Updates the display when the scroll bar moves
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Ignored during rebuilds, so intermediate scroll bar changes do not redraw a half-built
        ' sheet.
        If lBuild Then Exit Sub
        ' While Scroll is raised, Value still holds the old position, so it is set from e.NewValue
        ' before GestionScroll reads it.
        Me.VScrollBar1.Value = e.NewValue
        GestionScroll()
    End Sub

    ''' <summary>
    ''' Manages the choice of the language by the user
    ''' </summary>
    Private Sub GestionMenuLangue(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Trouve As Boolean = False
        Dim ii As Integer = -1

        ' Finds the clicked language by matching the menu item text against tabLangue; ii stops at
        ' the first match.
        While ii < Me.tabLangue.Count - 1 AndAlso Not Trouve
            ii += 1
            Trouve = CBool(sender.text = Me.tabLangue(ii))
        End While

        ' The sheet is regenerated only when the chosen abbreviation differs from the current one;
        ' clicking the active language does nothing.
        If CStr(Me.tabAbbrege(ii)) <> LangueEnCours Then
            ' The full language name is stored; InitialisationFenetre later takes its first two
            ' letters.
            InfoPORTAL.LangueNote = Me.tabLangue(ii)
            MAJ_NoteCalcul(Me.tabAbbrege(ii))
            LangueEnCours = CStr(Me.tabAbbrege(ii))
            Me.img_Note.Invalidate()
            ' Clears every check mark before checking the chosen item, so exactly one language
            ' appears selected.
            For iii As Integer = 0 To Me.tabAbbrege.Count - 1
                Me.ToolLangue(iii).Checked = False
            Next
            Me.ToolLangue(ii).Checked = True
            Me.StatusLangue.Text = Me.tabLangue(ii)
            ' Titles change with the language, so the summary menu is emptied and rebuilt from the
            ' regenerated sheet.
            Me.Btn_Sommaire.DropDownItems.Clear()
            ActiveSommaire()
        End If

    End Sub

    ''' <summary>
    ''' Update the calculation sheet after a change of language
    ''' </summary>
    ''' <param name="Langue">the new language</param>
    Private Sub MAJ_NoteCalcul(ByVal Langue As String)

        ' Regenerates the sheet of the current kind in the requested language. Snow and wind notes
        ' also receive whether the building standard is EurocodeANFrance.
        Select Case TypeNote
            Case Enu_TypeNoteCalcul.Generale
                GenereNdCGeneral(iPortiqueEnCours, Langue)
            Case Enu_TypeNoteCalcul.Neige
                GenereNdCNeige(MyBatiment.Neige, MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance, Langue)
            Case Enu_TypeNoteCalcul.Vent
                NOTEdeCALCUL_Vent(Frm_MeteoVentNewGeneral.MyVent, MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance, Langue, OptionsNDCVent)
        End Select

    End Sub

    ''' <summary>
    ''' Directs to element concerned when clicking on the summary
    ''' </summary>
    Private Sub GestionSommaire(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Example: item "S05" gives substring "05", Val gives 5, and the view scrolls to
        ' PageTitre(5) * LPage.
        Dim NumPage As Integer
        NumPage = CInt(Val(CType(sender.name, Object).substring(1)))
        Me.VScrollBar1.Value = CInt(Me.PageTitre(NumPage) * Me.LPage)
        GestionScroll()
    End Sub

    ''' <summary>
    ''' Manages calculation sheet options
    ''' </summary>
    Private Sub GestionOptions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Btn_Personalized.Click, _
    Btn_Detail.Click, _
    Btn_Complet.Click, _
    Btn_Synthese.Click

        ' The detail level is chosen by the clicked button's name; the previous level is kept to
        ' restore it on cancel or refusal.
        Dim OptionClique As String = CStr(sender.name)
        Dim OldDetail As Enum_NiveauDetailNDC = InfoPORTAL.DetailNDC
        ' The personalised settings are copied before any change only when personalised was the
        ' previous level, so they can be put back if the new sheet is refused.
        Dim PersoSheet As New struc_NoteCalculPerso

        'Sauvegarde sur les fiches de PortalPlus
        If OldDetail = Enum_NiveauDetailNDC.Personalisee Then PersoSheet = MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso

        ' Checks only the clicked option, like a radio group.
        Me.Btn_Synthese.Checked = (OptionClique = Me.Btn_Synthese.Name)
        Me.Btn_Complet.Checked = (OptionClique = Me.Btn_Complet.Name)
        Me.Btn_Detail.Checked = (OptionClique = Me.Btn_Detail.Name)
        Me.Btn_Personalized.Checked = (OptionClique = Me.Btn_Personalized.Name)


        'Previous States
        Dim DisplayLoadCases As New List(Of Boolean)
        Dim Display1Comb As New List(Of Boolean)
        Dim Display2Comb As New List(Of Boolean)
        ' Snapshots of display flags and element selection; they are filled only when the
        ' personalised option is clicked.
        Dim ElementStatus() As struc_ElementSelection = New struc_ElementSelection(0) {}

        Select Case OptionClique

            Case Me.Btn_Detail.Name

                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee

            Case Me.Btn_Complet.Name

                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire

            Case Me.Btn_Synthese.Name

                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese

            Case Me.Btn_Personalized.Name

                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee

                DisplayLoadCases.Clear()
                ' Records each load case and each ULS and SLS combination flag before the
                ' personalisation dialog can change them.
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                    DisplayLoadCases.Add(MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults)
                Next

                Display1Comb.Clear()
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1
                    Display1Comb.Add(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults)
                Next

                Display2Comb.Clear()
                For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1
                    Display2Comb.Add(MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults)
                Next

                ' The selection array is cloned so later edits to the portal's array do not alter
                ' the snapshot.
                ElementStatus = CType(MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone(), struc_ElementSelection())

                ' Cancelling restores the previous level and check marks and writes every snapshot
                ' flag back onto the portal.
                If Frm_NoteCalculPerso.ShowDialog = DialogResult.Cancel Then

                    'Backup
                    InfoPORTAL.DetailNDC = OldDetail
                    Me.Btn_Synthese.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese)
                    Me.Btn_Complet.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire)
                    Me.Btn_Detail.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee)
                    Me.Btn_Personalized.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee)

                    For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                        MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults = DisplayLoadCases(i)
                    Next

                    For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1
                        MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults = Display1Comb(i)
                    Next

                    For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1
                        MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults = Display2Comb(i)
                    Next

                    ' The element count comes from nbElements with the building's lAcrotere flag,
                    ' matching the size of the selected-elements array.
                    For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1
                        MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(i).lSelected = ElementStatus(i).lSelected
                    Next

                End If

                ' The personalisation form is disposed after either outcome.
                Frm_NoteCalculPerso.Dispose()

        End Select

        ' Regenerates when the level changed, or when it stays personalised but the settings, load
        ' cases, combinations or element selection differ from the snapshots. Through OrElse and
        ' AndAlso, the Same* comparisons run only when the level is personalised.
        If InfoPORTAL.DetailNDC <> OldDetail OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso (Not SamePersoSheet(PersoSheet, MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso) OrElse _
        Not SameLoadCasesList(DisplayLoadCases) OrElse _
        Not SameULSCombList(Display1Comb) OrElse _
        Not SameSLSCombList(Display2Comb) OrElse _
        Not SameElementsList(ElementStatus))) Then

            'Move cursor to the top
            iPageEncours = 0.0!
            ' The view is reset to the top before regeneration so it does not point past the end
            ' of a shorter sheet.
            Me.VScrollBar1.Value = 0
            lDeuxPages = False
            GestionScroll()

            'Génération d'une nouvelle version de la note de calcul
            GenereNdCGeneral(iPortiqueEnCours, LangueEnCours)


            With Frm_MsgBoxYesNo

                .Icon = Me.Icon
                .Text = Me.Text
                .lbl_MsgBox_Question.Text = str_nbPages & ": n = " & CStr(MyNote.NombrePages) & ". " & str_Continue
                ' Asks only when the new sheet exceeds the page limit. Declining restores the old
                ' level and, where relevant, the saved personalised settings and flags, then
                ' regenerates the old sheet.
                If MyNote.NombrePages > Constants.NBPAGESMAX AndAlso Frm_MsgBoxYesNo.ShowDialog() <> DialogResult.Yes Then

                    InfoPORTAL.DetailNDC = OldDetail
                    Me.Btn_Synthese.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese)
                    Me.Btn_Complet.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire)
                    Me.Btn_Detail.Checked = (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee)
                    Me.Btn_Personalized.Checked = ((InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee))

                    If OldDetail = Enum_NiveauDetailNDC.Personalisee Then

                        MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso = PersoSheet

                        ' Flag snapshots exist only when the personalised option was the one
                        ' clicked, so they are restored only in that case.
                        If OptionClique = Me.Btn_Personalized.Name Then

                        For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CasCharges.Count - 1
                            MyBatiment.Portiques(iPortiqueEnCours).CasCharges(i).lDisplayResults = DisplayLoadCases(i)
                        Next

                        For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU.Count - 1
                            MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(i).lDisplayResults = Display1Comb(i)
                        Next

                        For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS.Count - 1
                            MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(i).lDisplayResults = Display2Comb(i)
                        Next

                        For i As Integer = 0 To MyBatiment.Portiques(iPortiqueEnCours).nbElements(MyBatiment.lAcrotere) - 1
                            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(i).lSelected = ElementStatus(i).lSelected
                        Next

                        End If

                    End If

                    'Génération d'une nouvelle version de la note de calcul
                    GenereNdCGeneral(iPortiqueEnCours, LangueEnCours)

                Else

                    ' After accepting, the scroll bar, page count and summary are rebuilt for the
                    ' new sheet with events suppressed.
                    lBuild = True
                    GestionObjets()

                    Me.ToolSommaire.Clear()
                    Me.Btn_Sommaire.DropDownItems.Clear()
                    ActiveSommaire()

                    Me.img_Note.Invalidate()

                    Me.StatusPage.Text = CStr(Me.PageAffichee) & "/" & CStr(Me.nbPages)
                    ' The status shows the clicked option's caption.
                    Me.StatusDetail.Text = CStr(sender.text)

                    lBuild = False

                End If
            End With

            ' The shared yes/no form is disposed whether or not it was shown.
            Frm_MsgBoxYesNo.Dispose()

        End If

        'Affichage en mode Element par Element ou Critère par Critère
        Me.Btn_Affichage.Visible = CBool(If(TypeNote <> enu_TypeNoteCalcul.Generale OrElse _
                                                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese OrElse _
                                                (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso.lVerificationResults), 0, 1))
        ' Visibility is re-evaluated after any outcome, with the same rule as in
        ' InitialisationFenetre, because the detail level may have changed.
        Me.Separator_Affichage.Visible = CBool(If(TypeNote <> enu_TypeNoteCalcul.Generale OrElse _
                                                InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese OrElse _
                                                (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyBatiment.Portiques(iPortiqueEnCours).NoteCalculPerso.lVerificationResults), 0, 1))

    End Sub

    ''' <summary>
    ''' Switches between element-by-element and criterion-by-criterion display, regenerates the
    ''' general sheet when the mode changes, and falls back to the old mode if the user refuses a
    ''' sheet over the page limit.
    ''' </summary>
    Private Sub GestionTypeAffichageNDC(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Btn_Element.Click, _
    Btn_Criterion.Click


        Dim OptionClique As String = CStr(sender.name)
        Dim OldAffichageNDC As enu_AffichageNDC = InfoPORTAL.AffichageNDC

        'Gestion de l'affichage pour l'utilisateur
        Me.Btn_Element.Checked = (OptionClique = Me.Btn_Element.Name)
        Me.Btn_Criterion.Checked = (OptionClique = Me.Btn_Criterion.Name)

        Select Case OptionClique

            Case Me.Btn_Element.Name

                InfoPORTAL.AffichageNDC = enu_AffichageNDC.ElementParElement

            Case Me.Btn_Criterion.Name

                InfoPORTAL.AffichageNDC = enu_AffichageNDC.CritereParCritere

        End Select

        ' Clicking the mode already in use leaves the sheet untouched.
        If InfoPORTAL.AffichageNDC <> OldAffichageNDC Then

            ' The view is reset to the top before regeneration, as in GestionOptions.
            iPageEncours = 0.0!
            Me.VScrollBar1.Value = 0
            lDeuxPages = False
            GestionScroll()
            GenereNdCGeneral(iPortiqueEnCours, LangueEnCours)

            With Frm_MsgBoxYesNo

                .lbl_MsgBox_Question.Text = str_nbPages & ": n = " & CStr(MyNote.NombrePages) & ". " & str_Continue

                ' Declining restores the previous mode and regenerates the sheet with it.
                If MyNote.NombrePages > Constants.NBPAGESMAX AndAlso Frm_MsgBoxYesNo.ShowDialog() <> DialogResult.Yes Then
                    InfoPORTAL.AffichageNDC = OldAffichageNDC
                    Me.Btn_Element.Checked = (InfoPORTAL.AffichageNDC = enu_AffichageNDC.ElementParElement)
                    Me.Btn_Criterion.Checked = (InfoPORTAL.AffichageNDC = enu_AffichageNDC.CritereParCritere)
                    'Génération d'une nouvelle version de la note de calcul
                    GenereNdCGeneral(iPortiqueEnCours, LangueEnCours)
                End If

            End With

            Frm_MsgBoxYesNo.Dispose()


            ' Unlike GestionOptions, the layout is rebuilt after either answer, since the sheet
            ' was regenerated in both cases.
            lBuild = True

            GestionObjets()

            'Remise à zéro des variables 
            Me.ToolSommaire.Clear()
            ' The menu items are cleared before ActiveSommaire, which only clears its own list.
            Me.Btn_Sommaire.DropDownItems.Clear()
            ActiveSommaire()

            'Création nouvelle fiche de calcul
            Me.img_Note.Invalidate()

            Me.StatusPage.Text = CStr(Me.PageAffichee) & "/" & CStr(Me.nbPages)
            ' The status shows the clicked button's caption even when the user declined and the
            ' old mode was restored.
            Me.StatusDetail.Text = CStr(sender.text)

            lBuild = False

        End If

    End Sub

#End Region

End Class
