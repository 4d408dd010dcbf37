' For the steel grade chosen in grid_Steel, the form draws how yield strength steps down with
' plate thickness, and it also handles the option of a user-imposed fy. DrawReductionCurves is the
' entry point. It switches the shared length unit to mm and gets the grade's thickness and
' strength envelope from ExtraitValeursEnveloppeAciers. It then fits the drawing to the panel,
' hands the highlighted curve to DrawReductionCurve and the section's own thickness to
' DrawEpEtFyCalcul, and restores the unit at the end. The check box and text box handlers switch
' between catalogue fy and imposed fy, update MySection.AcierNew, then call FillProperties and
' invalidate img_Profile so the picture is redrawn.
Imports Elnevik.Analys2D
Imports Elnevik.LTBN

Partial Public Class Frm_SectionNew
    Inherits System.Windows.Forms.Form

#Region "Declaration des Variables"

    'MESSAGES POUR LES CONTROLES DES ENTREES UTILISATEUR

    'CLASSE MISE EN MEMOIRE AVEC LES DONNEES DU MAILLAGE COURANT

    'FYMAX DU DERNIER PROFIL SELECTIONNE

    'BOOLEEN INDIQUANT LES PHASES DE CONSTRUCTION

#End Region

#Region "Paramétrage courbe de réduction"

    ''' <summary>
    ''' Chooses which plage value, Fy or Fu, sets the vertical extent VMax of the envelope.
    ''' DrawReductionCurves passes DrawProperty to ExtraitValeursEnveloppeAciers through this enum.
    ''' </summary>
    Public Enum EnuDrawProperty
        Fy
        Fu
    End Enum

    ''' <summary>
    ''' sHI and sWI are the pixel height and width of the target area. They are used both for the
    ''' world-to-screen fit and directly in the pixel placement of the title.
    ''' InfoUnit.indUnitLongueur is a shared setting, so both exit paths must put back the value
    ''' saved on entry.
    ''' </summary>
    Public Overloads Sub DrawReductionCurves(ByVal MyGr As Graphics, ByVal sHI As Single, ByVal sWI As Single)

        Dim MyNuance As String
        Dim MyTitre As String
        Dim MyUnit As String

        Dim MyCol As Color
        Dim MyColCalc As Color
        Dim MyColBold As Color

        Dim EpMin As Double
        Dim EpMinCalcul As Double
        Dim EpMaxCalcul As Double
        Dim FyCalcul As Double
        Dim EpMax As Double
        Dim VMax As Double

        Dim xMin As Double
        Dim zMin As Double
        Dim xMax As Double
        Dim zMax As Double

        Dim MyStretch As Double
        Dim iEp As Integer

        Dim indUnitLongueur As Short

        Dim MyStrokeBrush As Drawing.SolidBrush
        Dim MyTitreBrush As Drawing.SolidBrush

        Dim MyPen As Pen

        Dim MyQualite As String
        Dim MyReduc As String

        Dim MyFontTitre As Drawing.Font
        Dim MySectionFont As Drawing.Font

        'On sauvegarde les unités de longueur centimètres
        indUnitLongueur = InfoUnit.indUnitLongueur
        'On passe en unités de longueur millimètres
        InfoUnit.indUnitLongueur = enu_UnitLongueur.mm

        'On établie le style de tracé
        MyCol = Color.Black
        ' Pen, brush and font are created before the selection test, so the early exit below has
        ' to dispose them as well.
        MyPen = New Pen(MyCol)
        MyStrokeBrush = New SolidBrush(MyCol)
        MyFontTitre = New Font(MyFontNormal.Name, 8, FontStyle.Bold)

        'On sauvegarde les calculs d'épaisseur maximum et de limite élastique
        EpMinCalcul = Math.Max(MySection.Tw, MySection.Tf)
        ' Yield strength is taken at the larger of web and flange thickness, the governing one. It
        ' is scaled down by 10^6 so that it matches the MPa scale used for the curve captions and
        ' axis label.
        FyCalcul = MySection.AcierNew.LimiteFy(EpMinCalcul) / (1000 * 1000.0)
        EpMaxCalcul = MySection.AcierNew.EpMax

        ' With no grid row selected there is nothing to draw. The unit is restored first, since
        ' leaving it in mm would affect every later length display.
        If grid_Steel.SelectedCells.Count <= 0 Then
            InfoUnit.indUnitLongueur = indUnitLongueur
            MyFontTitre.Dispose()
            MyPen.Dispose()
            MyStrokeBrush.Dispose()
            Exit Sub
        End If

        Dim iSelectedRow As Integer
        iSelectedRow = grid_Steel.SelectedCells(0).RowIndex

        MyNuance = grid_Steel.Item(col_Steel_Grade.Index, iSelectedRow).Value.ToString
        MyQualite = grid_Steel.Item(col_Steel_Quality.Index, iSelectedRow).Value.ToString
        MyReduc = grid_Steel.Item(col_Steel_Curve.Index, iSelectedRow).Value.ToString

        ' The envelope covers every quality and curve of the grade, not just the selected one, so
        ' the axes stay the same whichever curve is highlighted.
        Call ExtraitValeursEnveloppeAciers(MyNuance, DrawProperty, EpMin, EpMax, VMax)

        'Recalage de l'enveloppe d'épaisseur sur l'épaisseur du profil
        EpMax = Math.Max(EpMax, EpMinCalcul)

        ' Vertical values are multiplied by this factor so the world box has the same aspect ratio
        ' as the panel. Example: EpMax 100, VMax 355, sHI 200, sWI 400 gives 100/355*0.5 ≈ 0.141,
        ' so zMax ≈ 50 = 100*200/400, and one scale fills both directions.
        MyStretch = EpMax / VMax * sHI / sWI

        'On gère l'affichage autour des courbes de réduction
        Dim MyRcPar As struc_Affichage

        xMin = EpMin
        xMax = EpMax
        zMin = 0
        zMax = VMax * MyStretch

        ' The first call only yields the scale CRed. Dividing a pixel size by CRed turns it into
        ' world units, which lets the box be enlarged to hold the axis titles before the fit is
        ' recomputed.
        MyRcPar = GetParametresAffichage(xMin, zMin, xMax - xMin, zMax - zMin, sWI, sHI)

        MyUnit = " fy (MPa)"
        Dim hTitre As Single = MyGr.MeasureString(MyUnit, MyFontTitre).Height
        MyTitre = "t (mm)"
        Dim wTitre As Single = MyGr.MeasureString(MyTitre, MyFontTitre).Width

        ' The box grows by one title height above for the fy label and one title width to the
        ' right for the t label. It grows by two title heights below for the thickness captions
        ' drawn under the horizontal axis.
        zMax += hTitre / MyRcPar.CRed
        xMax += wTitre / MyRcPar.CRed
        zMin -= 2 * hTitre / MyRcPar.CRed
        MyRcPar = GetParametresAffichage(xMin, zMin, xMax - xMin, zMax - zMin, sWI, sHI)

        ' Both axes start at the world origin (0,0) and reach the enlarged xMax and zMax, so the
        ' arrowheads land in the margin kept for the titles.
        Call AddFleche(MyGr, MyPen, 0, 0, xMax, 0, MyRcPar, False, True)
        Call AddFleche(MyGr, MyPen, 0, 0, 0, zMax, MyRcPar, False, True)

        Call AddTexte(MyGr, MyStrokeBrush, MyUnit, MyFontTitre, 0, zMax, 0, MyRcPar, HorizontalAlignment.Left, VerticalAlignement.Middle)
        Call AddTexte(MyGr, MyStrokeBrush, MyTitre, MyFontTitre, xMax, 0, 0, MyRcPar, HorizontalAlignment.Right, VerticalAlignement.Top)

        'On calcule la position des zéros(en coordonnées univers) pour ajouter des informations
        'relatives au profil; ces informations sont dessinées dans la section (cartouche)
        'mais on veut qu'elles apparaissent aux cotés des courbes de couleur DarkOrange

        'On utilise les couleurs suivantes pour les tracés de plage
        MyCol = Color.DarkGray
        MyColCalc = Color.DarkOrange

        Dim lbold As Boolean

        ' Every curve of every quality is visited, but only the one whose quality and curve keys
        ' match the selected row has lbold set, and only that one is drawn (DarkOrange, width 2).
        For Each kvp As KeyValuePair(Of String, strucQualite) In NewSteelBase.Grades.Item(MyNuance).Qualites
            Dim MyQualIndex As strucQualite = kvp.Value

            For Each krc As KeyValuePair(Of String, strucReduction) In MyQualIndex.ReductionCurv
                'Pour trouver la courbe à mettre en relief
                If MyQualite = kvp.Key And MyReduc = krc.Key Then
                    MyColBold = MyColCalc
                    iEp = 2
                    lbold = True
                Else
                    MyColBold = MyCol
                    iEp = 1
                    lbold = False
                End If

                If lbold Then
                    DrawReductionCurve(MyGr,
                                       MyRcPar,
                                       MyStretch, lbold,
                                       krc.Value.EpMax,
                                       krc.Value.Plages,
                                       MyColBold, iEp)
                End If
            Next
        Next

        'On affiche les informations relatives à la plage de calcul aux cotés des courbes
        'qui sont mises en relief
        Dim yCalc As Double
        Dim xCalc As Double

        ' Pixel positions are turned back into world coordinates: the bottom edge (sHI) and the
        ' horizontal centre (sWI/2). The summary caption from DrawEpEtFyCalcul is therefore
        ' centred at the bottom of the panel.
        yCalc = yUnivers(MyRcPar, sHI)
        xCalc = xUnivers(MyRcPar, sWI / 2)

        ' EpMaxCalcul is passed as the steel's upper thickness limit (EpPlagesMax). EpMinCalcul,
        ' the governing section thickness, is passed as EpProf.
        Call DrawEpEtFyCalcul(MyGr, MyRcPar, MyStretch, EpMaxCalcul, EpMinCalcul, FyCalcul, xCalc, yCalc, MyFontTitre)

        'Information sur le CHOIX ACTUEL
        '-------------------------------
        MyTitre = MyNuance & " - " & MyQualite & " - " & MyReduc
        MySectionFont = New Font(MyFontNormal.Name, 8, FontStyle.Bold)
        MyTitreBrush = New SolidBrush(Color.DarkRed)

        Dim wTitreCourant As Single = MyGr.MeasureString(MyTitre, MySectionFont).Width
        Dim hTitreCourant As Single = MyGr.MeasureString(MyTitre, MySectionFont).Height

        ' The current grade, quality and curve title is drawn straight in pixels, centred
        ' horizontally and half a line below the top, without going through MyRcPar.
        MyGr.DrawString(MyTitre, MySectionFont, MyTitreBrush, sWI / 2 - wTitreCourant / 2, 0.5 * hTitreCourant)

        MyFontTitre.Dispose()
        MyPen.Dispose()
        MyStrokeBrush.Dispose()
        MySectionFont.Dispose()
        MyTitreBrush.Dispose()

        'On restaure l'unité de longueur en vigueur à l'appel de cette procédure
        InfoUnit.indUnitLongueur = indUnitLongueur

    End Sub

    ''' <summary>
    ''' Draws one reduction curve as a staircase, with each Fy multiplied by kFact to match the
    ''' stretched vertical axis. Example: plages (0,355), (16,345), (40,335) and EpMax 63 give
    ''' coloured treads 0–16 at 355, 16–40 at 345 and 40–63 at 335. Black risers are drawn at 16 and
    ''' 40, and black verticals drop from each step and from EpMax down to the axis. Plages must
    ''' hold at least one entry, since the last one is indexed directly.
    ''' </summary>
    Private Overloads Sub DrawReductionCurve(ByVal MyGr As Graphics,
                                             ByVal RcParAff As struc_Affichage,
                                             ByVal kFact As Double,
                                             ByVal lSelect As Boolean,
                                             ByVal EpMax As Double,
                                             ByVal Plages As List(Of strucPlage),
                                             ByVal MyColor As Color,
                                             ByVal iEp As Integer)

        Dim nb_plages As Integer
        Dim i As Integer
        Dim j As Integer

        Dim zCaption As String

        Dim MyPen As Pen
        Dim MyPenBlack As Pen
        Dim MyBrush As SolidBrush

        'On établit le nombre de plages à tracer
        nb_plages = Plages.Count

        'On trace chaque plange
        '----------------------
        MyPen = New Pen(MyColor, iEp)
        MyPenBlack = New Pen(Color.Black, 0.75)
        MyBrush = New SolidBrush(MyColor)

        If lSelect Then
            ' Each tread runs from its own Ep to the next plage's Ep at its own Fy. The black
            ' riser then joins it to the next level at the shared thickness.
            For i = 0 To nb_plages - 2
                Call AddLigne(MyGr, MyPen,
                              Plages(i).Ep,
                              kFact * Plages(i).Fy,
                              Plages(i + 1).Ep,
                              kFact * Plages(i).Fy,
                              RcParAff)

                Call AddLigne(MyGr, MyPenBlack,
                              Plages(i + 1).Ep,
                              kFact * Plages(i).Fy,
                              Plages(i + 1).Ep,
                              kFact * Plages(i + 1).Fy,
                              RcParAff)

            Next

            ' The last plage has no successor, so its tread is closed at the curve's EpMax.
            Call AddLigne(MyGr, MyPen,
                          Plages(nb_plages - 1).Ep,
                          kFact * Plages(nb_plages - 1).Fy,
                          EpMax,
                          kFact * Plages(nb_plages - 1).Fy,
                          RcParAff)

            ' The verticals drop from every step corner to the horizontal axis, so each thickness
            ' bound can be read off where it meets the axis.
            For j = 0 To nb_plages - 1
                Call AddLigne(MyGr, MyPenBlack,
                              Plages(j).Ep, 0,
                              Plages(j).Ep,
                              kFact * Plages(j).Fy,
                              RcParAff)
            Next

            ' The final drop at EpMax uses the last plage's height, which closes the staircase on
            ' the right.
            Call AddLigne(MyGr, MyPenBlack,
                          EpMax, 0,
                          EpMax,
                          kFact * Plages(nb_plages - 1).Fy,
                          RcParAff)
        End If
        'On trace ensuite les indications de limite élastique
        '----------------------------------------------------
        If lSelect Then
            For i = 0 To nb_plages - 2
                ' The caption shows the unscaled Fy but sits at the scaled height, centred over
                ' the middle of its tread. The last tread's midpoint uses EpMax as its right end.
                zCaption = Format(Plages.Item(i).Fy, "0")
                Call AddTexte(MyGr,
                              MyBrush,
                              zCaption, MyFontCotation,
                              (Plages.Item(i).Ep + Plages.Item(i + 1).Ep) / 2, kFact * Plages.Item(i).Fy,
                              0, RcParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
            Next

            zCaption = Format(Plages(nb_plages - 1).Fy, "0")
            Call AddTexte(MyGr,
                          MyBrush,
                          zCaption,
                          MyFontCotation,
                          (EpMax + Plages(nb_plages - 1).Ep) / 2,
                          kFact * Plages(nb_plages - 1).Fy,
                          0, RcParAff,
                          HorizontalAlignment.Center,
                          VerticalAlignement.Top)

            For j = 0 To nb_plages - 1
                ' Thickness bounds are divided by the mm length factor and printed as bare numbers
                ' at each step's foot. The axis title already states mm.
                zCaption = GetStringWithUnit(Plages(j).Ep / kUnitLongueur(enu_UnitLongueur.mm), enu_TypeVariable.SansDimension, False)
                Call AddTexte(MyGr,
                              Brushes.Black,
                              zCaption, MyFontCotation,
                              Plages(j).Ep,
                              0, 0, RcParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
            Next

            zCaption = GetStringWithUnit(EpMax / kUnitLongueur(enu_UnitLongueur.mm), enu_TypeVariable.SansDimension, False)
            Call AddTexte(MyGr,
                          Brushes.Black,
                          zCaption,
                          MyFontCotation, EpMax,
                          0, 0, RcParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)

        End If

        MyPen.Dispose()
        MyPenBlack.Dispose()
        MyBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Marks the section's governing thickness EpProf with a vertical up to its computed fy. When
    ''' EpProf is beyond EpPlagesMax, the line is dashed and a horizontal from EpPlagesMax out to
    ''' EpProf is added at that fy level, showing the thickness lies past the tabulated range. A
    ''' caption "t = … mm - fy = … MPa" is then placed at (xBoni, zBoni).
    ''' </summary>
    Private Sub DrawEpEtFyCalcul(ByVal MyGr As Graphics,
                                 ByVal RcParAff As struc_Affichage,
                                 ByVal kFact As Double,
                                 ByVal EpPlagesMax As Double,
                                 ByVal EpProf As Double,
                                 ByVal FyCalcul As Double,
                                 ByVal xBoni As Double,
                                 ByVal zBoni As Double,
                                 ByVal MyFont As Font)

        Dim eLabel As String

        Dim MyCol As Color
        Dim MyPen1 As Pen
        Dim MyPen2 As Pen
        Dim MyBrush As SolidBrush

        'On trace ensuite l'épaisseur du profil et la limite élastique calculée associée
        '-------------------------------------------------------------------------------

        'On choisit enfin une couleur voyante
        MyCol = Color.DarkOrchid

        MyPen1 = New Pen(MyCol, 2)
        MyPen2 = New Pen(MyCol, 2)
        MyBrush = New SolidBrush(MyCol)

        ' Only MyPen2 is dashed. The thickness label below stays solid either way.
        If IsGreater(EpProf, EpPlagesMax) Then
            MyPen2.DashStyle = Drawing2D.DashStyle.Dash
        End If

        eLabel = GetStringWithUnit(EpProf / kUnitLongueur(enu_UnitLongueur.mm), enu_TypeVariable.SansDimension, False)

        Call AddTexte(MyGr, MyBrush, eLabel, MyFont, EpProf, 0, 0, RcParAff, HorizontalAlignment.Center, VerticalAlignement.Top)

        Call AddLigne(MyGr, MyPen2, EpProf, 0, EpProf, kFact * FyCalcul, RcParAff)

        If IsGreater(EpProf, EpPlagesMax) Then Call AddLigne(MyGr, MyPen2, EpPlagesMax, kFact * FyCalcul, EpProf, kFact * FyCalcul, RcParAff)

        eLabel = "t = " & GetStringWithUnit(EpProf / kUnitLongueur(enu_UnitLongueur.mm), enu_TypeVariable.SansDimension, False) &
                 " mm   -  fy = " & Format(FyCalcul, "0") & " MPa"

        Call AddTexte(MyGr, MyBrush, eLabel, MyFont, xBoni, zBoni, 0, RcParAff, HorizontalAlignment.Center, VerticalAlignement.Bottom)

        MyPen1.Dispose()
        MyPen2.Dispose()
        MyBrush.Dispose()

    End Sub
    ''' <summary>
    ''' Scans every curve of every quality of the grade. EpMin becomes the smallest starting
    ''' thickness, EpMax the largest curve EpMax, and VMax the largest Fy or Fu of any plage. If the
    ''' grade has no curves, all three outputs stay 0. Each curve must have at least one plage,
    ''' because item 0 is read.
    ''' </summary>
    Private Sub ExtraitValeursEnveloppeAciers(ByVal Nuance As String,
                                              ByVal Variable As EnuDrawProperty,
                                              ByRef EpMin As Double,
                                              ByRef EpMax As Double,
                                              ByRef VMax As Double)

        EpMin = 0
        EpMax = 0
        VMax = 0

        Dim lEpMinSet As Boolean = False

        For Each kvp As KeyValuePair(Of String, strucQualite) In NewSteelBase.Grades.Item(Nuance).Qualites
            Dim MyQualIndex As strucQualite = kvp.Value
            For Each kvp2 As KeyValuePair(Of String, strucReduction) In MyQualIndex.ReductionCurv

                ' The first curve's starting thickness seeds the minimum.
                If Not lEpMinSet Then
                    EpMin = kvp2.Value.Plages.Item(0).Ep
                    lEpMinSet = True
                Else
                    EpMin = Math.Min(EpMin, kvp2.Value.Plages.Item(0).Ep)
                End If

                ' EpMax needs no seed flag because thicknesses are positive, so starting from 0 is
                ' harmless for a maximum.
                EpMax = Math.Max(EpMax, kvp2.Value.EpMax)

                For Each Plage As strucPlage In kvp2.Value.Plages
                    Select Case Variable
                        Case EnuDrawProperty.Fu
                            VMax = Math.Max(VMax, Plage.Fu)
                        Case EnuDrawProperty.Fy
                            VMax = Math.Max(VMax, Plage.Fy)
                    End Select
                Next
            Next
        Next

    End Sub

#End Region

#Region "Gestion des aciers"

    Private Sub chk_FyImposed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_FyImposed.CheckedChanged

        ' lBuild is set while the form is being filled, so control changes made during
        ' construction do not rewrite the section.
        If lBuild Then Exit Sub

        MySection.AcierNew.lUser = chk_FyImposed.Checked

        ' Putting the last valid typed value back into the text box raises txt_fy_TextChanged when
        ' the text changes, which revalidates it and stores it in FyImpose.
        If MySection.AcierNew.lUser Then txt_fy.Text = StockFy

        ' For welded profiles given by dimensions, the steel grid and curve only make sense once a
        ' profile is picked in lst_PRSDimensions_Profiles. OK is enabled only if a profile is
        ' picked and fy is either imposed or taken from a grid row.
        If MySection.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions Then

            grid_Steel.Visible = Not chk_FyImposed.Checked _
                                 AndAlso lst_PRSDimensions_Profiles.SelectedItems.Count > 0
            lbl_VersionAciers.Visible = Not chk_FyImposed.Checked _
                                 AndAlso lst_PRSDimensions_Profiles.SelectedItems.Count > 0
            img_ReductionCurve.Visible = Not chk_FyImposed.Checked _
                                         AndAlso grid_Steel.SelectedRows.Count > 0 _
                                         AndAlso lst_PRSDimensions_Profiles.SelectedItems.Count > 0
            btn_OK.Enabled = lst_PRSDimensions_Profiles.SelectedItems.Count > 0 AndAlso (MySection.AcierNew.lUser OrElse grid_Steel.SelectedRows.Count > 0)

        Else

            grid_Steel.Visible = Not chk_FyImposed.Checked
            lbl_VersionAciers.Visible = Not chk_FyImposed.Checked
            img_ReductionCurve.Visible = Not chk_FyImposed.Checked AndAlso grid_Steel.SelectedRows.Count > 0
            btn_OK.Enabled = MySection.AcierNew.lUser OrElse grid_Steel.SelectedRows.Count > 0

        End If

        ' The fy entry controls are shown exactly when the grid controls are hidden by the check
        ' box.
        rtxt_fy.Visible = chk_FyImposed.Checked
        txt_fy.Visible = chk_FyImposed.Checked
        lbl_fy_Unit.Visible = chk_FyImposed.Checked

        FillProperties()
        img_Profile.Invalidate()

    End Sub
    Private Sub txt_fy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_fy.TextChanged

        Dim lRes As Boolean

        Dim Value As Double

        ' Colour, error icon and Tag are reset first, so an earlier error does not linger once the
        ' input becomes valid.
        sender.ForeColor = ColorOK

        'Reinitialisation erreur
        err_Calculation.SetError(sender, String.Empty)

        'Initialisation
        sender.Tag = String.Empty

        ' ValideSaisieTextBox returns True when the text fails validation against FYMIN and FYMAX.
        ' That branch shows the error and blocks OK.
        If ValideSaisieTextBox(sender.Text, True, True, Limits.FYMIN, True, True, Limits.FYMAX, 1, False, Value) Then

            sender.ForeColor = ColorError
            GestionErreurTextBox(sender, err_Calculation, Limits.FYMIN, True, True, Limits.FYMAX, True, True, 1, False, lRes, "fy", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, " MPa")

            btn_OK.Enabled = False

        Else

            ' StockFy keeps the last accepted value so the check box handler can put it back after
            ' the user switches modes.
            StockFy = Value

            MySection.AcierNew.FyImpose = Value

            btn_OK.Enabled = True

        End If

        ' The properties and picture are refreshed on both branches, so they reflect the stored
        ' FyImpose even while the current text is invalid.
        FillProperties()
        img_Profile.Invalidate()

    End Sub
    Private Sub lnk_tecom_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk_tecom.LinkClicked

        Try
            ' Opens a mailto link through the shell. Any exception, such as no mail handler, is
            ' swallowed, so the form stays usable.
            Process.Start("mailto:sections.support@steelsections.example")

        Catch ex As Exception

        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Groups the three keys that pick one reduction curve (grade, quality and curve name, as read
    ''' from the grid row above) with an availability flag.
    ''' </summary>
    Structure strucAcierLocal

        Dim Nuance As String
        Dim Qualite As String
        Dim Reduc As String
        Dim lAvailable As Boolean

    End Structure

End Class
