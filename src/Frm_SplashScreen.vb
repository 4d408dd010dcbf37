Public Class Frm_SplashScreen
    ''' <summary>
    ''' Text drawn under the band; when it is empty, no line is drawn there.
    ''' </summary>
    Public Task As String = ""

    Private Sub Frm_SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitialisationFenetre()
    End Sub

    Public Sub InitialisationFenetre()
        ' Refresh forces an immediate repaint, so the border and splash appear as soon as the form
        ' loads.
        Refresh()
    End Sub

    Public Sub DessineFormCadre(ByVal MyGr As Graphics)
        ' Width - 1 and Height - 1 keep the right and bottom edges of the one-pixel outline inside
        ' the form.
        MyGr.DrawRectangle(Pens.Black, 0, 0, Width - 1, Height - 1)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Frm_SplashScreen_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DessineFormCadre(e.Graphics)
    End Sub

    Private Sub img_Main_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_Main.Paint
        ' Uses the picture's client size, so all centring is relative to img_Main rather than the
        ' form.
        DrawSplash(e.Graphics, img_Main.ClientRectangle.Width, img_Main.ClientRectangle.Height)
    End Sub

    Public Sub DrawSplash(ByVal MyGr As Graphics, ByVal sWI As Single, ByVal sHI As Single)
        Dim MyFontTitle As New Font("Arial", 36, FontStyle.Bold Or FontStyle.Italic)
        Dim TextHeight As Single
        Dim ExtraHeight1 As Single
        Dim ExtraHeight2 As Single
        Dim ExtraWidth As Single
        Dim MyFontVersion As New Font("Arial", 16, FontStyle.Bold Or FontStyle.Italic)
        Dim MyFontCopyright As Font
        Dim Text As String = "PORTAL+"
        Dim MyBrushTitle2 As New SolidBrush(OrangeAM)
        Dim MyBrushTitle1 As New SolidBrush(GrisFonceAM)
        Dim MyBrushBandeau As New SolidBrush(GrayAM)
        Dim TextWidth As Single
        Dim X0 As Single
        Dim Y0 As Single
        Dim MyBrushCopyright As SolidBrush
        Dim YDebutCopyRight As Single
        Dim XText As Single

        ' The first character is drawn separately in another brush. The rest of the word is
        ' shifted left by 0.45 of an "x" width to close the padding that MeasureString adds around
        ' the first character.
        ExtraWidth = MyGr.MeasureString(Text.Substring(0, 1), MyFontTitle).Width
        TextWidth = MyGr.MeasureString(Text, MyFontTitle).Width
        TextHeight = MyGr.MeasureString(Text, MyFontTitle).Height
        ExtraHeight1 = MyGr.MeasureString("x", MyFontTitle).Width * 0.45!
        ' A quarter of the version font's line height serves as the vertical spacing unit for the
        ' rest of the layout.
        ExtraHeight2 = MyGr.MeasureString("x", MyFontVersion).Height * 0.25!
        '*** DESSIN du TITRE ****************
        X0 = (sWI - TextWidth) / 2
        ' LightGray copies are drawn one pixel lower, and for the remainder also one pixel right,
        ' before the coloured text, so they show as a shadow.
        MyGr.DrawString(Text.Substring(0, 1), MyFontTitle, Brushes.LightGray, X0, 41)
        MyGr.DrawString(Text.Substring(1), MyFontTitle, Brushes.LightGray, X0 + ExtraWidth - ExtraHeight1 + 1, 41)
        MyGr.DrawString(Text.Substring(0, 1), MyFontTitle, MyBrushTitle2, X0, 40)
        MyGr.DrawString(Text.Substring(1), MyFontTitle, MyBrushTitle1, X0 + ExtraWidth - ExtraHeight1, 40)
        '*********************************************************************************************************
        Y0 = 41.0! + TextHeight + ExtraHeight2
        '*** DESSIN de la VERSION ****************
        TextWidth = MyGr.MeasureString(GetVersion(), MyFontVersion).Width
        X0 = (sWI - TextWidth) / 2
        ' Same shadow technique: the white copy at +1,+1 sits behind the version text.
        MyGr.DrawString(GetVersion(), MyFontVersion, Brushes.White, X0 + 1, Y0 + 1)
        MyGr.DrawString(GetVersion(), MyFontVersion, MyBrushBandeau, X0, Y0)
        ' Moves Y0 past the version line plus one spacing unit; the band is drawn at this height.
        Y0 = Y0 + ExtraHeight2 + MyGr.MeasureString(GetVersion(), MyFontVersion).Height

        '**** DESSIN du BANDEAU Gris *************
        MyGr.FillRectangle(Brushes.White, 41, Y0 + 1, sWI - 80, 3)
        ' The 3-pixel band starts at x = 40 and is sWI - 80 wide, leaving 40 pixels on each side.
        ' For example, sWI = 400 gives a width of 320.
        MyGr.FillRectangle(MyBrushBandeau, 40, Y0, sWI - 80, 3)

        '*** DESSIN de Task ****************
        Y0 = Y0 + ExtraHeight2 * 2
        MyFontCopyright = New Font("Arial", 9, FontStyle.Bold)
        MyBrushCopyright = New SolidBrush(PaleGrayAM)
        If Task <> "" Then
            TextWidth = MyGr.MeasureString(Task, MyFontCopyright).Width
            X0 = (sWI - TextWidth) / 2
            MyGr.DrawString(Task, MyFontCopyright, MyBrushCopyright, X0, Y0)
        End If
        '*********************************************************************************************************
        '****** DESSIN de la fin du copyright ********************************************************************
        XText = sWI / 2 + 4 + 55
        Text = My.Application.Info.Copyright
        TextWidth = MyGr.MeasureString(Text, MyFontCopyright).Width
        X0 = (sWI - TextWidth) / 2
        YDebutCopyRight = sHI - 2 * MyGr.MeasureString(Text, MyFontCopyright).Height
        MyGr.DrawString(Text, MyFontCopyright, MyBrushCopyright, X0, YDebutCopyRight)
        ' Fonts and brushes are created on each paint, so they are disposed here. The stock
        ' Brushes objects are shared and are not disposed.
        MyFontTitle.Dispose()
        MyFontVersion.Dispose()
        MyFontCopyright.Dispose()
        MyBrushCopyright.Dispose()
        MyBrushTitle2.Dispose()
        MyBrushTitle1.Dispose()
        MyBrushBandeau.Dispose()
    End Sub
End Class
