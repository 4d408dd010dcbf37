Imports PortalPlus
Imports System.Reflection
Imports System.Windows.Forms

' Jobs 23 to 26: lateral restraints, loads, load cases and combinations, each from its Frame menu
' command in the main window, with frame A's tab selected, through the program's own dialogs.
Public Class ChargesTests

    ' A new building in the main window, frame A's tab selected as the user opens it.
    Private Shared Function Principale() As Frm_PortalPlus
        Programme.Demarre()
        ' As at start-up, no frame is current until its tab is selected.
        iPortiqueEnCours = -1
        MyBatiment = New Cls_Batiment
        MyBatiment.Portiques(0).lDisplayed = True
        Dim F As Frm_PortalPlus = Programme.Formes.Frm_PortalPlus
        F.Show()
        F.MAJ_OngletsPortiques()
        Return F
    End Function

    ' Left column: a restraint added at mid-height, its outer flange freed, then copied to the
    ' right column.
    Private Shared Sub PoseMaintien(ByVal F As Frm_PortalPlus)
        Programme.QuandOuvert(Of Frm_LateralRestraint)(Sub(R)
                                                              R.btn_Add.PerformClick()
                                                              Clique(R.grid_Restraints, 2, 1)
                                                              Programme.QuandOuvert(Of Frm_Selection)(Sub(S) S.btn_OK.PerformClick())
                                                              R.btn_Copy.PerformClick()
                                                              R.btn_OK.PerformClick()
                                                          End Sub)
        F.mnu_Frame_LateralRestraints.PerformClick()
    End Sub

    ' A user load case Q1 "Crane": 20 kN on the left column, copied to the right one, and a
    ' distributed load on the first rafter.
    Private Shared Sub PoseCharges(ByVal F As Frm_PortalPlus)
        Programme.QuandOuvert(Of Frm_Loads)(Sub(R)
                                                   R.btn_LoadCase_Add.PerformClick()
                                                   Saisit(R.grid_LoadCases, R.col_LoadCase_Description.Index, 1, "Crane")
                                                   R.btn_ConLoads_Add.PerformClick()
                                                   Saisit(R.grid_ConLoads, R.col_ConLoads_Fh.Index, 0, "-20")
                                                   Programme.QuandOuvert(Of Frm_Selection)(Sub(S) S.btn_OK.PerformClick())
                                                   R.btn_ConLoads_Copy.PerformClick()
                                                   R.cmb_Elements.SelectedIndex = 3
                                                   R.btn_DisLoads_Add.PerformClick()
                                                   Saisit(R.grid_DisLoads, R.col_DisLoads_qv1.Index, 0, "-3")
                                                   R.btn_OK.PerformClick()
                                               End Sub)
        F.mnu_Frame_Loads.PerformClick()
    End Sub

    ' A user ULS combination G + 1.5 x (second case), another added and removed, ULS001 switched
    ' off by a click on its header, and every SLS combination deactivated.
    Private Shared Sub PoseCombinaison(ByVal F As Frm_PortalPlus)
        Programme.QuandOuvert(Of Frm_Combinations)(Sub(R)
                                                          R.btn_Add.PerformClick()
                                                          Saisit(R.grid_ULS, R.grid_ULS.ColumnCount - 1, 1, "1.5")
                                                          R.btn_Add.PerformClick()
                                                          R.grid_ULS.CurrentCell = R.grid_ULS(R.grid_ULS.ColumnCount - 1, 0)
                                                          Programme.QuandOuvert(Of Frm_MsgBoxYesNo)(Sub(M) M.btn_Yes.PerformClick())
                                                          R.btn_Remove.PerformClick()
                                                          GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(R.grid_ULS, {New DataGridViewCellMouseEventArgs(R.col_ULS_LoadCase.Index + 1, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
                                                          R.tab_LimitStates.SelectedIndex = 1
                                                          R.btn_DeactiveAll.PerformClick()
                                                          R.btn_OK.PerformClick()
                                                      End Sub)
        F.mnu_Frame_Combinations.PerformClick()
    End Sub

    ' The copy to the right column mirrors the flange: the inner flange of the left column is the
    ' outer one of the right column.
    <Fact>
    Public Sub MaintiensLateraux()
        PoseMaintien(Principale())
        With MyBatiment.Portiques(0)
            Assert.Equal(3, .Poteaux(0).Maintiens.Count)
            Assert.Equal(.Poteaux(0).Maintiens(2).Position / 2, .Poteaux(0).Maintiens(1).Position, 6)
            Assert.Equal(enu_TypeMaintien.SemelleInf, .Poteaux(0).Maintiens(1).Type)
            Assert.Equal(enu_TypeMaintien.SemelleSup, .Poteaux(2).Maintiens(1).Type)
            Assert.Equal(2, .Poteaux(1).Maintiens.Count)
            Assert.True(.lModified)
        End With
    End Sub

    ' A restraint too close to the column foot is refused: OK is disabled. The next keystroke
    ' in the grid replaces the rejected text, then a valid position is typed and kept by OK.
    <Fact>
    Public Sub MaintienTropProcheRefuse()
        Dim F As Frm_PortalPlus = Principale()
        Dim Erreur As String = Nothing, OK As Boolean, Texte As String = Nothing
        Programme.QuandOuvert(Of Frm_LateralRestraint)(Sub(R)
                                                              R.btn_Add.PerformClick()
                                                              Saisit(R.grid_Restraints, 1, 1, "0.01")
                                                              Erreur = R.grid_Restraints(1, 1).ErrorText
                                                              OK = R.btn_OK.Enabled
                                                              R.grid_Restraints.BeginEdit(True)
                                                              Texte = CStr(R.grid_Restraints(1, 1).Value)
                                                              Saisit(R.grid_Restraints, 1, 1, "2")
                                                              R.btn_OK.PerformClick()
                                                          End Sub)
        F.mnu_Frame_LateralRestraints.PerformClick()
        Assert.StartsWith("Value out of limits", Erreur)
        Assert.False(OK)
        Assert.NotEqual("0.01", Texte)
        Assert.Equal(2, MyBatiment.Portiques(0).Poteaux(0).Maintiens(1).Position, 6)
    End Sub

    <Fact>
    Public Sub Charges()
        Dim F As Frm_PortalPlus = Principale()
        PoseCharges(F)
        With MyBatiment.Portiques(0)
            Assert.Equal("Q1", .CasCharges(1).Notation)
            Assert.Equal("Crane", .CasCharges(1).Description)
            Assert.Equal(-20000, .Poteaux(0).ChargesConcentrees.Single().Fh, 6)
            Assert.Equal(20000, .Poteaux(2).ChargesConcentrees.Single().Fh, 6)
            Assert.Equal(1, .Poutres(0).ChargesReparties.Last().iCasDeCharges)
            Assert.Equal(-3000, .Poutres(0).ChargesReparties.Last().qv1, 6)
        End With
        ' The main window lists the user load cases again, Q1 included.
        Assert.Equal(2, F.cmb_LoadCase.Items.Count)
    End Sub

    ' A notation already used is marked on its cell and OK keeps the dialog open.
    <Fact>
    Public Sub NotationDejaPriseRefusee()
        Dim F As Frm_PortalPlus = Principale()
        Dim Erreur As String = Nothing, Ouvert As Boolean
        Programme.QuandOuvert(Of Frm_Loads)(Sub(R)
                                                   R.btn_LoadCase_Add.PerformClick()
                                                   Saisit(R.grid_LoadCases, R.col_LoadCase_Notation.Index, 1, "G")
                                                   Erreur = R.grid_LoadCases(R.col_LoadCase_Notation.Index, 1).ErrorText
                                                   R.btn_OK.PerformClick()
                                                   Ouvert = R.Visible
                                                   R.btn_Cancel.PerformClick()
                                               End Sub)
        F.mnu_Frame_Loads.PerformClick()
        Assert.Equal("This notation already exists.", Erreur)
        Assert.True(Ouvert)
        Assert.Equal(Enu_TypeCasCharges.Vent, MyBatiment.Portiques(0).CasCharges(1).Type)
    End Sub

    ' W2 taken out of the combinations, W1 and S1 made incompatible; the permanent loads cannot
    ' be taken out.
    <Fact>
    Public Sub CasDeCharges()
        Dim F As Frm_PortalPlus = Principale()
        Dim S1 As Integer = MyBatiment.Portiques(0).CasCharges.FindIndex(Function(c) c.Notation = "S1")
        Programme.QuandOuvert(Of Frm_LoadCases)(Sub(R)
                                                       Clique(R.grid_LoadCases, R.col_Combined.Index, 0)
                                                       Clique(R.grid_LoadCases, R.col_Combined.Index, 2)
                                                       ' Rows and columns list the active cases only: W2 is gone.
                                                       Programme.QuandOuvert(Of Frm_Compatibility)(Sub(C)
                                                                                                       Clique(C.grid_LoadCases, C.col_LoadCase.Index + 2, S1 - 1)
                                                                                                       C.btn_OK.PerformClick()
                                                                                                   End Sub)
                                                       R.btn_Compatibility.PerformClick()
                                                       R.btn_OK.PerformClick()
                                                   End Sub)
        F.mnu_Frame_LoadCases.PerformClick()
        With MyBatiment.Portiques(0)
            Assert.True(.CasCharges(0).lActive)
            Assert.False(.CasCharges(2).lActive)
            Assert.True(.CasCharges(3).lActive)
            Assert.False(.CasCharges(1).CompatibleCases(S1))
            Assert.False(.CasCharges(S1).CompatibleCases(1))
            Assert.True(.CasCharges(S1).CompatibleCases(3))
            ' The automatic combinations are made again for the new set of cases.
            Assert.False(.lCombinaisonsGenerees)
        End With
    End Sub

    <Fact>
    Public Sub Combinaisons()
        Dim F As Frm_PortalPlus = Principale()
        Dim nELU As Integer = MyBatiment.Portiques(0).CombinaisonsELU.Count
        PoseCombinaison(F)
        With MyBatiment.Portiques(0)
            Assert.Equal(nELU + 1, .CombinaisonsELU.Count)
            Assert.False(.CombinaisonsELU.Last().lAutoCombination)
            Assert.Equal({1.0, 1.5, 0.0}, .CombinaisonsELU.Last().Coefficients.Take(3))
            Assert.False(.CombinaisonsELU(0).lActive)
            Assert.Equal(nELU, .nbCombinaisonsELU)
            Assert.Equal(0, .nbCombinaisonsELS)
        End With
    End Sub

    ' Two wind cases in one combination: told on typing, and OK refuses to close.
    <Fact>
    Public Sub CombinaisonDeuxVentsRefusee()
        Dim F As Frm_PortalPlus = Principale()
        Dim nELU As Integer = MyBatiment.Portiques(0).CombinaisonsELU.Count
        Dim Saisie, Fermeture As Func(Of String), Ouvert As Boolean
        Programme.QuandOuvert(Of Frm_Combinations)(Sub(R)
                                                          R.btn_Add.PerformClick()
                                                          Saisit(R.grid_ULS, R.grid_ULS.ColumnCount - 1, 1, "1.5")
                                                          Saisie = Programme.RepondMessage()
                                                          Saisit(R.grid_ULS, R.grid_ULS.ColumnCount - 1, 2, "1.5")
                                                          Fermeture = Programme.RepondMessage()
                                                          R.btn_OK.PerformClick()
                                                          Ouvert = R.Visible
                                                          R.btn_Cancel.PerformClick()
                                                      End Sub)
        F.mnu_Frame_Combinations.PerformClick()
        Assert.Equal("The combination is not correct.", Saisie())
        Assert.StartsWith("Check combinations : ", Fermeture())
        Assert.True(Ouvert)
        Assert.Equal(nELU, MyBatiment.Portiques(0).CombinaisonsELU.Count)
    End Sub

    ' Restraints, loads and combinations set through the dialogs come back from the saved file.
    <Fact>
    Public Sub EnregistreEtRouvre()
        Dim F As Frm_PortalPlus = Principale()
        PoseMaintien(F)
        PoseCharges(F)
        PoseCombinaison(F)
        Dim Fichier As String = Path.Combine(Path.GetTempPath(), "charges_roundtrip.pop")
        MyBatiment.FileName = Fichier
        MyBatiment.SaveBatiment()
        Dim lOK As Boolean, B As New Cls_Batiment
        B.OpenBatiment(Fichier, lOK, False)
        Assert.True(lOK)
        With B.Portiques(0)
            Assert.Equal(enu_TypeMaintien.SemelleSup, .Poteaux(2).Maintiens(1).Type)
            Assert.Equal("Crane", .CasCharges(1).Description)
            Assert.Equal(20000, .Poteaux(2).ChargesConcentrees.Single().Fh, 6)
            Assert.Equal(-3000, .Poutres(0).ChargesReparties.Last().qv1, 6)
            Assert.Equal(MyBatiment.Portiques(0).CombinaisonsELU.Count, .CombinaisonsELU.Count)
            Assert.Equal(1.5, .CombinaisonsELU.Last().Coefficients(1), 6)
            Assert.False(.CombinaisonsELU(0).lActive)
            Assert.Equal(0, .nbCombinaisonsELS)
        End With
    End Sub
End Class
