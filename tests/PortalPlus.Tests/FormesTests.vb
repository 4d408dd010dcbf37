Imports PortalPlus
Imports System.Reflection
Imports System.Windows.Forms

' Every form of the program, built through its default instance, shown (its Load and
' GestionLangue run) and disposed, in the context the program's own openers give it.
Public Class FormesTests
    Private Erreur As Exception

    <Fact>
    Public Sub ChaqueFormeSOuvre()
        Programme.Demarre()
        MyBatiment = New Cls_Batiment
        Dim Intercepte As Threading.ThreadExceptionEventHandler = Sub(s, e) Erreur = e.Exception
        AddHandler Application.ThreadException, Intercepte
        ' A message box (e.g. a language key missing) is closed and fails the form that showed it.
        Dim Boites As New Timer With {.Interval = 50}
        AddHandler Boites.Tick, Sub()
                                    For Each B As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                        Erreur = New Exception("Message box: " & CStr(B.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(B)))
                                        B.Close()
                                    Next
                                End Sub
        Boites.Start()
        Try
            ' Start-up, before the main window.
            Montre("Frm_Warning")
            Montre("Frm_SplashScreen")
            ' The main window stays open; showing all frames selects frame 1's tab (iPortiqueEnCours).
            Dim Principale As Frm_PortalPlus = Montre("Frm_PortalPlus", lGarde:=True)
            Principale.mnu_Building_AllFrames.PerformClick()
            Assert.Equal(0, iPortiqueEnCours)
            ' Building and options menus.
            For Each Nom As String In {"Frm_References", "Frm_Geometry", "Frm_Ouvertures", "Frm_OuverturesNew", "Frm_SelectFrames",
                                       "Frm_Parameters", "Frm_MeteoVentGeneral", "Frm_MeteoVentNewGeneral", "Frm_MeteoNeigeGeneral",
                                       "Frm_Earthquake", "Frm_PRSCatalogue", "Frm_Configuration", "Frm_ExportPEP", "Frm_Updates",
                                       "Frm_ModeExpert", "Frm_MsgBoxYesNo", "Frm_MsgBoxYesNoCancel"}
                Montre(Nom)
            Next
            Montre("frm_NewSeriePRS", "ADD")
            Montre("frm_NewProfilePRS", "ADD;" & CataloguePRS.Keys.First)
            ' Frame menus and the dialogs they open, on the current frame.
            For Each Nom As String In {"Frm_FloorBeam", "Frm_Haunches", "Frm_Supports", "Frm_Loads",
                                       "Frm_LateralRestraint", "Frm_LoadCases", "Frm_Compatibility", "Frm_Combinations",
                                       "Frm_NoteCalculPerso", "Frm_DisplayedLoadCases"}
                Montre(Nom)
            Next
            Montre("Frm_DisplayedCombinations", "ULS")
            Montre("Frm_Selection", "PERSO")
            ' The section editor reads the access code that Frm_Sections puts in its Tag before ShowDialog:
            ' it is opened (and closed) from Frm_Sections' Modify button.
            Dim Sections As Frm_Sections = Montre("Frm_Sections", lGarde:=True)
            Sections.grid_Sections.CurrentCell = Sections.grid_Sections(Sections.col_Section.Index, 0)
            Programme.QuandOuvert(Of Frm_SectionNew)(Sub(S) S.Close())
            Sections.btn_Modify.PerformClick()
            Verifie("Frm_SectionNew")
            Sections.Dispose()
            ' The note window shows the note the calculation sheet command makes.
            EDITENOTECALCUL(False, iPortiqueEnCours)
            Montre("Frm_NoteCalcul")
            ' Frm_Test is left out: no code opens it, and its Load reads map files
            ' (Cartographie.dgp, InfoGeo.dbb) that are not part of the installation.
            ' Back on the building tab, no frame stays current once the window is gone.
            Principale.tab_PortalPlus.SelectedIndex = 0
            Principale.Dispose()
        Finally
            Boites.Dispose()
            RemoveHandler Application.ThreadException, Intercepte
        End Try
    End Sub

    ' Builds the default instance of form Nom (Tag set as its opener sets it), shows it, lets its
    ' events run and disposes it unless lGarde; fails with the form's name.
    Private Function Montre(ByVal Nom As String, Optional ByVal Tag As String = Nothing, Optional ByVal lGarde As Boolean = False) As Form
        Dim F As Form = Nothing
        Try
            F = CType(Formes.GetType().GetProperty(Nom).GetValue(Formes), Form)
            If Tag IsNot Nothing Then F.Tag = Tag
            F.Show()
            Application.DoEvents()
        Catch ex As Exception
            Erreur = ex
        End Try
        Verifie(Nom)
        If Not lGarde Then F.Dispose()
        Return F
    End Function

    Private Sub Verifie(ByVal Nom As String)
        If Erreur IsNot Nothing Then Throw New Xunit.Sdk.XunitException(Nom & ": " & Erreur.ToString())
    End Sub
End Class
