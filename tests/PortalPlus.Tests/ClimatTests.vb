Imports System.Drawing
Imports System.Windows.Forms
Imports PortalPlus

' Building > Wind, Snow and Earthquake, each run from its menu item of the main window on a new building.
Public Class ClimatTests
    ' The main window as the program shows it, on a new building.
    Private Shared Function Principale() As Frm_PortalPlus
        Programme.Demarre()
        Dim F As Frm_PortalPlus = Programme.Formes.Frm_PortalPlus
        If Not F.Visible Then F.Show()
        Application.DoEvents()
        MyBatiment = New Cls_Batiment
        Return F
    End Function

    ' Clicks "Edit" of a weather form, closes the calculation sheet it shows and gives the sheet's text.
    Private Shared Function Edite(ByVal Bouton As Button) As String
        Programme.QuandOuvert(Of Frm_NoteCalcul)(Sub(N) N.Close())
        Bouton.PerformClick()
        Dim Lignes As New List(Of String)
        MyNote.EcrireNote(Lignes)
        Return String.Join(vbLf, Lignes)
    End Function

    ' A season factor above 1 is refused and keeps the form open; 0.8 and a basic speed of 26 m/s
    ' stay in the form after the sheet is viewed with "Edit", and OK takes them to the building.
    ' The terrain categories III and IV of the long walls show their z0.
    <Fact>
    Public Sub VentOK()
        Dim P = Principale()
        Dim Refus As String = Nothing, Z0 As String = Nothing
        Programme.QuandOuvert(Of Frm_MeteoVentNewGeneral)(
            Sub(F)
                F.txt_CoefSaison.Text = "2"
                F.btn_OK.PerformClick()
                Refus = F.Err_CSeason.GetError(F.txt_CoefSaison)
                F.txt_CoefSaison.Text = "0.8"
                F.txt_BaseVitesseVent.Text = "26"
                F.cmb_CategorieLongPan1.SelectedIndex = 3
                F.cmb_CategorieLongPanN.SelectedIndex = 4
                Z0 = F.txt_Z0LongPan1.Text & " " & F.txt_Z0LongPanN.Text
                Edite(F.btn_Edit)
                Programme.QuandOuvert(Of Frm_MeteoVentNewGeneral)(
                    Sub(G)
                        G.btn_OK.PerformClick()
                        G.btn_Cancel.PerformClick()
                    End Sub)
            End Sub)
        P.mnu_Building_Wind.PerformClick()
        Assert.NotEmpty(Refus)
        Assert.Equal("0.300 1.000", Z0)
        Assert.Equal(0.8, MyBatiment.VentN.CoefSeason)
        Assert.Equal(26.0, MyBatiment.VentN.VitesseBase)
        Assert.False(MyBatiment.Portiques(0).lCasVentNeigeGeneres)
    End Sub

    ' The options on the sheet's tab and typed frequencies reach the wind note "Edit" builds:
    ' qb = 1/2 x 1.25 x 22² = 303 Pa is printed with the parameters only.
    <Fact>
    Public Sub VentNoteOptions()
        Dim P = Principale()
        Dim Sans As String = Nothing, Avec As String = Nothing
        Programme.QuandOuvert(Of Frm_MeteoVentNewGeneral)(
            Sub(F)
                F.Btn_NdC.PerformClick()
                F.chk_Parameters.Checked = False
                Sans = Edite(F.btn_Edit)
                F.chk_Parameters.Checked = True
                F.rbtn_ValeursSaisies.Checked = True
                F.txt_FrequenceLong.Text = "2.5"
                Avec = Edite(F.btn_Edit)
                F.btn_Cancel.PerformClick()
            End Sub)
        P.mnu_Building_Wind.PerformClick()
        Assert.DoesNotContain("qb (Pa)", Sans)
        Assert.Contains("|qb (Pa)   | 303 ", Avec)
        Assert.Contains("n1,x   =   2.50 Hz", Avec)
        Assert.Contains("n1,x   =   7.87 Hz", Sans)
    End Sub

    ' A non-numeric Ce is refused; Ce = 1.2 gives s = 0.8 x 1.2 x 1.0 x 100 = 96 N/m² in the note,
    ' stays in the form after the note is closed, and reaches the building with OK.
    <Fact>
    Public Sub NeigeOK()
        Dim P = Principale()
        Dim Refus As String = Nothing, Note As String = Nothing
        Programme.QuandOuvert(Of Frm_MeteoNeigeGeneral)(
            Sub(F)
                F.txt_CoefExposition.Text = "abc"
                F.Btn_OK.PerformClick()
                If F.Visible Then Refus = F.ErrCoefCe.GetError(F.txt_CoefExposition)
                F.txt_CoefExposition.Text = "1.2"
                Note = Edite(F.btn_Edit)
                Programme.QuandOuvert(Of Frm_MeteoNeigeGeneral)(
                    Sub(G)
                        G.Btn_OK.PerformClick()
                        G.btn_Cancel.PerformClick()
                    End Sub)
            End Sub)
        P.mnu_Building_Snow.PerformClick()
        Assert.NotEmpty(Refus)
        Assert.Contains("| 0.80      | 96.0 ", Note)
        Assert.Equal(1.2, MyBatiment.Neige.CoefCe)
    End Sub

    ' q = 99 is refused and disables OK; q = 1.2 is taken, the spectra are drawn and OK stores it,
    ' with ν = 0.45 under the Eurocode.
    <Fact>
    Public Sub SeismeOK()
        Dim P = Principale()
        MyBatiment.Parameters.Standard = enu_Reglements.Eurocode
        Dim Refus As String = Nothing, OKActif As Boolean = True, Traits As Integer
        Programme.QuandOuvert(Of Frm_Earthquake)(
            Sub(F)
                F.chk_Earthquake.Checked = True
                F.txt_nu.Text = "0.45"
                F.txt_q.Text = "99"
                Refus = F.err_Earthquake.GetError(F.txt_q)
                OKActif = F.btn_OK.Enabled
                F.txt_q.Text = "1.2"
                Using Image As New Bitmap(F.img_HSpectre.Width, F.img_HSpectre.Height)
                    F.img_HSpectre.DrawToBitmap(Image, New Rectangle(Point.Empty, Image.Size))
                    For x As Integer = 0 To Image.Width - 1
                        For y As Integer = 0 To Image.Height - 1
                            If Image.GetPixel(x, y).R < 64 Then Traits += 1
                        Next
                    Next
                End Using
                F.btn_OK.PerformClick()
                F.Close()
            End Sub)
        P.mnu_Building_Earthquake.PerformClick()
        Assert.NotEmpty(Refus)
        Assert.False(OKActif)
        Assert.True(Traits > 100)
        Assert.True(MyBatiment.Seisme.lEarthquakeCalculation)
        Assert.Equal(1.2, MyBatiment.Seisme.q)
        Assert.Equal(0.45, MyBatiment.Seisme.nu(False))
    End Sub
End Class
