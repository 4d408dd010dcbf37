' Part of the wind-parameter form: it paints the custom tab buttons and the main panel border, and
' it routes user edits into the MyVent model and the OptionsNDCVent flags. Button hover and
' selection are kept in lBtnTouched and lBtnSelected, keyed by control name. Setting one of these
' flags and invalidating the button makes the next paint read the flag. Each edit handler first
' returns when lBuild is True. Code that writes to controls itself sets lBuild around those
' writes, so handlers do not feed displayed values back into MyVent. Per-side arrays use index 0
' for PignonA, 1 for PignonX, 2 for LongPan1 and 3 for LongPanN.
Option Strict Off
Option Explicit On

Imports Elnevik_Analys2D


Partial Public Class Frm_MeteoVentNewGeneral
    Inherits System.Windows.Forms.Form

#Region "Outillage Graphique"

    ''' <summary>
    ''' Paints one tab button as a six-point outline with both top corners cut off at 45 degrees.
    ''' Each chamfer is Limites.Height * HSIZEBTN deep. For Width=100 and Height=20, the points run
    ''' (0,20), (0,20h), (20h,0), (99-20h,0), (99,20h), (99,20), where h is HSIZEBTN. An idle tab
    ''' has every Y except the bottom ones pushed down by 5.
    ''' </summary>
    Private Sub DrawBtnTab(ByVal MyGr As Graphics, ByVal Limites As Rectangle, ByVal lTouched As Boolean, _
                           ByVal lSelected As Boolean, ByVal Text As String, ByVal MyFont As Font, _
                           ByVal lFirst As Boolean)

        Dim ClrText As Color
        Dim TmpX As Single
        Dim TmpY As Single
        Dim ClrPen As Pen
        Dim MyPolygon(), MyPolyg(5) As PointF
        Dim i As Integer
        Dim j As Integer
        Dim TheBrush As SolidBrush
        Dim TmpDecal As Single
        ClrText = Color.Black
        ' Drawing uses the button's own Graphics, so the rectangle is moved to the origin and only
        ' its size is kept.
        Limites.X = 0
        Limites.Y = 0

        Using brFond As New SolidBrush(ClrFond)
            MyGr.FillRectangle(brFond, Limites)
        End Using

        TmpX = 0
        TmpY = 0
        TmpDecal = 0

        ' A tab that is neither hovered nor selected is drawn 5 pixels lower than the others.
        ' TmpDecal carries that offset into the polygon and into the text position.
        If lTouched = False And lSelected = False Then
            TmpX = 0
            TmpDecal = 5
        End If

        MyPolyg(1).X = TmpX
        MyPolyg(1).Y = Limites.Height * HSIZEBTN + TmpDecal
        MyPolyg(2).X = Limites.Height * HSIZEBTN + TmpX
        MyPolyg(2).Y = TmpDecal
        MyPolyg(3).X = Limites.Width - Limites.Height * HSIZEBTN - TmpX - 1
        MyPolyg(3).Y = TmpDecal
        MyPolyg(4).X = Limites.Width - TmpX - 1
        MyPolyg(4).Y = Limites.Height * HSIZEBTN + TmpDecal
        MyPolyg(5).X = Limites.Width - TmpX - 1
        MyPolyg(5).Y = CSng(Limites.Height)
        MyPolyg(0).X = TmpX
        MyPolyg(0).Y = CSng(Limites.Height)
        Using brBackG As New SolidBrush(ClrBackG)
            MyGr.FillPolygon(brBackG, MyPolyg)
        End Using

        ' MyPolygon takes points 1 to 4 of the outline, which form the band across the chamfered
        ' top. That band is tinted ClrBtnActif when the tab is selected and ClrBord when it is
        ' only hovered.
        ReDim MyPolygon(3)
        For i = 1 To 4
            MyPolygon(i - 1).X = MyPolyg(i).X
            MyPolygon(i - 1).Y = MyPolyg(i).Y
        Next

        If lSelected Then
            TheBrush = New SolidBrush(ClrBtnActif)
            MyGr.FillPolygon(TheBrush, MyPolygon)
            TheBrush.Dispose()

        ElseIf lTouched Then
            TheBrush = New SolidBrush(ClrBord)
            MyGr.FillPolygon(TheBrush, MyPolygon)
            TheBrush.Dispose()
        End If

        ' After this, the right-hand points and the size are pulled in by one pixel. This keeps
        ' the outline on the last visible column and row rather than one past the edge.
        Limites.Width = Limites.Width - 1
        Limites.Height = Limites.Height - 1
        For j = 3 To 5
            MyPolyg(j).X = MyPolyg(j).X - 1
        Next

        ClrPen = New Pen(ClrBord)

        If TmpX > 0 Then
            MyGr.DrawLine(ClrPen, Limites.X, Limites.Y + Limites.Height, MyPolyg(0).X, MyPolyg(0).Y - 1)
            MyGr.DrawLine(ClrPen, Limites.X + Limites.Width + 1, Limites.Y + Limites.Height, MyPolyg(5).X, MyPolyg(5).Y - 1)
        End If

        ' Draws the open polyline from point 0 to point 5: left side, top, right side. The bottom
        ' edge is not part of this loop.
        For i = 0 To MyPolyg.GetUpperBound(0) - 1
            MyGr.DrawLine(ClrPen, MyPolyg(i).X, MyPolyg(i).Y, MyPolyg(i + 1).X, MyPolyg(i + 1).Y)
        Next

        ' Only unselected tabs get a bottom edge, drawn one pixel above the bottom. A selected tab
        ' stays open at the bottom.
        If lSelected = False Then
            MyGr.DrawLine(ClrPen, MyPolyg(0).X, MyPolyg(0).Y - 1, MyPolyg(5).X, MyPolyg(5).Y - 1)
        End If
        ClrPen.Dispose()

        Dim hstring As Single
        Dim wstring As Single
        ' The text is centred across the width. Vertically it is centred in the space below
        ' TmpDecal, so it drops together with an idle tab.
        hstring = MyGr.MeasureString(Text, MyFont).Height
        wstring = MyGr.MeasureString(Text, MyFont).Width
        Using brText As New SolidBrush(ClrText)
            MyGr.DrawString(Text, MyFont, brText, (Limites.Width - wstring) / 2, TmpDecal + (Limites.Height - TmpDecal - hstring) / 2)
        End Using

    End Sub

    ''' <summary>
    ''' Marks the button as selected by name and forces a repaint, so its paint code can read the
    ''' flag. The Button overload below does the same.
    ''' </summary>
    Private Sub GereSelectBouton(ByVal MyBtn As ToolStripButton)
        lBtnSelected(MyBtn.Name) = True
        MyBtn.Invalidate()
    End Sub

    Private Sub GereSelectBouton(ByVal MyBtn As Button)
        lBtnSelected(MyBtn.Name) = True
        MyBtn.Invalidate()
    End Sub

    ''' <summary>
    ''' Hover handler shared by the three tab buttons. It uses late binding on sender, which Option
    ''' Strict Off allows, to set the touched flag and repaint.
    ''' </summary>
    Private Sub GestionButtons_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_GeneralN.MouseEnter, Btn_PignonA.MouseEnter, Btn_NdC.MouseEnter
        lBtnTouched(sender.name) = True
        sender.invalidate()
    End Sub

    Private Sub GestionButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_GeneralN.MouseLeave, Btn_PignonA.MouseLeave, Btn_NdC.MouseLeave
        lBtnTouched(sender.name) = False
        sender.invalidate()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel black line along the bottom row of the sender's surface.
    ''' </summary>
    Private Sub ToolStripMain_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim MyGr As Graphics = e.Graphics
        MyGr.DrawLine(Pens.Black, 0, sender.height - 1, sender.width, sender.height - 1)
    End Sub

    Private Sub Pan_Main_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Pan_Main.Paint
        DrawBordureMain(e.Graphics, sender.bounds)
    End Sub

    ''' <summary>
    ''' Draws the left, right and bottom edges of the main panel in full. The top edge starts at
    ''' (Btn_GeneralN.Width - 1) * 3 and runs to the right edge, leaving the part under the tabs
    ''' open. For a button width of 101, the top line starts at x=300.
    ''' </summary>
    Private Sub DrawBordureMain(ByVal MyGr As Graphics, ByVal Limites As Rectangle)

        Limites.Width = Limites.Width - 1
        Limites.Height = Limites.Height - 1
        Limites.X = 0
        Limites.Y = 0
        Dim ClrPen As New Pen(ClrBord)
        MyGr.DrawLine(ClrPen, Limites.X, _
                          Limites.Y + Limites.Height, Limites.X, Limites.Y)
        MyGr.DrawLine(ClrPen, Limites.X + Limites.Width, _
                          Limites.Y + Limites.Height, Limites.X + Limites.Width, Limites.Y)
        MyGr.DrawLine(ClrPen, Limites.X + Limites.Width, _
                          Limites.Y + Limites.Height, Limites.X, Limites.Y + Limites.Height)
        MyGr.DrawLine(ClrPen, Limites.X + Limites.Width, _
                          Limites.Y, Limites.X + (Btn_GeneralN.Width - 1) * 3, Limites.Y)
        ClrPen.Dispose()
    End Sub


