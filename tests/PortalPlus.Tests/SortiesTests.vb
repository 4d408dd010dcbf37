Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Windows.Forms
Imports PortalPlus

' The output jobs (issue 14): calculation sheet viewer and exports, printing, settings and help.
Public Class SortiesTests

    ' The main window on a new building with frame A's tab open, as the program opens it, and
    ' the frame computed as the batch branch of DefaultBuilding computes it. With Ouvert, the
    ' building is tests/data/batch.pop opened by File > Open from a "/" path, as Mono's file
    ' dialog gives it.
    Private Shared Function PortiqueCalcule(Optional ByVal Ouvert As Boolean = False) As Frm_PortalPlus
        Dim F As Frm_PortalPlus = Programme.OuvrePortiqueA()
        If Ouvert Then
            Dim Fichier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "batch.pop")
            Directory.CreateDirectory(Path.GetDirectoryName(Fichier))
            Programme.OuvreCopie(F, Fichier)
            F.tab_PortalPlus.SelectedIndex = 1
        End If
        With MyBatiment
            .Portiques(0).CalculerModeleEF_Seisme(.Parameters, .lAcrotere, .HPoteaux, True, .Seisme, F.txt_Tag)
        End With
        Return F
    End Function

    ' What a command writes on its standard output.
    Private Shared Function Commande(ByVal Nom As String, ByVal Arguments As String) As String
        Using Processus As Process = Process.Start(New ProcessStartInfo(Nom, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return Processus.StandardOutput.ReadToEnd()
        End Using
    End Function

    ' The number of jobs the printers have printed (CUPS).
    Private Shared Function TravauxImprimes() As Integer
        Return Commande("lpstat", "-W completed -o").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    ' Waits at most 30 s for the printer to print more than Avant jobs, and gives the text of the
    ' last one, read from the PDF that the cups-pdf printer wrote.
    Private Shared Function Imprime(ByVal Avant As Integer) As String
        For i As Integer = 1 To 300
            If TravauxImprimes() > Avant Then
                Dim Sortie As New DirectoryInfo("/var/spool/cups-pdf/" & Environment.UserName)
                Return Commande("pdftotext", Sortie.GetFiles("*.pdf").OrderBy(Function(F) F.LastWriteTime).Last().FullName & " -")
            End If
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    ' True when nothing was drawn on Page.
    Private Shared Function Blanche(ByVal Page As Bitmap) As Boolean
        For x As Integer = 0 To Page.Width - 1 Step 4
            For y As Integer = 0 To Page.Height - 1 Step 4
                If Page.GetPixel(x, y).ToArgb() <> Color.White.ToArgb() Then Return False
            Next
        Next
        Return True
    End Function

    ' Runs a form's private handler as its control would.
    Private Shared Sub Clique(ByVal F As Form, ByVal Nom As String, Optional ByVal Controle As Object = Nothing)
        F.GetType().GetMethod(Nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {If(Controle, F), EventArgs.Empty})
    End Sub

    ' Frame > Calculation sheet: the viewer shows the pages of the computed frame, moves to the
    ' next page and to a title of its contents, regroups the checks criterion by criterion and
    ' gives a shorter sheet at the synthesis level.
    <Fact>
    Public Sub NoteDeCalcul()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire
        InfoPORTAL.AffichageNDC = enu_AffichageNDC.ElementParElement
        Dim Pages, PagesSynthese As Integer, Page2, PageSLS, Langue As String
        Programme.QuandOuvert(Of Frm_NoteCalcul)(
            Sub(F)
                Pages = MyNote.NombrePages
                Langue = F.StatusLangue.Text
                Clique(F, "GestionClickBarreOutils", F.BtnPageSuiv)
                Page2 = F.StatusPage.Text
                F.Btn_Sommaire.DropDownItems.Cast(Of ToolStripItem).Single(Function(I) I.Text.StartsWith("VI - SLS")).PerformClick()
                PageSLS = F.StatusPage.Text
                Clique(F, "GestionTypeAffichageNDC", F.Btn_Criterion)
                Clique(F, "GestionOptions", F.Btn_Synthese)
                PagesSynthese = MyNote.NombrePages
                F.Close()
            End Sub)
        P.mnu_Frame_CalculationSheet.PerformClick()
        Assert.Equal("English", Langue)
        Assert.Equal("2/" & Pages, Page2)
        Assert.NotEqual(Page2, PageSLS)
        Assert.Equal(enu_AffichageNDC.CritereParCritere, InfoPORTAL.AffichageNDC)
        Assert.True(PagesSynthese < Pages)
        Assert.Equal("Synthesis", P.StatusBar_lbl_NiveauNDC.Text)
    End Sub

    ' On a building opened from a "/" path, named by its file in the title, the viewer's export
    ' writes the sheet as text; its print sends every page of the sheet to the printer chosen.
    <Fact>
    Public Sub NoteDeCalculExporteeEtImprimee()
        Dim P As Frm_PortalPlus = PortiqueCalcule(True)
        Assert.Equal("batch.pop - " & InfoPORTAL.Titre, P.Text)
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese
        Dim Fichier As String = Path.Combine(Path.GetTempPath(), "Sorties.0.txt")
        File.Delete(Fichier)
        Dim Imprimees As Integer, Travaux As Integer = TravauxImprimes()
        Programme.QuandOuvert(Of Frm_NoteCalcul)(
            Sub(F)
                Programme.ChoisitFichier(Fichier)
                Clique(F, "btn_ExportNDC_Click")
                AddHandler F.PrintDocument.PrintPage, Sub() Imprimees += 1
                Programme.QuandOuvert(Of Form)(Sub(D) D.AcceptButton.PerformClick(), "DialogForm")
                Clique(F, "GestionClickBarreOutils", F.BtnImprimer)
                F.Close()
            End Sub)
        P.mnu_Frame_CalculationSheet.PerformClick()
        Assert.Contains("VERIFICATIONS SYNTHESIS OF THE PORTAL FRAME A", File.ReadAllText(Fichier))
        Assert.Equal(MyNote.NombrePages, Imprimees)
        Assert.Contains("VERIFICATIONS SYNTHESIS OF THE PORTAL FRAME A", Imprime(Travaux))
    End Sub

    ' A sheet over the page limit asks first: refusing closes the viewer.
    <Fact>
    Public Sub NoteDeCalculTropLongueRefusee()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese
        Dim Limite As Integer = Constants.NBPAGESMAX
        Constants.NBPAGESMAX = 3
        Dim Question As String = Nothing
        Try
            Programme.QuandOuvert(Of Frm_MsgBoxYesNo)(Sub(D)
                                                          Question = D.lbl_MsgBox_Question.Text
                                                          D.btn_No.PerformClick()
                                                      End Sub)
            P.mnu_Frame_CalculationSheet.PerformClick()
        Finally
            Constants.NBPAGESMAX = Limite
        End Try
        Assert.Contains("n = " & MyNote.NombrePages, Question)
    End Sub

    ' The status-bar detail label cycles the levels; at Customized it opens the customised sheet,
    ' whose OK leaves the verifications out of the sheet. The reactions under load cases and
    ' under SLS combinations list only the cases (G, S1) and the combination (SLS001) ticked in
    ' the sheet's lists.
    <Fact>
    Public Sub NoteDeCalculPersonnalisee()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire
        P.StatusBar_lbl_NiveauNDC.PerformClick()
        Assert.Equal(Enum_NiveauDetailNDC.Detaillee, InfoPORTAL.DetailNDC)
        Dim GrilleSLS As Boolean, Decalages As List(Of Integer) = Nothing
        Programme.QuandOuvert(Of Frm_NoteCalculPerso)(
            Sub(F)
                ' Each result box stands under the label of its column.
                Decalages = (From L In {"Reactions", "Displacements", "InternalForces"} From C In {"LoadCases", "ULS", "SLS"}
                             Select F.tpanel_Results.GetPositionFromControl(F.tpanel_Results.Controls("chk_" & L & "_" & C)).Column - F.tpanel_Results.GetPositionFromControl(F.tpanel_Results.Controls("lbl_" & C)).Column).ToList()
                F.chk_VerificationResults.Checked = False
                F.chk_Reactions_LoadCases.Checked = True
                F.chk_Reactions_SLS.Checked = True
                Programme.QuandOuvert(Of Frm_DisplayedLoadCases)(
                    Sub(D)
                        D.btn_DeselectAll.PerformClick()
                        For Each Ligne As DataGridViewRow In D.grid_LoadCases.Rows
                            If {"G", "S1"}.Contains(Ligne.Cells(D.col_Notation.Index).Value) Then Programme.Clique(D.grid_LoadCases, D.col_Displayed.Index, Ligne.Index)
                        Next
                        D.btn_OK.PerformClick()
                    End Sub)
                F.btn_ListLoadCases.PerformClick()
                Programme.QuandOuvert(Of Frm_DisplayedCombinations)(
                    Sub(D)
                        GrilleSLS = D.grid_SLS.Visible
                        D.btn_DeactiveAll.PerformClick()
                        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D.grid_SLS, {New DataGridViewCellMouseEventArgs(D.col_SLS_LoadCase.Index + 1, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
                        D.btn_OK.PerformClick()
                    End Sub)
                F.btn_ListSLSComb.PerformClick()
                F.btn_OK.PerformClick()
            End Sub)
        P.StatusBar_lbl_NiveauNDC.PerformClick()
        Assert.True(GrilleSLS)
        Assert.Equal(Enumerable.Repeat(0, 9), Decalages)
        Assert.Equal("Customized", P.StatusBar_lbl_NiveauNDC.Text)
        Assert.False(MyBatiment.Portiques(0).NoteCalculPerso.lVerification_ULS)
        Assert.True(MyBatiment.IsModified)
        EDITENOTECALCUL(False, 0)
        Dim Titres() As String = Nothing, Niveaux() As Integer = Nothing, PagesTitres() As Integer = Nothing, n As Integer
        MyNote.GetTitles(Titres, Niveaux, PagesTitres, n)
        Assert.Contains(Titres, Function(T) T.Contains("PARAMETERS OF THE PORTAL FRAME A"))
        Assert.DoesNotContain(Titres, Function(T) T.Contains("VERIFICATION"))
        ' The first cells of the rows of the table under the title Titre.
        Dim Note As New List(Of String)
        MyNote.EcrireNote(Note)
        Dim Lignes = Function(Titre As String) Note.SkipWhile(Function(L) Not L.EndsWith(Titre)).Skip(1).TakeWhile(Function(L) L.Trim().StartsWith("|")).Select(Function(L) L.Trim().Split("|"c)(1).Trim()).Where(Function(C) C <> "").Distinct()
        Assert.Equal({"Case", "G", "S1"}, Lignes("REACTIONS AT SUPPORTS UNDER ELEMENTARY LOAD CASES"))
        Assert.Equal({"Comb.", "SLS001"}, Lignes("REACTIONS AT SUPPORTS UNDER SLS COMBINATIONS"))
    End Sub

    ' File > Export calculation sheet (expert) writes the sheet of a frame of a building opened
    ' from a "/" path as text; out of expert mode it does nothing.
    <Fact>
    Public Sub NoteDeCalculExporteeEnExpert()
        Dim P As Frm_PortalPlus = PortiqueCalcule(True)
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese
        Dim Fichier As String = Path.Combine(Path.GetTempPath(), "Sorties.A.txt")
        File.Delete(Fichier)
        MyNote = Nothing
        P.mnu_File_ExportNDC.PerformClick()
        Assert.Null(MyNote)
        InfoPORTAL.lExpert = True
        Try
            Programme.ChoisitFichier(Fichier)
            P.mnu_File_ExportNDC.PerformClick()
        Finally
            InfoPORTAL.lExpert = False
        End Try
        Assert.Contains("VERIFICATIONS SYNTHESIS OF THE PORTAL FRAME A", File.ReadAllText(Fichier))
    End Sub

    ' File > Export PEP (expert) writes the finite element model of a frame of a building opened
    ' from a "/" path, with every load case and the one chosen as combination.
    <Fact>
    Public Sub ExportPEP()
        Dim P As Frm_PortalPlus = PortiqueCalcule(True)
        Dim Fichier As String = Path.Combine(Path.GetTempPath(), "Sorties.pep")
        File.Delete(Fichier)
        InfoPORTAL.lExpert = True
        Try
            Programme.QuandOuvert(Of Frm_ExportPEP)(Sub(F)
                                                        F.cmb_Type.SelectedIndex = 0
                                                        Programme.ChoisitFichier(Fichier)
                                                        F.btn_Export.PerformClick()
                                                    End Sub)
            P.mnu_File_ExportPEP.PerformClick()
        Finally
            InfoPORTAL.lExpert = False
        End Try
        Dim Lignes() As String = File.ReadAllLines(Fichier)
        Dim nbNoeuds As Integer = MyBatiment.Portiques(0).ModeleEF.nbNodes
        Assert.Contains("UNITE KN M RAD", Lignes)
        Assert.Contains(Lignes, Function(L) L.StartsWith("             " & nbNoeuds & " "))
        Assert.Contains("CAS ELEMENTAIRE G", Lignes)
        Assert.Contains("COMBINAISON 1.00 G", Lignes)
    End Sub

    ' File > Page setup: the orientation chosen is kept for the drawing's printing.
    <Fact>
    Public Sub MiseEnPageDuDessin()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        Programme.QuandOuvert(Of Form)(
            Sub(D)
                CType(GetType(PageSetupDialog).GetField("radio_landscape", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Programme.Dialogue(D)), RadioButton).Checked = True
                D.AcceptButton.PerformClick()
            End Sub, "DialogForm")
        P.mnu_File_PageSetup.PerformClick()
        Dim Paysage As Boolean = P.PrintDocument_Main.DefaultPageSettings.Landscape
        P.PrintDocument_Main.DefaultPageSettings.Landscape = False
        Assert.True(Paysage)
    End Sub

    ' File > Print preview shows the frame's drawing on one page with its title block; File >
    ' Print then sends it to the printer chosen.
    <Fact>
    Public Sub ApercuEtImpressionDuDessin()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        Dim Pages As Integer, Dessinee As Boolean
        Programme.QuandOuvert(Of PrintPreviewDialog)(
            Sub(D)
                D.PrintPreviewControl.Refresh()
                Dim Apercu As PreviewPageInfo() = GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(D.PrintPreviewControl)
                Pages = Apercu.Length
                Dessinee = Not Blanche(Apercu(0).Image)
                D.Close()
            End Sub)
        P.mnu_File_PrintPreview.PerformClick()
        Assert.Equal(1, Pages)
        Assert.True(Dessinee)
        Dim Travaux As Integer = TravauxImprimes()
        Programme.QuandOuvert(Of Form)(Sub(D) D.AcceptButton.PerformClick(), "DialogForm")
        P.mnu_File_Print.PerformClick()
        Assert.Contains("IPE 600", Imprime(Travaux))
    End Sub

    ' Edit > Copy image puts the drawing on the clipboard.
    <Fact>
    Public Sub CopieImage()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        Clipboard.Clear()
        P.mnu_File_CopyImage.PerformClick()
        Assert.True(Clipboard.ContainsImage())
    End Sub

    ' Options > Configuration: the working folder, units and detail level chosen are kept and
    ' written to the INI on OK; the status-bar labels cycle the units and languages.
    <Fact>
    Public Sub Configuration()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        Dim Dossier As String = Path.Combine(Path.GetTempPath(), "SortiesTravail"), Travail As String = RepPORTAL.WorkData
        Dim Avant As String = File.ReadAllText(FilePORTAL.INI), Detail As Enum_NiveauDetailNDC = InfoPORTAL.DetailNDC
        InfoUnit.indUnitLongueur = enu_UnitLongueur.m
        InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Intermediaire
        Programme.QuandOuvert(Of Frm_Configuration)(Sub(F)
                                                        F.txt_WorkingDir.Text = Dossier
                                                        Programme.QuandOuvert(Of Form)(Sub(D) D.AcceptButton.PerformClick(), "DialogForm")
                                                        Clique(F, "txt_WorkingDir_Click", F.txt_WorkingDir)
                                                        F.cmb_LengthUnit.SelectedIndex = enu_UnitLongueur.mm
                                                        F.cmb_NiveauNDC.SelectedIndex = Enum_NiveauDetailNDC.Synthese
                                                        Clique(F, "btn_OK_Click")
                                                    End Sub)
        P.mnu_Options_Configuration.PerformClick()
        Dim INI As String = File.ReadAllText(FilePORTAL.INI)
        ' The INI and settings go back as they were: a later Read_INIFile must not bring back mm.
        File.WriteAllText(FilePORTAL.INI, Avant)
        RepPORTAL.WorkData = Travail
        InfoPORTAL.DetailNDC = Detail
        Assert.Contains("WORKING_DIR       = " & Dossier, INI)
        Assert.Contains("U_LENGTH          = " & tabUnitLongueur(enu_UnitLongueur.mm), INI)
        Assert.Contains("S_DETAIL          = " & CInt(Enum_NiveauDetailNDC.Synthese), INI)
        P.StatusBar_lbl_LengthUnit.PerformClick()
        Assert.Equal(enu_UnitLongueur.m, InfoUnit.indUnitLongueur)
        Dim Force As enu_UnitForce = InfoUnit.indUnitForce
        P.StatusBar_lbl_ForcesUnit.PerformClick()
        Assert.NotEqual(Force, InfoUnit.indUnitForce)
        InfoUnit.indUnitForce = Force
        P.StatusBar_lbl_Langue.PerformClick()
        Assert.Equal("English", InfoPORTAL.Langue)
    End Sub

    ' The expert-mode dialog has no credential to accept: any code leaves expert mode off.
    <Fact>
    Public Sub ModeExpertRefuse()
        Programme.Demarre()
        InfoPORTAL.lExpert = False
        Dim Message As Func(Of String) = Nothing
        Programme.QuandOuvert(Of Frm_ModeExpert)(Sub(F)
                                                     F.txt_Code.Text = "1234"
                                                     Message = Programme.RepondMessage()
                                                     F.btn_OK.PerformClick()
                                                 End Sub)
        Programme.Formes.Frm_ModeExpert.ShowDialog()
        Programme.Formes.Frm_ModeExpert.Dispose()
        Assert.False(InfoPORTAL.lExpert)
        Assert.Contains("cannot be activated", Message())
    End Sub

    ' Help opens the installed help file of the interface language; About shows the splash
    ' screen with its Close button.
    <Fact>
    Public Sub AideEtAPropos()
        Dim P As Frm_PortalPlus = PortiqueCalcule()
        Assert.True(File.Exists(FilePORTAL.Help))
        Assert.EndsWith("_EN.chm", FilePORTAL.Help)
        Dim Bouton As Boolean
        Programme.QuandOuvert(Of Frm_SplashScreen)(Sub(F)
                                                       Bouton = F.Button1.Visible
                                                       F.Button1.PerformClick()
                                                   End Sub)
        P.mnu_Help_About.PerformClick()
        Assert.True(Bouton)
    End Sub

End Class
