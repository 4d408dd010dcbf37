Imports System.Reflection
Imports System.Windows.Forms
Imports PortalPlus

' The building jobs (issue 12) through the main window's menus and the program's own dialogs.
Public Class BatimentTests

    ' The main window as the program shows it.
    Private Shared Function Principale() As Frm_PortalPlus
        Programme.Demarre()
        Dim F As Frm_PortalPlus = Programme.Formes.Frm_PortalPlus
        If Not F.Visible Then F.Show()
        Application.DoEvents()
        Return F
    End Function

    ' A new building from File > New, answering No if the current one asks to be saved.
    Private Shared Function Nouveau() As Frm_PortalPlus
        Dim F As Frm_PortalPlus = Principale()
        If MyBatiment.IsModified Then Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(D) D.btn_No.PerformClick())
        F.mnu_File_New.PerformClick()
        Return F
    End Function

    Private Shared Function Dossier() As String
        Dim Rep As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PortalPlus")
        Directory.CreateDirectory(Rep)
        Return Rep
    End Function

    ' File > New asks before dropping a modified building: Cancel keeps it, No gives the new one.
    <Fact>
    Public Sub NouveauDemandeAvantDeRemplacerLeBatimentModifie()
        Dim F As Frm_PortalPlus = Principale()
        Dim Ancien As Cls_Batiment = MyBatiment
        MyBatiment.IsModified = True
        Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(D) D.btn_Cancel.PerformClick())
        F.mnu_File_New.PerformClick()
        Assert.Same(Ancien, MyBatiment)
        Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(D) D.btn_No.PerformClick())
        F.mnu_File_New.PerformClick()
        Assert.NotSame(Ancien, MyBatiment)
        Assert.False(MyBatiment.IsModified)
        Assert.Equal(6, MyBatiment.nbPortiques)
    End Sub

    ' File > Open of a building from a "/" path, as Mono's file dialog gives it, names it by its
    ' file in the title. File > Save as then File > Open again: the building comes back with its
    ' frames, positions and stiffnesses, its references, and the file in the recent files list;
    ' File > Save then writes to that file without asking.
    <Fact>
    Public Sub EnregistrerSousPuisOuvrirRendLeMemeBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        Dim Origine As String = Path.Combine(Dossier(), "batch.pop")
        Programme.OuvreCopie(F, Origine)
        Assert.Equal("batch.pop - " & InfoPORTAL.Titre, F.Text)
        With MyBatiment
            .Portiques(1).Position = 5
            .Portiques(1).AssPiedsPoteaux(1).Type = enu_TypeAssemblage.Ressort
            .Portiques(1).AssPiedsPoteaux(1).Rigidite = 12345
            .Portiques(1).lDisplayed = True
            MyBatiment(1) = True
            .InfoProjet = "Hall 3"
            .InfoCommentaire = "Essai"
        End With
        Dim Fichier As String = Path.Combine(Dossier(), "TroisPortiques.pop")
        File.Delete(Fichier)
        Programme.ChoisitFichier(Fichier)
        F.mnu_File_SaveAs.PerformClick()
        Assert.True(File.Exists(Fichier))
        Assert.False(MyBatiment.IsModified)
        Assert.Equal("TroisPortiques.pop - " & InfoPORTAL.Titre, F.Text)

        Dim Enregistre As Cls_Batiment = MyBatiment
        Programme.ChoisitFichier(Fichier)
        F.mnu_File_Open.PerformClick()
        Assert.NotSame(Enregistre, MyBatiment)
        With MyBatiment
            Assert.Equal(Fichier, .FileName)
            Assert.Equal(3, .nbPortiques)
            Assert.Equal(5, .Portiques(1).Position)
            Assert.Equal(enu_TypeAssemblage.Ressort, .Portiques(1).AssPiedsPoteaux(1).Type)
            Assert.Equal(12345, .Portiques(1).AssPiedsPoteaux(1).Rigidite)
            Assert.True(.Portiques(1).lDisplayed)
            Assert.Equal("Hall 3", .InfoProjet)
            Assert.Equal("Essai", .InfoCommentaire)
        End With
        Assert.Equal(Fichier, F.mnu_File_RecentFiles.DropDownItems(0).ToolTipText)
        Assert.Equal(4, F.tab_PortalPlus.TabCount)
        MyBatiment.InfoSociete = "Acier SA"
        F.mnu_File_Save.PerformClick()
        Assert.Contains("  COMPANY    = Acier SA", File.ReadAllLines(Fichier))

        ' A recent file that is gone is refused with a message; the building stays.
        Dim Ouvert As Cls_Batiment = MyBatiment
        File.Delete(Fichier)
        Dim Message = Programme.RepondMessage()
        F.mnu_File_RecentFiles.DropDownItems(0).PerformClick()
        Assert.Contains("TroisPortiques.pop", Message())
        Assert.Same(Ouvert, MyBatiment)
    End Sub

    ' File > Save as default file: the next File > New starts from it.
    <Fact>
    Public Sub FichierParDefautSertAuNouveauBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        MyBatiment.InfoUtilisateur = "Defaut"
        Try
            F.mnu_File_DefaultFile.PerformClick()
            Assert.True(File.Exists(FilePORTAL.DefaultFile))
            MyBatiment.IsModified = False
            F.mnu_File_New.PerformClick()
            Assert.Equal("Defaut", MyBatiment.InfoUtilisateur)
            Assert.True(MyBatiment.IsNewBatiment)
        Finally
            File.Delete(FilePORTAL.DefaultFile)
        End Try
    End Sub

    ' File > Exit asks to save a modified building: Cancel keeps the window; No writes the INI
    ' and closes it.
    <Fact>
    Public Sub QuitterDemandePuisEcritLeFichierINI()
        Dim F As Frm_PortalPlus = Principale()
        MyBatiment.IsModified = True
        Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(D) D.btn_Cancel.PerformClick())
        F.mnu_File_Exit.PerformClick()
        Assert.True(F.Visible)
        File.Delete(FilePORTAL.INI)
        Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(D) D.btn_No.PerformClick())
        F.mnu_File_Exit.PerformClick()
        Assert.True(F.IsDisposed)
        Assert.Contains("LANGUAGE          = EN", File.ReadAllLines(FilePORTAL.INI))
    End Sub

    ' Starting with a file on the command line (what TraiteArguments' plain-open branch keeps)
    ' opens that building, and the main window shows it under the file's name with its frames.
    <Fact>
    Public Sub DemarrageAvecUnFichierMontreCeBatiment()
        Programme.Demarre()
        Dim Fichier As String = Path.Combine(Dossier(), "Demarrage.pop")
        MyBatiment = New Cls_Batiment With {.FileName = Fichier, .InfoBatimentID = "B12"}
        MyBatiment.Portiques(1).lDisplayed = True
        MyBatiment.SaveBatiment()
        MyBatiment = Nothing
        Dim Demarrage As Type = GetType(Cls_Batiment).Assembly.GetType("PortalPlus.Mod_Demarrage")
        Demarrage.GetField("lOuvrirFichier", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, True)
        Demarrage.GetField("FichierDefaut", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Fichier)
        Try
            Programme.Appelle("DefaultBuilding")
        Finally
            Demarrage.GetField("lOuvrirFichier", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
        End Try
        Assert.Equal("B12", MyBatiment.InfoBatimentID)
        Assert.False(MyBatiment.IsNewBatiment)
        Programme.Formes.Frm_PortalPlus = Nothing
        Dim F As Frm_PortalPlus = Principale()
        Assert.EndsWith("Demarrage.pop - " & InfoPORTAL.Titre, F.Text)
        Assert.Equal(2, F.tab_PortalPlus.TabCount)
    End Sub

    ' Building > References: the texts typed reach the building; a chosen logo is copied into
    ' the program's folder, and removed again on OK after "remove".
    <Fact>
    Public Sub ReferencesRenseignentLeBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        Dim Logo As String = Path.Combine(Dossier(), "Logo.bmp")
        Using B As New Drawing.Bitmap(4, 4)
            B.Save(Logo, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Programme.QuandOuvert(Of Frm_References)(
            Sub(D)
                D.txt_InfoUtilisateur.Text = "Ingenieur"
                D.txt_InfoCommentaire.Text = "Essai"
                Programme.ChoisitFichier(Logo)
                D.btn_SelectLogo.PerformClick()
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_References.PerformClick()
        Assert.Equal("Ingenieur", MyBatiment.InfoUtilisateur)
        Assert.Equal("Essai", MyBatiment.InfoCommentaire)
        Assert.True(MyBatiment.IsModified)
        Assert.True(File.Exists(FilePORTAL.Logo))

        Programme.QuandOuvert(Of Frm_References)(
            Sub(D)
                Programme.QuandOuvert(Of Frm_MsgBoxYesNo)(Sub(M) M.btn_Yes.PerformClick())
                D.btn_RemoveLogo.PerformClick()
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_References.PerformClick()
        Assert.False(File.Exists(FilePORTAL.Logo))
    End Sub

    ' Building > Geometry: a column height, three frames, a span, engineer dimensions and a
    ' length unit chosen from the dialog reach the building (the apex ratio keeps no unit); a
    ' non-numeric length is refused and the stored length comes back.
    <Fact>
    Public Sub GeometrieChangeLeBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        Dim Longueur As Double = MyBatiment.Longueur
        Dim Unite As Integer = InfoUnit.indUnitLongueur
        Programme.QuandOuvert(Of Frm_Geometry)(
            Sub(D)
                D.ActiveControl = D.txt_TotalLength
                D.txt_TotalLength.Text = "abc"
                Assert.Equal("ERROR", D.txt_TotalLength.Tag)
                D.ActiveControl = D.txt_ColumnHeight
                Assert.Equal(GetStringWithUnit(Longueur, enu_TypeVariable.Longueur, False), D.txt_TotalLength.Text)
                D.txt_ColumnHeight.Text = "8"
                D.ActiveControl = D.txt_nbPortalFrames
                D.txt_nbPortalFrames.Text = "3"
                D.ActiveControl = D.grid_Spans
                D.rbtn_Engineer.PerformClick()
                D.grid_Spans.CurrentCell = D.grid_Spans(1, 0)
                D.grid_Spans.BeginEdit(True)
                D.grid_Spans.EditingControl.Text = "12"
                D.grid_Spans.EndEdit()
                Programme.QuandOuvert(Of Frm_Configuration)(
                    Sub(C)
                        C.cmb_LengthUnit.SelectedItem = "mm"
                        C.btn_OK.PerformClick()
                    End Sub)
                D.btn_Units.PerformClick()
                Assert.Equal("8000", D.txt_ColumnHeight.Text)
                Assert.Equal("0.5", D.grid_Spans(D.col_ApexRelativePos.Index, 0).Value)
                D.btn_OK.PerformClick()
            End Sub)
        Try
            F.mnu_Building_Geometry.PerformClick()
        Finally
            InfoUnit.indUnitLongueur = Unite
        End Try
        Assert.Equal(8, MyBatiment.HPoteaux)
        Assert.Equal(3, MyBatiment.nbPortiques)
        Assert.Equal(Longueur, MyBatiment.Longueur)
        Assert.Equal(enu_TypeOfDimensions.Engineer, MyBatiment.TypeDeDimensions)
        Assert.Equal(12, MyBatiment.Portiques(2).Poteaux(1).Position)
        Assert.True(MyBatiment.IsModified)
        ' A frame added at the end while the others keep their places.
        Programme.QuandOuvert(Of Frm_Geometry)(
            Sub(D)
                D.ActiveControl = D.txt_TotalLength
                D.txt_TotalLength.Text = GetStringWithUnit(Longueur * 1.5, enu_TypeVariable.Longueur, False)
                D.ActiveControl = D.txt_nbPortalFrames
                D.txt_nbPortalFrames.Text = "4"
                D.ActiveControl = D.txt_ColumnHeight
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_Geometry.PerformClick()
        Assert.Equal(4, MyBatiment.nbPortiques)
        Assert.Equal(Longueur, MyBatiment.Portiques(2).Position, 6)
    End Sub

    ' Building > Openings: an opening added on long wall 1 reaches the building; one wider than
    ' the wall is refused with a message and the dialog stays open.
    <Fact>
    Public Sub OuverturesRenseignentLeBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        Programme.QuandOuvert(Of Frm_OuverturesNew)(
            Sub(D)
                D.Btn_LongPan1.PerformClick()
                D.opt_Detaille.Checked = True
                D.btn_Ajouter.PerformClick()
                Dim Largeur As Control = D.Controls.Find("L_0", True)(0)
                Largeur.Text = "100"
                Dim Message = Programme.RepondMessage()
                D.btn_OK.PerformClick()
                Assert.Contains("Opening 1", Message())
                Assert.True(D.Visible)
                Largeur.Text = "3"
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_Opennings.PerformClick()
        With MyBatiment.Ouvertures(2)
            Assert.True(.lDetail)
            Assert.Equal(3, .Ouvertures(0).Largeur)
        End With
        Assert.True(MyBatiment.IsModified)
    End Sub

    ' Building > Parameters: a new partial factor reaches the building; a non-numeric one is
    ' refused and OK does not close the dialog. Leaving the French annex gives a_gr its plain
    ' Eurocode default.
    <Fact>
    Public Sub ParametresChangentLeBatiment()
        Dim F As Frm_PortalPlus = Nouveau()
        MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
        Programme.QuandOuvert(Of Frm_Parameters)(
            Sub(D)
                D.lst_Standards.SelectedIndex = enu_Reglements.Eurocode
                D.grid_Parameters.CurrentCell = D.grid_Parameters(2, 4)
                D.grid_Parameters.BeginEdit(True)
                D.grid_Parameters.EditingControl.Text = "abc"
                D.grid_Parameters.EndEdit()
                D.btn_OK.PerformClick()
                Assert.True(D.Visible)
                D.grid_Parameters.BeginEdit(True)
                D.grid_Parameters.EditingControl.Text = "1.4"
                D.grid_Parameters.EndEdit()
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_Parameters.PerformClick()
        Assert.Equal(1.4, MyBatiment.Parameters.GammaGSup)
        Assert.Equal(1.4715, MyBatiment.Seisme.agr(False))
    End Sub

    ' Options > Parameters edits the default parameters, written to the INI; answering No keeps
    ' the building's own.
    <Fact>
    Public Sub ParametresParDefautVontDansLeFichierINI()
        Dim F As Frm_PortalPlus = Nouveau()
        Dim Ancien As Double = MyBatiment.Parameters.GammaQ
        Dim Defauts As struc_Parameters = DefaultParameters
        Programme.QuandOuvert(Of Frm_Parameters)(
            Sub(D)
                D.grid_Parameters.CurrentCell = D.grid_Parameters(2, 6)
                D.grid_Parameters.BeginEdit(True)
                D.grid_Parameters.EditingControl.Text = "1.6"
                D.grid_Parameters.EndEdit()
                Programme.QuandOuvert(Of Frm_MsgBoxYesNo)(Sub(M) M.btn_No.PerformClick())
                D.btn_OK.PerformClick()
            End Sub)
        Try
            F.mnu_Options_Parameters.PerformClick()
            Assert.Equal(1.6, DefaultParameters.GammaQ)
            Assert.Equal(Ancien, MyBatiment.Parameters.GammaQ)
            Write_INIFile()
            Assert.Contains(File.ReadAllLines(FilePORTAL.INI), Function(l) l.StartsWith("D_QGAMMA") AndAlso l.EndsWith("1.6"))
        Finally
            DefaultParameters = Defauts
            Write_INIFile()
        End Try
    End Sub

    ' Building > Portal frames: frames ticked get tabs; opening a tab generates its load cases and
    ' combinations; a frame is copied onto another; close, close all and display all.
    <Fact>
    Public Sub PortiquesSelectionOngletCopieFermeture()
        Dim F As Frm_PortalPlus = Nouveau()
        Programme.QuandOuvert(Of Frm_SelectFrames)(
            Sub(D)
                D.grid_PortalFrames(D.col_Display.Index, 0).Value = True
                D.grid_PortalFrames(D.col_Display.Index, 2).Value = True
                D.btn_OK.PerformClick()
            End Sub)
        F.mnu_Building_PortalFrames.PerformClick()
        Assert.Equal(3, F.tab_PortalPlus.TabCount)
        F.tab_PortalPlus.SelectedIndex = 1
        With MyBatiment.Portiques(0)
            Assert.True(.lCasVentNeigeGeneres)
            Assert.True(.CasCharges.Count > 2)
            Assert.True(.CombinaisonsELU.Count > 0)
            .AssPiedsPoteaux(0).Type = enu_TypeAssemblage.Encastre
        End With

        Programme.QuandOuvert(Of Frm_MsgBoxYesNo)(Sub(M) M.btn_Yes.PerformClick())
        F.mnu_Frame_Copy.DropDownItems(0).PerformClick()
        Assert.Equal(enu_TypeAssemblage.Encastre, MyBatiment.Portiques(1).AssPiedsPoteaux(0).Type)
        Assert.True(MyBatiment.Portiques(1).lDisplayed)
        Assert.Equal(4, F.tab_PortalPlus.TabCount)

        F.mnu_Frame_Close.PerformClick()
        Assert.Equal(3, F.tab_PortalPlus.TabCount)
        F.mnu_Building_CloseAll.PerformClick()
        Assert.Equal(1, F.tab_PortalPlus.TabCount)
        Assert.False(MyBatiment.Portiques(0).lDisplayed)
        F.mnu_Building_AllFrames.PerformClick()
        Assert.Equal(MyBatiment.nbPortiques + 1, F.tab_PortalPlus.TabCount)
    End Sub
End Class
