' Edits the wind parameters held in MyVent, checks them, and commits them to MyBatiment.VentN. OK
' and Cancel both run GestionLeaveTableauSide first. OK then calls ValideSaisie, which checks each
' text box against its range and reports errors through ErrorProviders. Only when every check
' passes does TransfertSaisie copy MyVent into the building, after which the form closes. The
' label pictures are painted as a letter with a subscript, and LigneParam picks the highlight
' colour for the row being edited.
Option Strict Off
Option Explicit On

Imports PortalPlus.Cls_Symboles

Partial Public Class Frm_MeteoVentNewGeneral
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' CoefficientDirection is indexed by side: 0 is gable A, 1 is the last gable, 2 is long side 1
    ''' and 3 is the last long side. The boxes are filled out of index order to match that layout.
    ''' </summary>
    Private Sub AfficheCoefficientsDirection()
        Me.txt_CDirLongPan1.Text = GetStringWithUnit(Me.MyVent.CoefficientDirection(2), enu_TypeVariable.SansDimension, False)
        Me.txt_CDirLongPanN.Text = GetStringWithUnit(Me.MyVent.CoefficientDirection(3), enu_TypeVariable.SansDimension, False)
        Me.txt_CDirPignonA.Text = GetStringWithUnit(Me.MyVent.CoefficientDirection(0), enu_TypeVariable.SansDimension, False)
        Me.txt_CDirPignonX.Text = GetStringWithUnit(Me.MyVent.CoefficientDirection(1), enu_TypeVariable.SansDimension, False)
    End Sub
    ''' <summary>
    ''' The form closes only when validation succeeds. On failure it stays open, and ValideSaisie
    ''' has already switched to the tab holding the last field that failed.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Me.GestionLeaveTableauSide()
        If Me.ValideSaisie = True Then
            ' The transfer runs only after every box has passed, so MyBatiment.VentN never
            ' receives a partly invalid set.
            Call Me.TransfertSaisie()
            ' The flag is set before Close, so the closing logic sees a deliberate close.
            Me.lFermetureOK = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Cancel skips both ValideSaisie and TransfertSaisie, so edits made in MyVent never reach
    ''' MyBatiment.VentN. It still sets lFermetureOK like OK does.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.GestionLeaveTableauSide()
        Me.lFermetureOK = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Checks one text box through ValideSaisieTextBox and, on failure, puts a message matching the
    ''' error code on the box's ErrorProvider. VMin and VMax are in internal units and are divided
    ''' by kUnit only to word the message. lOk is the only result the caller reads.
    ''' </summary>
    Private Sub GestionErreurTextBoxLoc(ByRef MyTextBox As System.Windows.Forms.TextBox, _
                                        ByRef MyErrorProv As System.Windows.Forms.ErrorProvider, _
                                        ByVal VMin As Double, ByVal lMin As Boolean, ByVal lEgalMin As Boolean, _
                                        ByVal VMax As Double, ByVal lMax As Boolean, ByVal lEgalMax As Boolean, _
                                        ByVal kUnit As Double, ByVal lInteger As Boolean, ByRef lOk As Boolean, _
                                        ByVal Symbole As String, ByVal strErrValeur As String, ByVal strErrValNum As String, _
                                        ByVal strErrValHLim As String, ByVal strErrValInt As String, ByVal Unite As String, _
                                        ByVal lReduce As Boolean)

        Dim CodeErr As Integer
        Dim MessageStr As String
        Dim VMinUnit As Double
        Dim VMaxUnit As Double
        Dim VAux As Double

        ' Limits are converted for display only. With kUnit = 1, as every call in ValideSaisie
        ' passes, the limits appear unchanged, for example 0 and 2 for the C0 boxes.
        VMinUnit = VMin / kUnit
        VMaxUnit = VMax / kUnit

        ' The validator returns 0 on success and a negative code otherwise. VAux receives its
        ' parsed value, but this method does not use it.
        CodeErr = ValideSaisieTextBox(MyTextBox.Text, _
        lMin, lEgalMin, VMin, _
        lMax, lEgalMax, VMax, _
        kUnit, lInteger, VAux)

        ' lSaisieOK records, per box name, whether the box is currently shown as valid. The width
        ' is reduced by DECICONERROR only on the valid-to-invalid transition, so a box that fails
        ' again does not keep shrinking.
        If CodeErr <> 0 Then
            If lSaisieOK.Item(MyTextBox.Name) Then
                lSaisieOK.Item(MyTextBox.Name) = False
                MyTextBox.Width = MyTextBox.Width - DECICONERROR
            End If
        End If

        ' Codes -3 and -4 share one message, because the text states both limits instead of saying
        ' which one was crossed.
        Select Case CodeErr
            Case -1
                ' la valeur saisie n'est pas reconnue dans l'univers des valeurs possibles
                MyErrorProv.SetError(MyTextBox, strErrValeur)
            Case -2
                ' la valeur saisie n'est pas reconnue comme une valeur numérique
                MyErrorProv.SetError(MyTextBox, strErrValNum)
            Case -3, -4
                ' la valeur saisie n'est pas dans le bon domaine de valeur (entre min et max)
                MessageStr = strErrValHLim & " : "
                If lMin Then
                    If lInteger Then
                        ' Integer fields show their limits with no decimals. Other fields go
                        ' through GetStringInUnit with the same 4 and 3 arguments used for the z0
                        ' display.
                        MessageStr = MessageStr & Format(VMinUnit, "0") & " " & Unite
                    Else
                        MessageStr = MessageStr & GetStringInUnit(VMinUnit, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Unite
                    End If
                    If lEgalMin Then
                        MessageStr = MessageStr & " <= "
                    Else
                        MessageStr = MessageStr & " < "
                    End If
                End If

                MessageStr = MessageStr & Symbole

                If lMax Then
                    If lEgalMax Then
                        MessageStr = MessageStr & " <= "
                    Else
                        MessageStr = MessageStr & " < "
                    End If

                    If lInteger Then
                        MessageStr = MessageStr & Format(VMaxUnit, "0") & " " & Unite
                    Else
                        MessageStr = MessageStr & GetStringInUnit(VMaxUnit, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Unite
                    End If
                End If
                MyErrorProv.SetError(MyTextBox, MessageStr)
            Case -5
                ' la valeur saisie n'est pas une valeur entiere
                MyErrorProv.SetError(MyTextBox, strErrValInt)
        End Select
        ' On success this method neither clears the ErrorProvider text nor restores the width, so
        ' lOk is its only effect in that case.
        lOk = (CodeErr = 0)
    End Sub
	''' <summary>
	''' Validates every visible wind field, in a fixed order, and returns True only if all pass.
	''' l_valide is AND-ed with each box's lSuccess, so one failure makes the result False while the
	''' later boxes are still checked and flagged.
	''' </summary>
	Private Function ValideSaisie() As Boolean
		Dim AffichageSaison As Enu_Affichage
		Dim lSuccess As Boolean
		Dim l_valide As Boolean
		
		l_valide = True
		lSuccess = True
        ' AffichageSaison holds the tab to show on failure. Each failing field overwrites it, so
        ' the last failure in this order wins. For example, if CSeason and kL of the last gable
        ' both fail, the form ends on Sides.
        AffichageSaison = Enu_Affichage.General

        ' The season coefficient must lie in the closed range 0.5 to 1. The orography coefficients
        ' below must lie in 0 to 2, also closed at both ends.
        Call GestionErreurTextBox(Me.txt_CoefSaison, Err_CSeason, 0.5, True, True, 1, True, True, 1, False, lSuccess, _
        "CSeason", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
        BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "")
        l_valide = l_valide And lSuccess
        If Not lSuccess Then AffichageSaison = Enu_Affichage.General

        ' Labels are built from strLongPan or strPignon, plus the building's last side index where
        ' needed. The error text therefore names the same side the user sees.
        Call Me.GestionErreurTextBoxLoc(Me.txt_OrographyLongPan1, Err_COroLongpan1, 0, True, True, 2, True, True, 1, False, lSuccess, _
        "C0(" & strLongPan & " 1)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
        BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
        l_valide = l_valide And lSuccess
        If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

        Call Me.GestionErreurTextBoxLoc(Me.txt_OrographyLongPanN, Err_COroLongPanN, 0, True, True, 2, True, True, 1, False, lSuccess, _
                "C0(" & strLongPan & " " & MyBatiment.IndiceDernierLongPan & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
                BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
        l_valide = l_valide And lSuccess
        If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

        Call Me.GestionErreurTextBoxLoc(Me.txt_OrographyPignonA, Err_COroPignonA, 0, True, True, 2, True, True, 1, False, lSuccess, _
                "C0(" & strPignon & " A)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
                BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
        l_valide = l_valide And lSuccess
        If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

        Call Me.GestionErreurTextBoxLoc(Me.txt_OrographyPignonX, Err_COroPignonX, 0, True, True, 2, True, True, 1, False, lSuccess, _
        "C0(" & strPignon & " " & MyBatiment.IndiceDernierPignon & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
        BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
        l_valide = l_valide And lSuccess
        If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides
		
		' The two branches check different fields. With lFrenchNA set, only the orientation is
		' checked, from 0 to CORIENTMAX inclusive. Otherwise the base speed colour and the
		' direction and turbulence coefficients of all four sides are checked.
		If lFrenchNA Then
			Call GestionErreurTextBox(Me.txt_Orientation, Err_Orientation, 0, True, True, CORIENTMAX, True, True, 1, False, lSuccess, _
			"Orientation", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
			BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "")
            l_valide = l_valide And lSuccess
			If Not lSuccess Then AffichageSaison = Enu_Affichage.General
		Else
            ' The base speed box shows the error colour when its text was refused and MyVent
            ' kept the previous speed.
            If txt_BaseVitesseVent.ForeColor = ColorError Then
                ' This failure has no ErrorProvider text of its own. It relies on the colour
                ' already set on the box, but it still sends the form to the General tab.
                l_valide = False
                AffichageSaison = Enu_Affichage.General
            End If
            ' Direction coefficients use the same closed range 0.5 to 1 as the season coefficient.
            Call GestionErreurTextBoxLoc(Me.txt_CDirLongPan1, Err_CDirLongPan1, 0.5, True, True, 1, True, True, 1, False, lSuccess, _
            "CDir(" & strLongPan & " 1)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CDirLongPanN, Err_CDirLongPanN, 0.5, True, True, 1, True, True, 1, False, lSuccess, _
            "CDir(" & strLongPan & " " & MyBatiment.IndiceDernierLongPan & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CDirPignonA, Err_CDirPignonA, 0.5, True, True, 1, True, True, 1, False, lSuccess, _
            "CDir(" & strPignon & " A)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CDirPignonX, Err_CDirPignonX, 0.5, True, True, 1, True, True, 1, False, lSuccess, _
            "CDir(" & strPignon & " " & MyBatiment.IndiceDernierPignon & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            ' Turbulence coefficients must lie in 0 to 10 inclusive.
            Call GestionErreurTextBoxLoc(Me.txt_CoefTurbulenceLongPan1, Err_CTurbLongPan1, 0, True, True, 10, True, True, 1, False, lSuccess, _
                    "kL(" & strLongPan & " 1)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
                    BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CoefTurbulenceLongPanN, Err_CTurbLongPanN, 0, True, True, 10, True, True, 1, False, lSuccess, _
            "kL(" & strLongPan & " " & MyBatiment.IndiceDernierLongPan & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CoefTurbulencePignonA, Err_CTurbPignonA, 0, True, True, 10, True, True, 1, False, lSuccess, _
            "kL(" & strPignon & " A)", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides

            Call GestionErreurTextBoxLoc(Me.txt_CoefTurbulencePignonX, Err_CTurbPignonX, 0, True, True, 10, True, True, 1, False, lSuccess, _
            "kL(" & strPignon & " " & MyBatiment.IndiceDernierPignon & ")", BlocMessage.Item("ERRVALEUR"), BlocMessage.Item("ERRVALNUM"), _
            BlocMessage.Item("ERRVALHLIM"), BlocMessage.Item("ERRVALINT"), "", True)
            l_valide = l_valide And lSuccess
            If Not lSuccess Then AffichageSaison = Enu_Affichage.Sides
		End If
				
        ' On failure, the form switches to the tab chosen above, refreshes it, and selects that
        ' tab's button. It deselects the previous tab only when the tab actually changed, which
        ' avoids deselecting the button it just selected.
        If Not l_valide Then
            Dim TmpEnum As Enu_Affichage

            TmpEnum = Me.AffType
            Me.AffType = AffichageSaison
            Call Me.AffichageTabEnCours()

            Select Case Me.AffType
                Case Enu_Affichage.General
                    Call Me.GereSelectBouton(Me.Btn_GeneralN)
                Case Enu_Affichage.Sides
                    ' Sides is entered through the gable A button.
                    Call Me.GereSelectBouton(Me.Btn_PignonA)
            End Select
            If TmpEnum <> Me.AffType Then Call Me.GereUnSelect(TmpEnum)
        End If

        ValideSaisie = l_valide
    End Function
	''' <summary>
	''' Copies MyVent into the building only when IsTheSameVent reports a difference, so an
	''' unchanged OK leaves every portique's state untouched.
	''' </summary>
	Private Sub TransfertSaisie()
		Dim cpt As Integer
        If Not MyBatiment.VentN.IsTheSameVent(Me.MyVent) Then
			Call MyBatiment.VentN.TransfertFrom(Me.MyVent)
			' After a change, each portique from 0 to nbPortiques - 1 has lCasVentNeigeGeneres and
			' lCombinaisonsGenerees cleared, and the building's default indexed property at that
			' index is set to True.
			For cpt = 0 To MyBatiment.nbPortiques - 1
				MyBatiment.Portiques(cpt).lCasVentNeigeGeneres = False 
                MyBatiment.Portiques(cpt).lCombinaisonsGenerees = False
                MyBatiment(cpt) = True
			Next cpt
		End If		
	End Sub
	
	''' <summary>
	''' Shows the turbulence coefficient of the given side index, formatted with 3 and 2 as
	''' GetStringInUnit arguments.
	''' </summary>
	Private Sub MAJ_CoefficientTurbulence(ByVal SideEnCours As Integer, ByVal txtCoefTurbulence As System.Windows.Forms.TextBox)
        txtCoefTurbulence.Text = GetStringInUnit(Me.MyVent.CoefficientTurbulence(SideEnCours), enu_TypeVariable.SansDimension, 3, 2, False)
    End Sub
	
	''' <summary>
	''' The terrain category of the side, together with lFrenchNA, selects all three roughness
	''' values. The same category can therefore give different z0, zmin and kr depending on that
	''' flag.
	''' </summary>
	Private Sub MAJ_CoefficientRugosite(ByVal SideEnCours As Integer, ByVal TxtZ0 As System.Windows.Forms.TextBox, ByVal TxtZMin As System.Windows.Forms.TextBox, ByVal TxtKR As System.Windows.Forms.TextBox)
		Dim VAL_KR As Double
		Dim VAL_Z0 As Double
		Dim VAL_ZMIN As Double
		
        VAL_Z0 = GetRugositeZ0(Me.MyVent.CategorieTerrain(SideEnCours), Me.lFrenchNA)
        TxtZ0.Text = Mod_Outils.GetStringInUnit(VAL_Z0, enu_TypeVariable.SansDimension, 4, 3, False)

        VAL_ZMIN = GetRugositeZMin(Me.MyVent.CategorieTerrain(SideEnCours), Me.lFrenchNA)
        TxtZMin.Text = Mod_Outils.GetStringInUnit(VAL_ZMIN, enu_TypeVariable.SansDimension, 3, 2, False)

        VAL_KR = GetRugositeKR(Me.MyVent.CategorieTerrain(SideEnCours), Me.lFrenchNA)
        TxtKR.Text = Mod_Outils.GetStringInUnit(VAL_KR, enu_TypeVariable.SansDimension, 4, 3, False)
    End Sub

    ''' <summary>
    ''' Paints "c" with subscript "0". The row colour ClrTextEnCours is used only while LigneParam
    ''' is CoefOrography.
    ''' </summary>
    Private Sub img_SymbOrography_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbOrography.Paint
        Dim LstSymb As Cls_Symboles
        Dim ClrTmp As System.Drawing.Color

        LstSymb = New Cls_Symboles
        LstSymb.AddSymb("c", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("0", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)

        Select Case Me.LigneParam
            Case Enu_LigneParam.CoefOrography
                ClrTmp = Me.ClrTextEnCours
            Case Else
                ClrTmp = Me.ClrTextNormal
        End Select
        ' The sender is read late-bound for its client size, which Option Strict Off allows. The
        ' symbol is right-aligned and vertically centred in that area.
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, ClrTmp)
    End Sub

    ''' <summary>
    ''' Same pattern as the orography label, with subscript "dir". It is highlighted only for the
    ''' CoefDirection row.
    ''' </summary>
    Private Sub img_SymbDirection_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbDirection.Paint
        Dim LstSymb As Cls_Symboles
        Dim ClrTmp As System.Drawing.Color

        LstSymb = New Cls_Symboles
        LstSymb.AddSymb("c", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("dir", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)

        Select Case Me.LigneParam
            Case Enu_LigneParam.CoefDirection
                ClrTmp = Me.ClrTextEnCours
            Case Else
                ClrTmp = Me.ClrTextNormal
        End Select
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, ClrTmp)
    End Sub

    ''' <summary>
    ''' The base speed label is always drawn in ClrTextNormal, whatever LigneParam holds.
    ''' </summary>
    Private Sub img_SymbVitesseBase_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbVitesseBase.Paint
        Dim LstSymb As Cls_Symboles
        LstSymb = New Cls_Symboles
        LstSymb.AddSymb("v", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("b,0", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, Me.ClrTextNormal)
    End Sub

    ''' <summary>
    ''' The main character is drawn in the "Symbol" font, and the subscript uses FontBase like the
    ''' other labels.
    ''' </summary>
    Private Sub img_SymbOrientation_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbOrientation.Paint
        Dim LstSymb As Cls_Symboles
        LstSymb = New Cls_Symboles
        LstSymb.AddSymb("a", "Symbol", Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("building", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, Me.ClrTextNormal)
    End Sub
    ''' <summary>
    ''' ClrTmp is always ClrTextNormal here, so the season label is never highlighted.
    ''' </summary>
    Private Sub img_SymbCSeason_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbCSeason.Paint
        Dim LstSymb As Cls_Symboles
        Dim ClrTmp As System.Drawing.Color
        LstSymb = New Cls_Symboles
        LstSymb.AddSymb("c", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("season", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)

        ClrTmp = Me.ClrTextNormal
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, ClrTmp)
    End Sub
    ''' <summary>
    ''' The highlight is chosen before the symbols are added. Only the colour passed to Draw depends
    ''' on it, so the order does not affect the result.
    ''' </summary>
    Private Sub img_SymbZ0_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbZ0.Paint
        Dim LstSymb As Cls_Symboles
        Dim ClrTmp As System.Drawing.Color

        LstSymb = New Cls_Symboles
        Select Case Me.LigneParam
            Case Enu_LigneParam.ParamZ0
                ClrTmp = Me.ClrTextEnCours
            Case Else
                ClrTmp = Me.ClrTextNormal
        End Select
        LstSymb.AddSymb("z", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("0", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, ClrTmp)
    End Sub

    ''' <summary>
    ''' Paints "k" with subscript "r", highlighted only while LigneParam is ParamKR. A new
    ''' Cls_Symboles is built on every paint, so nothing is cached between repaints.
    ''' </summary>
    Private Sub img_SymbKr_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_SymbKr.Paint
        Dim LstSymb As Cls_Symboles
        Dim ClrTmp As System.Drawing.Color

        LstSymb = New Cls_Symboles
        Select Case Me.LigneParam
            Case Enu_LigneParam.ParamKR
                ClrTmp = Me.ClrTextEnCours
            Case Else
                ClrTmp = Me.ClrTextNormal
        End Select
        LstSymb.AddSymb("k", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Normal)
        LstSymb.AddSymb("r", Me.FontBase, Me.FontSize, Enu_FontIndiceNormalExposant.Indice)
        LstSymb.Draw(e.Graphics, sender.clientrectangle.width, sender.clientrectangle.height, HorizontalAlignment.Right, VerticalAlignement.Middle, ClrTmp)
    End Sub
End Class
