Imports PortalPlus
Imports System.Reflection
Imports System.Windows.Forms

' The frame jobs, run from the main window's menu commands on frame 1 of a new building.
Public Class PortiqueTests
    Implements IDisposable

    ' No frame stays current after a test, as at start-up: the main window's Load, when a later
    ' test shows it, reads the current frame's combinations. A main window left open on a frame's
    ' tab goes back to the building first, or its next paint would draw no frame.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each P As Frm_PortalPlus In Application.OpenForms.OfType(Of Frm_PortalPlus)().ToList()
            P.tab_PortalPlus.SelectedIndex = 0
        Next
        iPortiqueEnCours = -1
    End Sub

    ' Frame 1 of a new building, made current as selecting its tab does.
    Private Shared Sub OuvrePortique()
        Programme.Demarre()
        MyBatiment = New Cls_Batiment
        iPortiqueEnCours = 0
        With MyBatiment
            .Portiques(0).lDisplayed = True
            .Portiques(0).Initialise_CasCharges()
            .Portiques(0).lCasVentNeigeGeneres = True
            .Initialise_CasChargesVent(0)
            .Initialise_CasChargesNeige(0)
            .Initialise_CasChargesNeigeExceptionnelle(0)
            .Initialise_CasChargesSeisme(0)
            .Portiques(0).lCombinaisonsGenerees = True
            .Portiques(0).GenererAutoCombinaisons(.Parameters, .Seisme)
        End With
    End Sub

    ' Picks a steel grade in the section dialog's steel grid.
    Private Shared Sub Nuance(ByVal S As Frm_SectionNew, ByVal Grade As String)
        S.grid_Steel.ClearSelection()
        S.grid_Steel.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells(S.col_Steel_Grade.Index).Value) = Grade).Selected = True
    End Sub

    ' Row Ligne of the sections grid gets what Choix picks in the section dialog.
    Private Shared Sub ModifieSection(ByVal F As Frm_Sections, ByVal Ligne As Integer, ByVal Choix As Action(Of Frm_SectionNew))
        F.grid_Sections.CurrentCell = F.grid_Sections(F.col_Section.Index, Ligne)
        Programme.QuandOuvert(Of Frm_SectionNew)(Sub(S)
                                                     Choix(S)
                                                     S.btn_OK.PerformClick()
                                                 End Sub)
        F.btn_Modify.PerformClick()
    End Sub

    ' Floor beam in span 1: the frame gets it and its columns a restraint under it. A level above
    ' the columns is refused in the grid; the level then typed (2.5) is taken. Its SLS deflection
    ' under the variable actions alone is less than under the whole combination.
    <Fact>
    Public Sub FloorBeam()
        Programme.OuvrePortiqueA()
        Dim Erreur As String = Nothing
        Programme.QuandOuvert(Of Frm_FloorBeam)(Sub(F)
                                                    CType(F.grid_Spans.Controls("cmb_Element_0"), ComboBox).SelectedIndex = enu_ElementEnTravee.PoutrePlancher
                                                    Saisit(F.grid_Spans, 2, 0, "99")
                                                    Erreur = F.grid_Spans(2, 0).ErrorText
                                                    Saisit(F.grid_Spans, 2, 0, GetStringWithUnit(2.5, enu_TypeVariable.Longueur, False))
                                                    F.btn_OK.PerformClick()
                                                End Sub)
        Formes.Frm_PortalPlus.mnu_Frame_FloorBeam.PerformClick()
        With MyBatiment.Portiques(0)
            Assert.Equal(enu_ElementEnTravee.PoutrePlancher, .ElementEnTravee(0))
            Assert.Equal(1, .nbPoutresPlancher)
            Assert.NotEmpty(Erreur)
            Assert.Equal(2.5, .PoutresPlancher(0).Position)
            Assert.Contains(.Poteaux(0).Maintiens, Function(M) Math.Abs(M.Position - (.PoutresPlancher(0).Position - .PoutresPlancher(0).Section.H / 2)) < 0.001)
            Dim Message As Func(Of String) = Programme.RepondMessage()
            Formes.Frm_PortalPlus.mnu_Frame_Calculation.PerformClick()
            Assert.Equal("Analysis completed !", Message())
            Assert.True(Math.Abs(.PoutresPlancher(0).w3max.Valeur) < Math.Abs(.PoutresPlancher(0).u_wmax.Valeur))
        End With
    End Sub

    ' Column 1 gets an HEA 300 from the database, copied to the other outer column. S235 is refused
    ' in this edition (OK disabled); S355 is taken.
    <Fact>
    Public Sub Sections()
        OuvrePortique()
        Programme.QuandOuvert(Of Frm_Sections)(
            Sub(F)
                ModifieSection(F, 0, Sub(S)
                                         S.lst_Rolled_Serie.SelectedItem = "HEA"
                                         S.lst_Rolled_Profiles.SelectedItem = "HEA 300"
                                         Nuance(S, "S235")
                                         Assert.False(S.btn_OK.Enabled)
                                         Nuance(S, "S355")
                                     End Sub)
                Programme.QuandOuvert(Of Frm_Selection)(Sub(S)
                                                            S.btn_SelectAll.PerformClick()
                                                            S.btn_OK.PerformClick()
                                                        End Sub)
                F.btn_Copy.PerformClick()
                F.btn_OK.PerformClick()
            End Sub)
        Formes.Frm_PortalPlus.mnu_Frame_Sections.PerformClick()
        For Each Poteau As Cls_Element In {MyBatiment.Portiques(0).Poteaux(0), MyBatiment.Portiques(0).Poteaux(2)}
            Assert.Equal("HEA 300", Poteau.Section.Etiquette)
            Assert.Equal("S355", Poteau.Section.AcierNew.Nuance)
        Next
    End Sub

    ' Welded profiles (an expert's choice): column 1 from the PRS catalogue; rafter 1 by dimensions
    ' with an imposed fy, its partner rafter following and the building keeping the dimensioned
    ' profile. A flange thickness out of limits disables Add.
    <Fact>
    Public Sub SectionsSoudees()
        OuvrePortique()
        InfoPORTAL.lExpert = True
        Try
            Programme.QuandOuvert(Of Frm_Sections)(
                Sub(F)
                    ModifieSection(F, 0, Sub(S)
                                             S.lst_TypeOfProfile.SelectedIndex = enu_TypeOfProfile.Welded_Catalogue
                                             S.lst_PRSCatalogue_Serie.SelectedItem = "PRS"
                                             S.lst_PRSCatalogue_Profile.SelectedItem = "PRS 600x250"
                                         End Sub)
                    ModifieSection(F, MyBatiment.nbTravees + 1, Sub(S)
                                                                    S.lst_TypeOfProfile.SelectedIndex = enu_TypeOfProfile.Welded_Dimensions
                                                                    S.txt_PRSDimensions_Tf.Text = "999"
                                                                    Assert.False(S.btn_PRSDimensions_Add.Enabled)
                                                                    S.txt_PRSDimensions_Tf.Text = "16"
                                                                    S.txt_PRSDimensions_Hw.Text = "500"
                                                                    S.btn_PRSDimensions_Add.PerformClick()
                                                                    S.chk_FyImposed.Checked = True
                                                                    S.txt_fy.Text = "300"
                                                                End Sub)
                    F.btn_OK.PerformClick()
                End Sub)
            Formes.Frm_PortalPlus.mnu_Frame_Sections.PerformClick()
        Finally
            InfoPORTAL.lExpert = False
        End Try
        For Each Poutre As Cls_Element In {MyBatiment.Portiques(0).Poutres(0), MyBatiment.Portiques(0).Poutres(1)}
            Assert.Equal("PRS 500x200x16x6x0", Poutre.Section.Etiquette)
            Assert.Equal(enu_TypeOfProfile.Welded_Dimensions, Poutre.Section.TypeOfProfile)
            Assert.Equal(300000000.0, Poutre.Section.LimiteFy)
        Next
        Assert.True(MyBatiment.CataloguePRSDimensions.ContainsKey("PRS 500x200x16x6x0"))
        Assert.Equal(enu_TypeOfProfile.Welded_Catalogue, MyBatiment.Portiques(0).Poteaux(0).Section.TypeOfProfile)
        Assert.Equal(0.6, MyBatiment.Portiques(0).Poteaux(0).Section.H, 6)
    End Sub

    ' Options > Catalog in the edition that PortalPlus.bin = 1001 selects: a new series with one
    ' profile, then the profile and the series modified, saved to PRS.TXT and read back. A series
    ' name already in the catalogue is refused.
    <Fact>
    Public Sub CataloguePRS()
        Programme.Demarre()
        VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK
        Dim Message As Func(Of String) = Nothing
        Try
            Programme.QuandOuvert(Of Frm_PRSCatalogue)(
                Sub(F)
                    Programme.QuandOuvert(Of frm_NewSeriePRS)(Sub(S)
                                                                  Message = Programme.RepondMessage()
                                                                  S.txt_Name.Text = "PRS"
                                                                  Assert.False(S.btn_OK.Enabled)
                                                                  S.txt_Name.Text = "PRS TEST"
                                                                  S.btn_OK.PerformClick()
                                                              End Sub)
                    F.btn_Series_Add.PerformClick()
                    Programme.QuandOuvert(Of frm_NewProfilePRS)(Sub(P)
                                                                    P.txt_Name.Text = "PRS 700x300"
                                                                    P.txt_H.Text = "700"
                                                                    P.txt_Bf.Text = "300"
                                                                    P.btn_OK.PerformClick()
                                                                End Sub)
                    F.btn_Profiles_Add.PerformClick()
                    Programme.QuandOuvert(Of frm_NewProfilePRS)(Sub(P)
                                                                    P.txt_Tw.Text = "12"
                                                                    P.btn_OK.PerformClick()
                                                                End Sub)
                    F.btn_Profiles_Modify.PerformClick()
                    Programme.QuandOuvert(Of frm_NewSeriePRS)(Sub(S)
                                                                  S.txt_Description.Text = "Test series"
                                                                  S.btn_OK.PerformClick()
                                                              End Sub)
                    F.btn_Series_Modify.PerformClick()
                    Programme.QuandOuvert(Of Frm_MsgBoxYesNoCancel)(Sub(M) M.btn_Yes.PerformClick())
                    F.btn_OK.PerformClick()
                End Sub)
            Formes.Frm_PortalPlus.mnu_Options_Catalog.PerformClick()
        Finally
            VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor
        End Try
        Assert.Contains("exists already", Message())
        Global.PortalPlus.CataloguePRS.Clear()
        InitialiseCataloguePRS(FilePORTAL.PRS)
        With Global.PortalPlus.CataloguePRS("PRS TEST")
            Assert.Equal("Test series", .Description)
            Assert.Equal(0.7, .PRS("PRS 700x300").H, 6)
            Assert.Equal(0.3, .PRS("PRS 700x300").Bf, 6)
            Assert.Equal(0.012, .PRS("PRS 700x300").Tw, 6)
        End With
    End Sub

    ' Eaves haunch 1 made 2.5 m long. A length over a quarter of the span is refused and disables
    ' OK until it is corrected.
    <Fact>
    Public Sub Haunches()
        OuvrePortique()
        Programme.QuandOuvert(Of Frm_Haunches)(Sub(F)
                                                   Saisit(F.grid_Haunches, F.col_Length.Index, 0, GetStringWithUnit(10.0, enu_TypeVariable.Longueur, False))
                                                   Assert.NotEmpty(F.grid_Haunches(F.col_Length.Index, 0).ErrorText)
                                                   Assert.False(F.btn_OK.Enabled)
                                                   Saisit(F.grid_Haunches, F.col_Length.Index, 0, GetStringWithUnit(2.5, enu_TypeVariable.Longueur, False))
                                                   Assert.True(F.btn_OK.Enabled)
                                                   F.btn_OK.PerformClick()
                                               End Sub)
        Formes.Frm_PortalPlus.mnu_Frame_Hauches.PerformClick()
        Assert.Equal(2.5, MyBatiment.Portiques(0).Jarrets(0).Lh, 6)
    End Sub

    ' Chooses a type in one of the supports form's combo boxes as its user would.
    Private Shared Sub Choisit(ByVal F As Frm_Supports, ByVal Grille As DataGridView, ByVal Nom As String, ByVal Type As enu_TypeAssemblage)
        Dim Liste As ComboBox = CType(Grille.Controls(Nom), ComboBox)
        Dim Drapeaux As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Frm_Supports).GetMethod("cmb_DropDown", Drapeaux).Invoke(F, {Liste, EventArgs.Empty})
        Liste.SelectedIndex = Type
        GetType(Frm_Supports).GetMethod("cmb_DropDownClosed", Drapeaux).Invoke(F, {Liste, EventArgs.Empty})
    End Sub

    ' Support 1 made a spring of 5000 (force x length / rad) and the apex connection of span 1
    ' pinned. A stiffness that is not a number is refused and disables OK.
    <Fact>
    Public Sub Supports()
        OuvrePortique()
        Programme.QuandOuvert(Of Frm_Supports)(Sub(F)
                                                   Choisit(F, F.grid_Supports, "cmb_Support_0", enu_TypeAssemblage.Ressort)
                                                   Saisit(F.grid_Supports, F.col_SupportStiffness.Index, 0, "abc")
                                                   Assert.False(F.btn_OK.Enabled)
                                                   Saisit(F.grid_Supports, F.col_SupportStiffness.Index, 0, "5000")
                                                   Choisit(F, F.grid_Connections, "cmb_Connection_1", enu_TypeAssemblage.Articule)
                                                   F.btn_OK.PerformClick()
                                               End Sub)
        Formes.Frm_PortalPlus.mnu_Frame_SupportsandConnections.PerformClick()
        With MyBatiment.Portiques(0)
            Assert.Equal(enu_TypeAssemblage.Ressort, .AssPiedsPoteaux(0).Type)
            Assert.Equal(5000 * kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur), .AssPiedsPoteaux(0).Rigidite, 6)
            Assert.Equal(enu_TypeAssemblage.Articule, .AssFaitage(0).Type)
        End With
    End Sub

    ' A welded column with an imposed fy (an expert's choice), a longer haunch, a spring support
    ' and a pinned apex are kept by a save and reopen.
    <Fact>
    Public Sub SauveEtRouvre()
        OuvrePortique()
        Dim Soude As New cls_Section("PRS", "PRS 500x200x16x6x0", 0.532, 0.2, 0.016, 0.006, 0)
        Soude.AcierNew.lUser = True
        Soude.AcierNew.FyImpose = 300
        MyBatiment.CataloguePRSDimensions.Add(Soude.Etiquette, Soude)
        With MyBatiment.Portiques(0)
            .Poteaux(0).Section = New cls_Section(Soude)
            .Jarrets(0).Lh = 2.5
            .AssPiedsPoteaux(0).Type = enu_TypeAssemblage.Ressort
            .AssPiedsPoteaux(0).Rigidite = 5000000.0
            .AssFaitage(0).Type = enu_TypeAssemblage.Articule
        End With
        MyBatiment(0) = True
        MyBatiment.FileName = Path.Combine(Path.GetTempPath(), "PortiqueTests.pop")
        MyBatiment.SaveBatiment()
        Dim Relu As New Cls_Batiment, lOK As Boolean
        InfoPORTAL.lExpert = True
        Try
            Relu.OpenBatiment(MyBatiment.FileName, lOK, False)
        Finally
            InfoPORTAL.lExpert = False
        End Try
        Assert.True(lOK)
        With Relu.Portiques(0)
            Assert.Equal(enu_TypeOfProfile.Welded_Dimensions, .Poteaux(0).Section.TypeOfProfile)
            Assert.Equal("PRS 500x200x16x6x0", .Poteaux(0).Section.Etiquette)
            Assert.Equal(300000000.0, .Poteaux(0).Section.LimiteFy)
            Assert.True(Relu.CataloguePRSDimensions.ContainsKey("PRS 500x200x16x6x0"))
            Assert.Equal(2.5, .Jarrets(0).Lh, 6)
            Assert.Equal(enu_TypeAssemblage.Ressort, .AssPiedsPoteaux(0).Type)
            Assert.Equal(5000000.0, .AssPiedsPoteaux(0).Rigidite, 6)
            Assert.Equal(enu_TypeAssemblage.Articule, .AssFaitage(0).Type)
        End With
    End Sub
End Class
