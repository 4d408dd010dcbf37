''' <summary>
''' Builds a label from pieces of text, each with its own font, size and normal, subscript or
''' superscript style, and draws the pieces side by side inside a control's area. AddSymb appends
''' pieces in drawing order. Draw measures the whole run once to place it by the requested
''' alignment, then draws each piece from left to right with a vertical offset for its style.
''' </summary>
Public Class Cls_Symboles
    Private Structure struc_Symbole
        Public Symbole As String
        Public Font As String
        Public Size As Single
        Public Style As Enu_FontIndiceNormalExposant
    End Structure
    Private MySymb As List(Of struc_Symbole)

    Public Sub New()
        MySymb = New List(Of struc_Symbole)
    End Sub

    Public Sub AddSymb(ByVal Symbole As String, ByVal MyFont As String, ByVal Size As Single, Style As Enu_FontIndiceNormalExposant)
        Dim Symb As struc_Symbole
        Symb.Symbole = Symbole
        Symb.Font = MyFont
        Select Case Style
            ' Subscript and superscript pieces are drawn one point smaller, so size 10 becomes 9.
            Case Enu_FontIndiceNormalExposant.Normal : Symb.Size = Size
            Case Enu_FontIndiceNormalExposant.Indice, Enu_FontIndiceNormalExposant.Exposant : Symb.Size = Size - 1
        End Select
        Symb.Style = Style
        MySymb.Add(Symb)
    End Sub

    Public Sub Draw(ByVal MyGr As Graphics, ByVal sWi As Single, ByVal sHI As Single, ByVal HAlign As HorizontalAlignment, ByVal VAlign As VerticalAlignement, ByVal MyClr As Color)
        'Function de dessin du symbole
        'Paramètres d'entrée : MyGr : Graphic du controle dans lequel on trace
        '                      sWi, sHI : Largeur et hauteur du controle
        '                      HAlign, VAlign : Alignement
        '                      MyClr : Couleur du dessin

        Dim sWText As Single, sHText As Single, sHTextMax As Single = 0.0
        Dim sSt As SizeF
        Dim listMyFont As List(Of Font)

        sHTextMax = 0.0

        listMyFont = New List(Of Font)

        For i = 0 To MySymb.Count - 1
            listMyFont.Add(New Font(MySymb.Item(i).Font, MySymb.Item(i).Size))
            ' Each width is cut to 95% of the MeasureString result to tighten the gaps between
            ' pieces; the same factor is used when advancing X, so the drawn run matches the
            ' measured total.
            sWText += MyGr.MeasureString(MySymb.Item(i).Symbole, listMyFont.Item(i)).Width * 0.95
            ' Height is measured on a capital X, not on the piece's own text, so pieces in the
            ' same font get the same box height whatever their glyphs.
            sHTextMax = Math.Max(sHTextMax, MyGr.MeasureString("X", listMyFont.Item(i)).Height)
        Next

        Dim sMarge As Single
        Using fMarge As New Font("Arial", 9)
            ' Left, right, top and bottom margins are a tenth of the width of x in Arial 9,
            ' whatever fonts the pieces use.
            sMarge = 0.1 * MyGr.MeasureString("x", fMarge).Width
        End Using
        Dim sPosX As Single
        Select Case HAlign
            Case HorizontalAlignment.Center : sPosX = sWi / 2.0 - sWText / 2.0
            Case HorizontalAlignment.Left : sPosX = sMarge
            Case HorizontalAlignment.Right : sPosX = sWi - sMarge - sWText
        End Select
        Dim sPosY As Single
        Select Case VAlign
            Case VerticalAlignement.Top : sPosY = sMarge
            Case VerticalAlignement.Middle : sPosY = sHI / 2.0 - sHTextMax / 2.0
            Case VerticalAlignement.Bottom : sPosY = sHI - sHTextMax - sMarge
        End Select
        Dim sPosI As Single
        Dim MyBrush As SolidBrush
        MyBrush = New SolidBrush(MyClr)

        For i = 0 To MySymb.Count - 1
            sHText = MyGr.MeasureString("X", listMyFont.Item(i)).Height
            Select Case MySymb.Item(i).Style
                Case Enu_FontIndiceNormalExposant.Normal : sPosI = 0.0
                Case Enu_FontIndiceNormalExposant.Exposant : sPosI = -0.1 * sHText
                Case Enu_FontIndiceNormalExposant.Indice : sPosI = 0.1 * sHText
            End Select
            ' Adding sHTextMax - sHText aligns the bottom of each piece's box with the tallest
            ' one; superscripts then rise and subscripts drop by a tenth of their own height, so
            ' with max 15 and piece 13 a superscript moves +2, then -1.3.
            MyGr.DrawString(MySymb.Item(i).Symbole, listMyFont.Item(i), MyBrush, sPosX, sPosY + (sHTextMax - sHText) + sPosI)

            sPosX += MyGr.MeasureString(MySymb.Item(i).Symbole, listMyFont.Item(i)).Width * 0.95
        Next
        ' The fonts built in the measuring pass are reused for drawing and disposed here along
        ' with the brush.
        MyBrush.Dispose()
        For Each fSymb As Font In listMyFont
            fSymb.Dispose()
        Next

    End Sub

End Class
