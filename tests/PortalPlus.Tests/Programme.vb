Imports System.Reflection
Imports System.Windows.Forms
Imports PortalPlus
Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("PortalPlus.Tests.OrdreDesClasses", "PortalPlus.Tests")>

' Starts the program's own environment once per test run, as Sub Main does in interactive mode:
' versions, folders, databases, INI, language messages and the default building.
Friend Module Programme
    Private lDemarre As Boolean

    ' The program's default form instances (Frm_X as the program itself names them).
    Public ReadOnly Property Formes As Global.PortalPlus.My.MyProject.MyForms
        Get
            Return Global.PortalPlus.My.MyProject.Forms
        End Get
    End Property

    Public Sub Demarre()
        If lDemarre Then Exit Sub
        lDemarre = True
        ' The INI that a first run's configuration dialog writes, saying not to check for updates.
        Dim Config As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PortalPlus", "Config136")
        Directory.CreateDirectory(Config)
        File.WriteAllLines(Path.Combine(Config, "PortalPlus.INI"), {"LANGUAGE = EN", "HELPLANGUAGE = EN", "S_LANGUAGE = EN", "WEBVERSION = NO", "WEBSECTION = NO"})
        Appelle("InitialiseVersions")
        ModeExecution = enu_ModeExecution.Normal
        Appelle("Initialise_PORTALPlus")
    End Sub

    ' Calls a private procedure of the start-up module.
    Public Sub Appelle(ByVal Nom As String)
        GetType(Cls_Batiment).Assembly.GetType("PortalPlus.Mod_Demarrage").GetMethod(Nom, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    ' Runs Action on the first shown form of type T (a modal dialog, a message box) as its user
    ' would, from the message loop of the dialog that waits for it. Message boxes are forms
    ' whose type is named "MessageBoxForm" under Mono: Nom selects a form by its type name.
    Public Sub QuandOuvert(Of T As Form)(ByVal Action As Action(Of T), Optional ByVal Nom As String = Nothing)
        Dim Minuteur As New Timer With {.Interval = 50}
        AddHandler Minuteur.Tick,
            Sub()
                Dim F As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (Nom Is Nothing OrElse x.GetType().Name = Nom))
                If F Is Nothing Then Exit Sub
                Minuteur.Stop()
                Minuteur.Dispose()
                Action(F)
            End Sub
        Minuteur.Start()
    End Sub

    ' Closes the next message box as its user would and gives back its text.
    Public Function RepondMessage() As Func(Of String)
        Dim Texte As String = Nothing
        QuandOuvert(Of Form)(Sub(F)
                                 Texte = CStr(F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
                                 F.Close()
                             End Sub, "MessageBoxForm")
        Return Function() Texte
    End Function

    ' The common dialog (file, page setup) that a form of type "DialogForm" shows under Mono.
    Public Function Dialogue(ByVal D As Form) As Object
        Return D.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(D)
    End Function

    ' Answers the next file dialog (open or save) with the full path Nom, as its user would type it.
    Public Sub ChoisitFichier(ByVal Nom As String)
        QuandOuvert(Of Form)(
            Sub(D)
                Dim Fichiers As Object = Dialogue(D)
                CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fichiers), ComboBox).Text = Nom
                CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fichiers), Button).PerformClick()
            End Sub, "DialogForm")
    End Sub

    ' Types Texte into a cell of a grid, as the user does, through the grid's edit control.
    Public Sub Saisit(ByVal G As DataGridView, ByVal Col As Integer, ByVal Ligne As Integer, ByVal Texte As String)
        G.CurrentCell = G(Col, Ligne)
        G.BeginEdit(True)
        G.EditingControl.Text = Texte
        G.EndEdit()
    End Sub

    ' Clicks the check box of a grid cell.
    Public Sub Clique(ByVal G As DataGridView, ByVal Col As Integer, ByVal Ligne As Integer)
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(G, {New DataGridViewCellEventArgs(Col, Ligne)})
    End Sub

    ' Opens with File > Open, as its user would, a copy of tests/data/batch.pop put at the full path Fichier.
    Public Sub OuvreCopie(ByVal F As Frm_PortalPlus, ByVal Fichier As String)
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Programme).Assembly.Location), "data", "batch.pop"), Fichier, True)
        ChoisitFichier(Fichier)
        F.mnu_File_Open.PerformClick()
    End Sub

    ' The main window on a new building (set up by Prepare) with frame A's tab open, as the
    ' program opens it: the tab change generates its load cases and combinations.
    Public Function OuvrePortiqueA(Optional ByVal Prepare As Action(Of Cls_Batiment) = Nothing) As Frm_PortalPlus
        Demarre()
        MyBatiment = New Cls_Batiment
        If Prepare IsNot Nothing Then Prepare(MyBatiment)
        MyBatiment.Portiques(0).lDisplayed = True
        Dim F As Frm_PortalPlus = Formes.Frm_PortalPlus
        If Not F.Visible Then F.Show()
        F.MAJ_OngletsPortiques()
        F.tab_PortalPlus.SelectedIndex = 0
        F.tab_PortalPlus.SelectedIndex = 1
        Return F
    End Function
End Module

' Runs the test classes in the order of their names, the same on every machine and run (xunit
' orders them at random): the classes share the program's one process and its state.
Public Class OrdreDesClasses
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal Collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return Collections.OrderBy(Function(C) C.DisplayName, StringComparer.Ordinal)
    End Function
End Class
