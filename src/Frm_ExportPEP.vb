' Dialog that exports the current frame to a .pep file for one elementary load case or one ULS or
' SLS combination, with a chosen analysis order and imperfection sign. On Load, GestionLangue must
' run before InitialiseWindow, because InitialiseWindow fills the combos from the Mots texts that
' GestionLangue replaces. Changing the result type refills the case list and enables or locks the
' analysis and imperfection controls. btn_Export_Click reads those selections and hands them to
' ExportPortique. Every method works on the frame MyBatiment.Portiques(iPortiqueEnCours).
Imports System.IO
Imports System.Windows.Forms
Public Class Frm_ExportPEP

    '*******************************************************************************************************
    '*                                 TYPES DE CONTRAINTE DANS LE LANGAGE
    Private Enum enu_Mots
        ''' <summary>
        ''' Each value is the index of its text in Mots.
        ''' </summary>
        Loadcase = 0
        ULSCombination = 1
        SLSCombination = 2
        Combination = 3
        ULS = 4
        SLS = 5
        NotValid = 6
        Name = 7
        WithGI = 8
        WithoutGI = 9
        File = 10
    End Enum
    ''' <summary>
    ''' Default English texts. GestionLangue overwrites them when the language file supplies each
    ''' key.
    ''' </summary>
    Private Mots() As String = {"Elementary load case", "ULS combination", "SLS combination", "Combination", "ULS", "SLS", _
                                "A filename cannot contain characters : \ / : * < > |", "Enter a name", "With", "Without", "File"}

    '*******************************************************************************************************
    '*                                            GESTION LANGUE
    Private Sub GestionLangue()
        Dim Vocabulaire As New Dictionary(Of String, String)
        ' Loads the "#FRMEXPORTPEP" block of the language file into Vocabulaire as key/text pairs.
        Dim LangueWindow As New cls_LinesOfFile(FilePORTAL.Langue, "#FRMEXPORTPEP")
        LangueWindow.CreationBloc(Vocabulaire)
        ' A missing key throws at its own line. Texts assigned before that line stay translated,
        ' later ones keep their defaults, and a message box names the language file.
        Try
            Me.Text = Vocabulaire("TITLE")
            Me.btn_Export.Text = Vocabulaire("EXPORT")
            Me.btn_Cancel.Text = Vocabulaire("CANCEL")
            Me.grp_Combination.Text = Vocabulaire("GRPCOMBINATION")
            Me.lbl_Type.Text = Vocabulaire("TYPE")
            Me.grp_Analysis.Text = Vocabulaire("GRPANALYSIS")
            Me.rbtn_1stOrder.Text = Vocabulaire("FIRSTORDER")
            Me.rbtn_2ndOrder.Text = Vocabulaire("SECONDORDER")
            Me.grp_Imperfection.Text = Vocabulaire("GRPIMPERFECTION")

            Mots(enu_Mots.Loadcase) = Vocabulaire("LOADCASE")
            Mots(enu_Mots.ULSCombination) = Vocabulaire("ULSCOMBINATION")
            Mots(enu_Mots.SLSCombination) = Vocabulaire("SLSCOMBINATION")
            Mots(enu_Mots.Combination) = Vocabulaire("COMBINATION")
            Mots(enu_Mots.ULS) = Vocabulaire("ULS")
            Mots(enu_Mots.SLS) = Vocabulaire("SLS")
            Mots(enu_Mots.NotValid) = Vocabulaire("NOTVALID")
            Mots(enu_Mots.Name) = Vocabulaire("NAME")
            Mots(enu_Mots.WithGI) = Vocabulaire("WITH")
            Mots(enu_Mots.WithoutGI) = Vocabulaire("WITHOUT")
            Mots(enu_Mots.File) = Vocabulaire("FILE")

        Catch ex As Exception
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")
        Finally
            Vocabulaire.Clear()
        End Try
    End Sub

    '*******************************************************************************************************
    '*                                    INITIALISATION FENETRE
    Private Sub InitialiseWindow()
        Me.cmb_Type.Items.Clear()

        ' Elementary load case is always at position 0. ULS and SLS appear only when the frame has
        ' such combinations, so a combo position is not a fixed type: it is mapped through
        ' IndexTypeResultats.
        Me.cmb_Type.Items.Add(Mots(enu_Mots.Loadcase))

        If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELU > 0 Then
            Me.cmb_Type.Items.Add(Mots(enu_Mots.ULS))
        End If
        If MyBatiment.Portiques(iPortiqueEnCours).nbCombinaisonsELS > 0 Then
            Me.cmb_Type.Items.Add(Mots(enu_Mots.SLS))
        End If

        ' Moving from -1 (after Clear) to 0 raises SelectedIndexChanged, which fills the case list
        ' for the first type.
        Me.cmb_Type.SelectedIndex = 0
        '------------
        Me.cmb_Imperfection.Items.Clear()
        ' The item position is cast straight to Enu_TypeImperfections in btn_Export_Click, so this
        ' order must match that enum.
        Me.cmb_Imperfection.Items.Add(Mots(enu_Mots.WithoutGI))
        Me.cmb_Imperfection.Items.Add(Mots(enu_Mots.WithGI) & " +ϕ")
        Me.cmb_Imperfection.Items.Add(Mots(enu_Mots.WithGI) & " -ϕ")
        Me.cmb_Imperfection.SelectedIndex = 0


    End Sub

    '*******************************************************************************************************
    '*                                    MENU LOAD
    Private Sub Frm_ExportPEP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GestionLangue()                 'Récupération du contenu de la fenêtre en fonction du langage
        InitialiseWindow()              'Initialisation éléments de la fenêtre
    End Sub

    Private Sub cmb_Type_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Type.SelectedIndexChanged
        Dim oPortique As Cls_Portique
        oPortique = MyBatiment.Portiques(iPortiqueEnCours)
        ' Converts the combo position into the result type, since absent ULS or SLS entries shift
        ' the positions.
        Select Case oPortique.IndexTypeResultats(Me.cmb_Type.SelectedIndex)
            Case Enu_TypeResultats.CasElementaire
                Me.lbl_Loadcase.Text = Mots(enu_Mots.Loadcase)
                Me.cmb_LoadCase.Items.Clear()
                ' Only active load cases are listed, so list positions can differ from positions
                ' in CasCharges.
                For iCasChg As Integer = 0 To oPortique.CasCharges.Count - 1
                    If oPortique.CasCharges(iCasChg).lActive = True Then
                        Me.cmb_LoadCase.Items.Add(oPortique.CasCharges(iCasChg).Notation)
                    End If
                Next
                ' Elementary cases are exported first order only. The 2nd-order option is
                ' unchecked and locked.
                Me.rbtn_1stOrder.Checked = True
                Me.rbtn_2ndOrder.Enabled = False
                Me.cmb_Imperfection.Enabled = True
            Case Enu_TypeResultats.ELU
                Me.lbl_Loadcase.Text = Mots(enu_Mots.Combination)
                Me.cmb_LoadCase.Items.Clear()
                For iCbn As Integer = 0 To oPortique.CombinaisonsELU.Count - 1
                    If oPortique.CombinaisonsELU(iCbn).lActive = True Then
                        ' Label is the ULS text plus iName padded to three digits, e.g. iName 7
                        ' gives "ULS007".
                        Me.cmb_LoadCase.Items.Add(Mots(enu_Mots.ULS) & Format(oPortique.CombinaisonsELU(iCbn).iName, "000"))
                    End If
                Next
                ' The current 1st/2nd-order choice is kept; second order is only reachable for
                ' ULS.
                Me.rbtn_2ndOrder.Enabled = True
                Me.cmb_Imperfection.Enabled = True
            Case Enu_TypeResultats.ELS
                Me.lbl_Loadcase.Text = Mots(enu_Mots.Combination)
                Me.cmb_LoadCase.Items.Clear()
                For iCbn As Integer = 0 To oPortique.CombinaisonsELS.Count - 1
                    If oPortique.CombinaisonsELS(iCbn).lActive = True Then
                        Me.cmb_LoadCase.Items.Add(Mots(enu_Mots.SLS) & Format(oPortique.CombinaisonsELS(iCbn).iName, "000"))
                    End If
                Next
                Me.rbtn_1stOrder.Checked = True
                Me.rbtn_2ndOrder.Enabled = False
                ' SLS forces the first imperfection item and locks the combo, so the export
                ' receives index 0 as the imperfection.
                Me.cmb_Imperfection.SelectedIndex = 0
                Me.cmb_Imperfection.Enabled = False
            Case Else
                'Rien
        End Select
        oPortique = Nothing
        ' Index 0 is set only when there is an active entry: on an empty ComboBox it raises
        ' ArgumentOutOfRangeException.
        If Me.cmb_LoadCase.Items.Count > 0 Then Me.cmb_LoadCase.SelectedIndex = 0
    End Sub

    Private Sub btn_Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Export.Click
        Dim oPortique As Cls_Portique
        Dim TypeStructure As Enu_TypeResultats
        Dim dCacheSect As Integer
        oPortique = MyBatiment.Portiques(iPortiqueEnCours)
        TypeStructure = oPortique.IndexTypeResultats(Me.cmb_Type.SelectedIndex)

        ' Recomputes first-order, no-imperfection element loads for elementary cases before the
        ' dialog opens, whether or not the user saves.
        oPortique.AppliquerChargesEF(oPortique.ChargesEF_1erOrdre, MyBatiment.Parameters.nbSections, _
                                Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, _
                                MyBatiment.lAcrotere, dCacheSect)
        Dim FiledLG As New SaveFileDialog
        FiledLG.Filter = FileExtensions(3).ToUpper & " " & Mots(enu_Mots.File) & " | *." & FileExtensions(3)
        FiledLG.InitialDirectory = MyBatiment.DirectoryName
        ' Strips ".pop" from the building name, e.g. "Hall.pop" becomes "Hall" and then
        ' "Hall.pep". IndexOf > 0 means a name beginning with ".pop" is kept whole.
        If MyBatiment.BatimentName.IndexOf(".pop") > 0 Then
            FiledLG.FileName = MyBatiment.BatimentName.Remove(MyBatiment.BatimentName.IndexOf(".pop"))
        Else
            FiledLG.FileName = MyBatiment.BatimentName
        End If
        FiledLG.FileName = FiledLG.FileName & ".pep"
        Try
            If FiledLG.ShowDialog = DialogResult.OK Then
                If FiledLG.FileName <> String.Empty Then 'vérification qu'un NOM ait bien été choisi
                    ' Passes the type and the 1-based position of the chosen entry among the
                    ' listed active items to IndexCasChargesOUCombinaisons. Its result, the
                    ' analysis order, the imperfection and the parapet flag go to ExportPortique.
                    Call oPortique.ExportPortique(TypeStructure, oPortique.IndexCasChargesOUCombinaisons(TypeStructure, Me.cmb_LoadCase.SelectedIndex + 1), _
                                                  Me.rbtn_2ndOrder.Checked, CType(Me.cmb_Imperfection.SelectedIndex, Enu_TypeImperfections), MyBatiment.lAcrotere, FiledLG.FileName)
                End If
            End If
        Catch ex As Exception
            ' Any failure during the dialog or the export shows the localized ERRWRITEFILE text
            ' from the "#ERRORMESSAGES" block.
            Dim Vocabulaire As New Dictionary(Of String, String)
            Dim LangueWindow As New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
            LangueWindow.CreationBloc(Vocabulaire)
            MsgBox(Vocabulaire("ERRWRITEFILE"), MsgBoxStyle.Critical, Me.Text)
            Vocabulaire.Clear()
        End Try
        oPortique = Nothing
    End Sub

   
End Class