#End Region


    Private Sub opt_CdirEgal1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_CdirEgal1.CheckedChanged

        ' Sets the imposed-coefficient flag, then refreshes the displayed direction coefficients,
        ' which depend on that flag.
        If lBuild Then Exit Sub
        MyVent.lCdir1Imposed = opt_CdirEgal1.Checked
        MAJ_CoefDirectionFrenchNA()

    End Sub

    Private Sub opt_ReductionCorrelation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_ReductionCorrelation.CheckedChanged

        If lBuild Then Exit Sub
        MyVent.lRedLackCorrelation = opt_ReductionCorrelation.Checked

    End Sub

    ''' <summary>
    ''' A single handler for seven checkboxes. Each call copies all seven states, so it does not
    ''' matter which box raised the event.
    ''' </summary>
    Private Sub chk_OptionsNdC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_DrawZones.CheckedChanged, chk_Parameters.CheckedChanged, _
     chk_PortalActions.CheckedChanged, chk_LongPan1.CheckedChanged, chk_LongPanN.CheckedChanged, chk_PignonA.CheckedChanged, chk_PignonX.CheckedChanged

        If lBuild Then Exit Sub
        OptionsNDCVent.lDrawFiguresCpe = chk_DrawZones.Checked
        OptionsNDCVent.lParameters = chk_Parameters.Checked
        OptionsNDCVent.lActionsPortals = chk_PortalActions.Checked
        OptionsNDCVent.lLongPan1 = chk_LongPan1.Checked
        OptionsNDCVent.lLongPanN = chk_LongPanN.Checked
        OptionsNDCVent.lPignonA = chk_PignonA.Checked
        OptionsNDCVent.lPignonX = chk_PignonX.Checked

    End Sub

    Private Sub rbtn_ValeursParDefaut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn_ValeursParDefaut.CheckedChanged

        If lBuild Then Exit Sub
        ' A user frequency is the opposite of the "default values" choice. InitialiseFrequences
        ' runs inside lBuild, so the controls it fills do not trigger their own handlers.
        MyVent.lFrequenceUser = Not rbtn_ValeursParDefaut.Checked
        lBuild = True
        InitialiseFrequences()
        ' lBuild is set back to False whatever it was before this handler ran.
        lBuild = False

    End Sub

    Private Sub cmb_RegionVent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_RegionVent.SelectedIndexChanged

        If lBuild Then Exit Sub

        Dim TheEnum As enu_RegionVentFrenchNA

        ' Combo index 0 to 7 maps to the eight regions in list order. Any other index, such as -1
        ' with no selection, leaves TheEnum at its default value of 0.
        Select Case cmb_RegionVent.SelectedIndex
            Case 0
                TheEnum = enu_RegionVentFrenchNA.Region_1
            Case 1
                TheEnum = enu_RegionVentFrenchNA.Region_2
            Case 2
                TheEnum = enu_RegionVentFrenchNA.Region_3
            Case 3
                TheEnum = enu_RegionVentFrenchNA.Region_4
            Case 4
                TheEnum = enu_RegionVentFrenchNA.Guadeloupe
            Case 5
                TheEnum = enu_RegionVentFrenchNA.Guyane
            Case 6
                TheEnum = enu_RegionVentFrenchNA.Martinique
            Case 7
                TheEnum = enu_RegionVentFrenchNA.Réunion
        End Select

        MyVent.RegionFrenchNA = TheEnum

        ' After the region is assigned, the base speed is read back from MyVent, so the box shows
        ' whatever value the model now holds. The write is wrapped in lBuild so
        ' txt_BaseVitesseVent_TextChanged does not store it again.
        Dim TheVb As Double
        TheVb = MyVent.VitesseBase

        lBuild = True
        txt_BaseVitesseVent.Text = GetStringWithUnit(TheVb, enu_TypeVariable.SansDimension, False)
        lBuild = False
    End Sub

    Private Sub txt_Orientation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Orientation.TextChanged
        If lBuild Then Exit Sub

        Dim TheValue As Double
        Dim Valid As Integer
        ' ValideSaisieTextBox returning 0 means the text was accepted and TheValue holds the
        ' parsed number. Any other result changes only the text colour and leaves MyVent
        ' unchanged.
        Valid = ValideSaisieTextBox(txt_Orientation.Text, False, False, 0, False, False, CORIENTMAX, 1, False, TheValue)

        If Valid = 0 Then
            MyVent.OrientationBatiment = CDbl(TheValue)
            txt_Orientation.ForeColor = ColorOK
            ' A valid orientation refreshes the direction coefficients and clears the orientation
            ' ErrorProvider message.
            MAJ_CoefDirectionFrenchNA()
            Err_Orientation.SetError(txt_Orientation, "")
        Else
            txt_Orientation.ForeColor = ColorError
        End If

    End Sub

    Private Sub txt_BaseVitesseVent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_BaseVitesseVent.TextChanged
        If lBuild Then Exit Sub

        Dim TheValue As Double
        Dim Valid As Integer
        Valid = ValideSaisieTextBox(txt_BaseVitesseVent.Text, True, True, 10, True, True, VBASEMAX, 1, False, TheValue)

        If Valid = 0 Then
            MyVent.VitesseBase = CDbl(TheValue)
            txt_BaseVitesseVent.ForeColor = ColorOK
            ' Only a valid base speed refreshes the edit button state. Invalid text leaves the
            ' model and the button unchanged.
            MAJ_BoutonEdition()
        Else
            txt_BaseVitesseVent.ForeColor = ColorError
        End If

    End Sub

    Private Sub txt_CoefSaison_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_CoefSaison.TextChanged
        If lBuild Then Exit Sub

        Dim TheValue As Double
        Dim Valid As Integer
        Valid = ValideSaisieTextBox(txt_CoefSaison.Text, True, False, 0.5, True, True, 1, 1, False, TheValue)

        If Valid = 0 Then
            MyVent.CoefSeason = CDbl(TheValue)
            txt_CoefSaison.ForeColor = ColorOK
        Else
            txt_CoefSaison.ForeColor = ColorError
        End If

    End Sub

    ''' <summary>
    ''' The sender's name gives the side index, using the same mapping as the other per-side
    ''' handlers.
    ''' </summary>
    Private Sub CoefDirSide_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles txt_CDirLongPan1.TextChanged, txt_CDirLongPanN.TextChanged, txt_CDirPignonA.TextChanged, txt_CDirPignonX.TextChanged

        If lBuild Then Exit Sub

        Dim TheSide As Integer
        Dim TheCoef As Double


        Select Case sender.name
            Case txt_CDirLongPan1.Name
                TheSide = 2
            Case txt_CDirLongPanN.Name
                TheSide = 3
            Case txt_CDirPignonA.Name
                TheSide = 0
            Case txt_CDirPignonX.Name
                TheSide = 1
        End Select

        Dim Valid As Integer
        With sender
            Valid = ValideSaisieTextBox(.text, True, True, 0.5, True, True, 1, 1, False, TheCoef)
        End With

        If Valid = 0 Then
            sender.forecolor = ColorOK
            MyVent.CoefficientDirection(TheSide) = TheCoef

            ' lSaisieOK records whether this box is currently accepted. On the first valid entry
            ' after it was False, the box is widened by DECICONERROR and its own ErrorProvider
            ' message is cleared. Later valid edits skip this step, so the width grows only once
            ' per transition. This handler never sets the flag back to False.
            If lSaisieOK(sender.name) = False Then
                lSaisieOK(sender.name) = True
                sender.width += DECICONERROR
                Select Case sender.name
                    Case txt_CDirLongPan1.Name
                        Err_CDirLongPan1.SetError(txt_CDirLongPan1, "")
                    Case txt_CDirLongPanN.Name
                        Err_CDirLongPanN.SetError(txt_CDirLongPanN, "")
                    Case txt_CDirPignonA.Name
                        Err_CDirPignonA.SetError(txt_CDirPignonA, "")
                    Case txt_CDirPignonX.Name
                        Err_CDirPignonX.SetError(txt_CDirPignonX, "")
                End Select

            End If
        Else
            sender.forecolor = ColorError
        End If

    End Sub

    Private Sub OrographySide_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles txt_OrographyLongPan1.TextChanged, txt_OrographyLongPanN.TextChanged, txt_OrographyPignonA.TextChanged, txt_OrographyPignonX.TextChanged

        If lBuild Then Exit Sub

        Dim TheSide As Integer
        Dim TheOrography As Double
        ' Coef_Turb is replaced by the turbulence box for the same side. That box is then passed
        ' on so the recomputed turbulence can be displayed there.
        Dim Coef_Turb As New TextBox

        Select Case sender.name
            Case txt_OrographyLongPan1.Name
                TheSide = 2
                Coef_Turb = txt_CoefTurbulenceLongPan1
            Case txt_OrographyLongPanN.Name
                TheSide = 3
                Coef_Turb = txt_CoefTurbulenceLongPanN
            Case txt_OrographyPignonA.Name
                TheSide = 0
                Coef_Turb = txt_CoefTurbulencePignonA
            Case txt_OrographyPignonX.Name
                TheSide = 1
                Coef_Turb = txt_CoefTurbulencePignonX
        End Select

        Dim Valid As Integer
        With sender
            Valid = ValideSaisieTextBox(.text, True, True, 0, True, True, 2, 1, False, TheOrography)
        End With

        If Valid = 0 Then
            sender.forecolor = ColorOK
            MyVent.C0_Orography(TheSide) = TheOrography

            If lSaisieOK(sender.name) = False Then
                lSaisieOK(sender.name) = True
                sender.width += DECICONERROR

                Select Case sender.name
                    Case txt_OrographyLongPan1.Name
                        Err_COroLongpan1.SetError(txt_OrographyLongPan1, "")
                    Case txt_OrographyLongPanN.Name
                        Err_COroLongPanN.SetError(txt_OrographyLongPanN, "")
                    Case txt_OrographyPignonA.Name
                        Err_COroPignonA.SetError(txt_OrographyPignonA, "")
                    Case txt_OrographyPignonX.Name
                        Err_COroPignonX.SetError(txt_OrographyPignonX, "")
                End Select

            End If

            'Coef de turbulence maj si F _ NA
            If lFrenchNA Then
                MAJ_CoefficientTurbulence(TheSide, Coef_Turb)
            End If

        Else
            sender.forecolor = ColorError
        End If

    End Sub

    Private Sub CategorieTerrainChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_CategoriePignonA.SelectedIndexChanged, cmb_CategoriePignonX.SelectedIndexChanged, cmb_CategorieLongPan1.SelectedIndexChanged, cmb_CategorieLongPanN.SelectedIndexChanged

        If lBuild Then Exit Sub

        Dim Coef_Turb As New TextBox
        Dim TheSide As Integer

        Select Case sender.name
            Case cmb_CategoriePignonA.Name
                TheSide = 0
                ' The combo's SelectedIndex is stored directly as the terrain category.
                ' MAJ_CoefficientRugosite then refreshes that side's three roughness boxes.
                MyVent.CategorieTerrain(TheSide) = sender.SelectedIndex
                MAJ_CoefficientRugosite(TheSide, txt_Z0PignonA, _
                                                txt_ZMinPignonA, _
                                                txt_kRPignonA)
                Coef_Turb = txt_CoefTurbulencePignonA
            Case cmb_CategoriePignonX.Name
                TheSide = 1
                MyVent.CategorieTerrain(TheSide) = sender.SelectedIndex
                MAJ_CoefficientRugosite(TheSide, txt_Z0PignonX, _
                                                txt_ZMinPignonX, _
                                                txt_KrPignonX)
                Coef_Turb = txt_CoefTurbulencePignonX
            Case cmb_CategorieLongPan1.Name
                TheSide = 2
                MyVent.CategorieTerrain(TheSide) = sender.SelectedIndex
                MAJ_CoefficientRugosite(TheSide, txt_Z0LongPan1, _
                                                txt_ZMinLongPan1, _
                                                txt_KRLongPan1)
                Coef_Turb = txt_CoefTurbulenceLongPan1
            Case cmb_CategorieLongPanN.Name
                TheSide = 3
                MyVent.CategorieTerrain(TheSide) = sender.SelectedIndex
                MAJ_CoefficientRugosite(TheSide, txt_Z0LongPanN, _
                                                txt_ZMinLongPanN, _
                                                txt_KRLongPanN)
                Coef_Turb = txt_CoefTurbulenceLongPanN

        End Select

        'Coef de turbulence maj si F _ NA
        If lFrenchNA Then
            MAJ_CoefficientTurbulence(TheSide, Coef_Turb)
        End If

    End Sub

    Private Sub CoefTurbulenceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_CoefTurbulencePignonA.TextChanged, txt_CoefTurbulencePignonX.TextChanged, txt_CoefTurbulenceLongPan1.TextChanged, txt_CoefTurbulenceLongPanN.TextChanged
        ' Turbulence is typed by hand only when the French annex is off. Under the annex these
        ' boxes are filled by MAJ_CoefficientTurbulence, and edits to them are ignored here. This
        ' check comes before the lBuild guard.
        If lFrenchNA = False Then

            If lBuild Then Exit Sub

            Dim TheSide As Integer
            Dim TheCoef As Double


            Select Case sender.name
                Case txt_CoefTurbulenceLongPan1.Name
                    TheSide = 2
                Case txt_CoefTurbulenceLongPanN.Name
                    TheSide = 3
                Case txt_CoefTurbulencePignonA.Name
                    TheSide = 0
                Case txt_CoefTurbulencePignonX.Name
                    TheSide = 1
            End Select

            Dim Valid As Integer
            With sender
                Valid = ValideSaisieTextBox(.text, True, True, 0, False, True, 10, 1, False, TheCoef)
            End With

            If Valid = 0 Then
                sender.forecolor = ColorOK
                ' The value is stored through MyVent's default indexed property with the side
                ' index. The other per-side handlers use named properties instead.
                MyVent(TheSide) = TheCoef

                If lSaisieOK(sender.name) = False Then
                    lSaisieOK(sender.name) = True
                    sender.width += DECICONERROR

                    Select Case sender.name
                        Case txt_CoefTurbulenceLongPan1.Name
                            Err_CTurbLongPan1.SetError(txt_CoefTurbulenceLongPan1, "")
                        Case txt_CoefTurbulenceLongPanN.Name
                            Err_CTurbLongPanN.SetError(txt_CoefTurbulenceLongPanN, "")
                        Case txt_CoefTurbulencePignonA.Name
                            Err_CTurbPignonA.SetError(txt_CoefTurbulencePignonA, "")
                        Case txt_CoefTurbulencePignonX.Name
                            Err_CTurbPignonX.SetError(txt_CoefTurbulencePignonX, "")
                    End Select

                End If
            Else
                sender.forecolor = ColorError
            End If

        End If

    End Sub

    Private Sub cmb_ZoneCoefDir_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_ZoneCoefDir.SelectedIndexChanged

        If lBuild Then Exit Sub

        ' Index 0 to 2 maps to zones 1 to 3. Any other index keeps the previous zone, but the
        ' coefficients are still refreshed.
        Select Case cmb_ZoneCoefDir.SelectedIndex
            Case 0
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone1
            Case 1
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone2
            Case 2
                MyVent.ZoneCoefDirectionFNA = enu_ZoneCoefDirFrenchNA.Zone3
        End Select

        MAJ_CoefDirectionFrenchNA()

    End Sub

    ''' <summary>
    ''' Redisplays the direction coefficients inside lBuild, so filling the CDir boxes does not call
    ''' CoefDirSide_Changed and store the values back. lBuild ends False even if it was True on
    ''' entry.
    ''' </summary>
    Private Sub MAJ_CoefDirectionFrenchNA()
        lBuild = True
        AfficheCoefficientsDirection()
        lBuild = False
    End Sub

End Class
