' Drives the highlighting of a wind-parameter table whose four side columns are numbered 0 (gable
' A), 1 (gable X), 2 (long side 1) and 3 (long side N). When an input control gains focus, the
' shared fields SelectedSide and LigneParam are set. Labels are then recoloured, and panels and
' symbol images are invalidated. Their Paint handlers read those same fields, so the fields must
' be updated before each invalidation. Frequency entries are validated into MyVent, combo items
' are owner-drawn centred, a calculation note is built and shown, and closing is gated by
' lFermetureOK.
Option Explicit On
Imports System.Math
Imports Cticm_Modal2D
Partial Public Class Frm_MeteoVentNewGeneral
  Inherits System.Windows.Forms.Form


  ''' <summary>
  ''' Draws "z" with a subscript "min", right-aligned and vertically centred, in the highlight
  ''' colour only while LigneParam is ParamZMin; MAJ_TableSides invalidates this image whenever that
  ''' row gains or loses focus.
  ''' </summary>
  Private Sub img_SymbZMin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbZMin.Paint
    Dim clr As Color
    Dim mySym As New Cls_Symboles

    Select Case LigneParam
      Case Enu_LigneParam.ParamZMin
        clr = ClrTextEnCours

      Case Else
        clr = ClrTextNormal

    End Select

    mySym.AddSymb("z", FontBase, FontSize, Enu_FontIndiceNormalExposant.Normal)
    mySym.AddSymb("min", FontBase, FontSize, Enu_FontIndiceNormalExposant.Indice)
    mySym.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, clr)

  End Sub
  ''' <summary>
  ''' Same scheme as the z-min symbol: "k" with a subscript "l", highlighted only while the
  ''' turbulence row is the current one.
  ''' </summary>
  Private Sub img_SymbKL_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbKL.Paint
    Dim clr As Color
    Dim mySym As New Cls_Symboles

    Select Case LigneParam
      Case Enu_LigneParam.CoefTurbulence
        clr = ClrTextEnCours

      Case Else
        clr = ClrTextNormal

    End Select

    mySym.AddSymb("k", FontBase, FontSize, Enu_FontIndiceNormalExposant.Normal)
    mySym.AddSymb("l", FontBase, FontSize, Enu_FontIndiceNormalExposant.Indice)
    mySym.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, clr)

  End Sub

  ''' <summary>
  ''' Maps the panel being painted to the side index used by EnterControls, so that only the panel
  ''' whose index equals SelectedSide gets a ClrBord border; a sender matching none of the four
  ''' names leaves LSide at 0.
  ''' </summary>
  Private Sub PannelSides_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pan_GableA.Paint, [Pan_LongPan1].Paint, Pan_GableX.Paint, [Pan_LongPanN].Paint
    Dim LSide As Integer
    Select Case sender.name
      Case pan_GableA.Name
        LSide = 0

      Case Pan_GableX.Name
        LSide = 1

      Case [Pan_LongPan1].Name
        LSide = 2

      Case [Pan_LongPanN].Name
        LSide = 3

    End Select
    ' sender.bounds is in parent coordinates, but DrawBordurePanel resets X and Y to 0, so only
    ' the panel's width and height matter here.
    DrawBordurePanel(e.Graphics, sender.bounds, ClrBord, SelectedSide = LSide)

  End Sub
  ''' <summary>
  ''' Draws all four edges in every case; when not selected they are drawn in Pan_Main's back
  ''' colour, which paints over a previous highlight instead of merely skipping the border.
  ''' </summary>
  Private Sub DrawBordurePanel(ByVal MyGr As Graphics, ByVal Limites As Rectangle, ByVal ClrBord As Color, ByVal lSelected As Boolean)
    Dim MyPen As Pen
    Dim ClrLocal As Color
    ' Shrinks by one so the right and bottom lines land on the last visible pixel: a 100 by 40
    ' panel gets its edges at x = 99 and y = 39 rather than just outside.
    Limites.Width -= 1
    Limites.Height -= 1
    ' The Paint graphics uses the panel's own client coordinates, so the origin must be 0,0, not
    ' the panel's location in its parent.
    Limites.X = 0
    Limites.Y = 0
    If lSelected Then
      ClrLocal = ClrBord
    Else
      ClrLocal = Pan_Main.BackColor
    End If
    MyPen = New Pen(ClrLocal)

    MyGr.DrawLine(MyPen, Limites.X, Limites.Y + Limites.Height, Limites.X, Limites.Y)
    MyGr.DrawLine(MyPen, Limites.X + Limites.Width, Limites.Y + Limites.Height, Limites.X + Limites.Width, Limites.Y)
    MyGr.DrawLine(MyPen, Limites.X + Limites.Width, Limites.Y + Limites.Height, Limites.X, Limites.Y + Limites.Height)

    MyGr.DrawLine(MyPen, Limites.X + Limites.Width, Limites.Y, Limites.X, Limites.Y)

    ' A new pen is created on every paint, so it is released here to avoid accumulating GDI
    ' handles.
    MyPen.Dispose()
  End Sub
  ''' <summary>
  ''' The control that gains focus fixes both the side column and the parameter row. The new item is
  ''' highlighted first, and the previous one is reset only if it differs, so moving within the same
  ''' side or row never turns its highlight off.
  ''' </summary>
  Private Sub EnterControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CDirLongPan1.Enter, txt_CDirLongPanN.Enter,
            txt_CDirPignonA.Enter,
            txt_CDirPignonX.Enter, txt_CoefTurbulenceLongPan1.Enter, txt_CoefTurbulenceLongPanN.Enter, txt_CoefTurbulencePignonX.Enter, txt_CoefTurbulencePignonA.Enter, txt_kRPignonA.Enter, txt_KRLongPan1.Enter, txt_KRLongPanN.Enter, txt_KrPignonX.Enter, cmb_CategorieLongPan1.Enter, cmb_CategorieLongPanN.Enter, cmb_CategoriePignonA.Enter, cmb_CategoriePignonX.Enter, txt_OrographyLongPan1.Enter, txt_OrographyLongPanN.Enter, txt_OrographyPignonA.Enter, txt_OrographyPignonX.Enter, txt_Z0LongPan1.Enter, txt_Z0PignonX.Enter, txt_Z0LongPanN.Enter, txt_Z0PignonA.Enter, txt_ZMinLongPan1.Enter, txt_ZMinLongPanN.Enter, txt_ZMinPignonA.Enter, txt_ZMinPignonX.Enter
    Dim LAncien As Integer
    Dim LNoSide As Enu_LigneParam
    ' The previous side is kept so that its column can be reset after the new one is highlighted.
    LAncien = SelectedSide
    ' Détermination du coté sélectionné.
    Select Case sender.name
      Case txt_CDirPignonA.Name, txt_kRPignonA.Name, txt_OrographyPignonA.Name, txt_Z0PignonA.Name, txt_ZMinPignonA.Name, txt_CoefTurbulencePignonA.Name, cmb_CategoriePignonA.Name
        ' Côté pignon A
        SelectedSide = 0

      Case txt_CDirPignonX.Name, txt_KrPignonX.Name, txt_OrographyPignonX.Name, txt_Z0PignonX.Name, txt_ZMinPignonX.Name, txt_CoefTurbulencePignonX.Name, cmb_CategoriePignonX.Name
        ' Côté pignon X
        SelectedSide = 1

      Case txt_CDirLongPan1.Name, txt_KRLongPan1.Name, txt_OrographyLongPan1.Name, txt_Z0LongPan1.Name, txt_ZMinLongPan1.Name, txt_CoefTurbulenceLongPan1.Name, cmb_CategorieLongPan1.Name
        ' Côté long pan 1
        SelectedSide = 2

      Case txt_CDirLongPanN.Name, txt_KRLongPanN.Name, txt_OrographyLongPanN.Name, txt_Z0LongPanN.Name, txt_ZMinLongPanN.Name, txt_CoefTurbulenceLongPanN.Name, cmb_CategorieLongPanN.Name
        ' Côté long pan N
        SelectedSide = 3

    End Select
    ' This must follow the assignment, because the invalidated panel repaints by comparing its
    ' index with SelectedSide.
    MAJ_ColoneSides(SelectedSide, True)
    If LAncien <> SelectedSide Then
      MAJ_ColoneSides(LAncien, False)
    End If

    ' The previous row is kept for the same reason as LAncien.
    LNoSide = LigneParam
    ' Détermination de la ligne edit sélectionnée
    Select Case sender.name
      Case txt_CDirLongPan1.Name, txt_CDirPignonA.Name, txt_CDirPignonX.Name, txt_CDirLongPanN.Name ' Coefficient de direction.
        LigneParam = Enu_LigneParam.CoefDirection

      Case txt_OrographyLongPan1.Name, txt_OrographyPignonA.Name, txt_OrographyPignonX.Name, txt_OrographyLongPanN.Name
        ' Coefficient d'Orographie
        LigneParam = Enu_LigneParam.CoefOrography

      Case cmb_CategorieLongPan1.Name, cmb_CategoriePignonA.Name, cmb_CategoriePignonX.Name, cmb_CategorieLongPanN.Name
        ' Image catégorie
        LigneParam = Enu_LigneParam.CategorieTerrain

      Case txt_CoefTurbulenceLongPan1.Name, txt_CoefTurbulenceLongPanN.Name, txt_CoefTurbulencePignonA.Name, txt_CoefTurbulencePignonX.Name
        ' Coefficient de turbulence
        LigneParam = Enu_LigneParam.CoefTurbulence

      Case txt_Z0LongPan1.Name, txt_Z0LongPanN.Name, txt_Z0PignonA.Name, txt_Z0PignonX.Name
        LigneParam = Enu_LigneParam.ParamZ0

      Case txt_ZMinLongPan1.Name, txt_ZMinLongPanN.Name, txt_ZMinPignonA.Name, txt_ZMinPignonX.Name
        LigneParam = Enu_LigneParam.ParamZMin
      Case txt_KRLongPan1.Name, txt_KRLongPanN.Name, txt_kRPignonA.Name, txt_KrPignonX.Name
        LigneParam = Enu_LigneParam.ParamKR
      ' Vide matches no case in MAJ_TableSides, so no row is highlighted for an unlisted control.
      Case Else
        LigneParam = Enu_LigneParam.Vide

    End Select

    MAJ_TableSides(LigneParam, True)

    If LNoSide <> LigneParam Then
      MAJ_TableSides(LNoSide, False)

    End If
  End Sub
  ''' <summary>
  ''' Recolours one side label and invalidates its panel so the border is redrawn; an index outside
  ''' 0 to 3, such as the -1 set by GestionLeaveTableauSide, changes nothing.
  ''' </summary>
  Private Sub MAJ_ColoneSides(ByVal Indice As Integer, ByVal lEnCours As Boolean)
    Dim ClrLocal As Color
    If lEnCours Then
      ClrLocal = ClrTextEnCours

    Else
      ClrLocal = ClrTextNormal

    End If
    Select Case Indice
      Case 2
        [Pan_LongPan1].Invalidate()
        etq_LongPan1.ForeColor = ClrLocal

      Case 3
        [Pan_LongPanN].Invalidate()
        etq_LongPanN.ForeColor = ClrLocal

      Case 0
        pan_GableA.Invalidate()
        etq_GableA.ForeColor = ClrLocal

      Case 1
        Pan_GableX.Invalidate()
        etq_GableX.ForeColor = ClrLocal

    End Select
    ' Pending messages are processed at once, so the repaint appears immediately instead of after
    ' the focus change completes.
    Application.DoEvents()

  End Sub
  ''' <summary>
  ''' Each row updates what it has: the category row has only a label, the z0, z-min and kR rows
  ''' only a symbol image, and the direction, orography and turbulence rows both.
  ''' </summary>
  Private Sub MAJ_TableSides(ByVal Ligne As Enu_LigneParam, ByVal lEnCours As Boolean)
    Dim ClrLocal As Color
    If lEnCours Then
      ClrLocal = ClrTextEnCours

    Else
      ClrLocal = ClrTextNormal

    End If

    Select Case Ligne
      Case Enu_LigneParam.CoefDirection
        img_SymbDirection.Invalidate()
        etq_CoefDirection.ForeColor = ClrLocal

      Case Enu_LigneParam.CoefOrography
        img_SymbOrography.Invalidate()
        etq_Orography.ForeColor = ClrLocal

      Case Enu_LigneParam.CategorieTerrain
        etq_CategorieTerrain.ForeColor = ClrLocal

      Case Enu_LigneParam.CoefTurbulence
        etq_Turbulence.ForeColor = ClrLocal
        img_SymbKL.Invalidate()

      Case Enu_LigneParam.ParamZ0
        img_SymbZ0.Invalidate()

      Case Enu_LigneParam.ParamZMin
        img_SymbZMin.Invalidate()

      Case Enu_LigneParam.ParamKR
        img_SymbKr.Invalidate()

    End Select

    Application.DoEvents()

  End Sub
  Private Sub LeaveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_CDirLongPan1.Leave, txt_CDirLongPanN.Leave, txt_CDirPignonA.Leave, txt_CDirPignonX.Leave, txt_CoefTurbulenceLongPan1.Leave, txt_CoefTurbulenceLongPanN.Leave, txt_CoefTurbulencePignonA.Leave, txt_CoefTurbulencePignonX.Leave, txt_kRPignonA.Leave, txt_KRLongPan1.Leave, txt_KRLongPanN.Leave, txt_KrPignonX.Leave, cmb_CategorieLongPanN.Leave, txt_OrographyLongPan1.Leave, txt_OrographyLongPanN.Leave, txt_OrographyPignonA.Leave, txt_OrographyPignonX.Leave, txt_Z0LongPan1.Leave, txt_Z0LongPanN.Leave, txt_Z0PignonA.Leave, txt_Z0PignonX.Leave, txt_ZMinLongPan1.Leave, txt_ZMinLongPanN.Leave, txt_ZMinPignonA.Leave, txt_ZMinPignonX.Leave

  End Sub

  ''' <summary>
  ''' Clears all highlighting. The state is set to -1 and Vide before the repaint calls, so the
  ''' Paint handlers and the border code draw the old side and row in their normal colours.
  ''' </summary>
  Private Sub GestionLeaveTableauSide()
    Dim LNoSide As Enu_LigneParam

    ' Décoloration du coté sélectionné.
    Dim LSide As Integer
    LSide = SelectedSide
    SelectedSide = -1
    MAJ_ColoneSides(LSide, False)

    ' Décoloration de la ligne.
    LNoSide = LigneParam
    LigneParam = Enu_LigneParam.Vide
    MAJ_TableSides(LNoSide, False)

  End Sub

  Private Sub txt_Frequences_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
   Handles txt_FrequenceTrans.TextChanged, txt_FrequenceLong.TextChanged
    ' While lBuild is True, text changes are ignored, so values being loaded into the boxes are
    ' not written back to MyVent.
    If lBuild Then Exit Sub

    Dim ValD As Double
    ' A return of 0 is taken as valid input within FREQMIN and FREQMAX; only then is ValD stored,
    ' otherwise the text turns to the error colour and MyVent keeps its previous value.
    If ValideSaisieTextBox(sender.text, True, True, Limits.FREQMIN, True, True, Limits.FREQMAX, 1, False, ValD) = 0 Then
      sender.forecolor = ColorOK

      Select Case sender.Name
        Case txt_FrequenceTrans.Name
          MyVent.FrequenceTransversal = ValD
        Case txt_FrequenceLong.Name
          MyVent.FrequenceLongitudinal = ValD
      End Select

    Else
      sender.forecolor = ColorError

    End If

  End Sub


  ''' <summary>
  ''' Replaces the system drawing so each item's text is centred within its bounds; an Index of -1
  ''' (no item to draw) gets only the background and the focus rectangle.
  ''' </summary>
  Private Sub Combos_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
    If lBuild Then Exit Sub

    'cette fonction remplace le dessin prévu par le système pour les combobox
    'cela permet de centrer le texte

    'rappel des propriétés importantes:
    'DrawMode doit être à OwnerDrawVariable
    'Sorted à True si on veut trier les éléments
    'Items.Add permet d'ajouter un élément

    'l'appel de drawbackground() est obligatoire
    e.DrawBackground()

    'l'appel de drawstring() ou drawimage() est aussi obligatoire
    'dans le cas où on a assigné une image pour chaque élément
    If e.Index > -1 Then
      Using brush As New SolidBrush(e.ForeColor)
        'sender est une combobox, les items sont des string
        Using MyFormat As New StringFormat
          MyFormat.Alignment = StringAlignment.Center
          ' sender is late-bound, so GetItemText and Items are resolved at run time on the combo
          ' that raised the event.
          e.Graphics.DrawString(sender.GetItemText(sender.Items(e.Index)), _
            e.Font, _
            brush, _
            e.Bounds, _
            MyFormat)
        End Using
      End Using

    End If

    'l'appel de drawfocusrectangle() permet de faire apparaître que
    'le combo a le focus ou non.
    e.DrawFocusRectangle()

  End Sub

  ''' <summary>
  ''' Highlighting is cleared first, and the note is built and opened only when ValideSaisie returns
  ''' True.
  ''' </summary>
  Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click
    GestionLeaveTableauSide()
    If ValideSaisie() Then
      EditeNoteVent(True)
    End If
  End Sub
  ''' <summary>
  ''' A fresh report object is assigned to MyNote before NOTEdeCALCUL_Vent fills it. When
  ''' lOuvrirNote is False, the note is built but not displayed.
  ''' </summary>
  Private Sub EditeNoteVent(ByVal lOuvrirNote As Boolean)
    MyNote = New Cls_Rapport("Arial", 1.5!, 3, 3)
    TypeNote = Enu_TypeNoteCalcul.Vent
    NOTEdeCALCUL_Vent(MyVent, lFrenchNA, InfoPORTAL.LangueNote, OptionsNDCVent)
    If lOuvrirNote Then
      Frm_NoteCalcul.ShowDialog(Me)
      ' A form shown with ShowDialog is not disposed on closing, so it is released explicitly
      ' after the dialog returns.
      Frm_NoteCalcul.Dispose()
    End If
  End Sub
  ''' <summary>
  ''' A close attempt is cancelled while lFermetureOK is False, and the flag is then set to True:
  ''' the first close with the flag False is refused, and the next one goes through.
  ''' </summary>
  Private Sub Frm_MeteoVentGeneral_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    e.Cancel = Not lFermetureOK
    lFermetureOK = True
  End Sub
End Class
