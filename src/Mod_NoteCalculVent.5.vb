' Produces the wind sections of the calculation note and draws the wind loads on the building's
' portal frames. The report routines write tables and figure requests through MyNote and the table
' helpers. DrawActionVentPortique draws one portal with DrawPortique, gets its distributed loads
' from CalculVentPortique, and draws each load with DessineChargeRepartie at a scale set by
' FacteurEchelleChargesReparties. Pressure configurations are every combination of an FGH case, an
' IJ case and each internal pressure coefficient, where case 0 is Mini and case 1 is Maxi. One
' list of configurations drives both the configuration table and the per-portal figures. Page
' breaks are decided against a limit of 56 lines.
Partial Module Mod_NoteCalculVent


#Region "Calcul vent et notes de calcul"

    ''' <summary>
    ''' Writes a four-row table that compares, for the two gables and the two long sides, the total
    ''' facade area, the opening area and their ratio as a percentage. AireOuv must hold at least
    ''' four values, indexed like isens: 0 first gable, 1 last gable, 2 first long side, 3 last long
    ''' side.
    ''' </summary>
    Private Sub EditionOuverturesParoi(ByVal AireOuv() As Double)
        Dim MyLargeurCol() As Single
        Dim lRes As Single
        Dim iCol, isens As Integer
        Dim lSens As String
        Dim AireTot, Rapport As Double
        ReDim MyLargeurCol(3)
        MyLargeurCol(0) = 12
        MyLargeurCol(1) = 20
        MyLargeurCol(2) = 20
        MyLargeurCol(3) = 10
        lRes = 0
        ' Total table width is the sum of the column widths, 12+20+20+10 = 62, and it is passed to
        ' every row so that the rows line up.
        For iCol = 0 To MyLargeurCol.GetUpperBound(0)
            lRes = lRes + MyLargeurCol(iCol)
        Next iCol

        'initilialisation de l'entete du tableau
        MyNote.AddLigneInRapport("\TABLEAU 20")
        ' The first row carries the column titles and the second row the units.
        InitLigneTableauNdC(4, HLIGNETABLE, lRes, True, True, False)
        AddCellTableauNdC(MyLargeurCol(0), 5, PositionTexteInCell.Gauche, Bloc("SIDE"))
        AddCellTableauNdC(MyLargeurCol(1), 4, PositionTexteInCell.Centre, Bloc("TOTALAREA"))
        AddCellTableauNdC(MyLargeurCol(2), 4, PositionTexteInCell.Centre, Bloc("OPENAREA"))
        AddCellTableauNdC(MyLargeurCol(3), 4, PositionTexteInCell.Centre, Bloc("DOMINANTRATIO"))

        InitLigneTableauNdC(4, HLIGNETABLE, lRes, True, False, True)
        AddCellTableauNdC(MyLargeurCol(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(MyLargeurCol(1), 4, PositionTexteInCell.Centre, "(m\+2\=)")
        AddCellTableauNdC(MyLargeurCol(2), 4, PositionTexteInCell.Centre, "(m\+2\=)")
        AddCellTableauNdC(MyLargeurCol(3), 4, PositionTexteInCell.Centre, "(%)")

        lSens = ""

        ' isens follows the same order as AireOuv and as the side index given to AireFacade.
        For isens = 0 To 3

            Select Case isens
                Case 0
                    lSens = Bloc("PIGNON") & " A"
                Case 1
                    lSens = Bloc("PIGNON") & " " & MyBatiment.IndiceDernierPignon
                Case 2
                    lSens = Bloc("LONGPAN") & " 1"
                Case 3
                    lSens = Bloc("LONGPAN") & " " & MyBatiment.IndiceDernierLongPan
            End Select

            AireTot = AireFacade(MyBatiment, isens)
            ' This is Double division, so a facade of zero area yields Infinity or NaN rather than
            ' an error. Example: 12 m² of openings on a 48 m² facade gives 0.25, passed on as 25
            ' to the percent column.
            Rapport = AireOuv(isens) / AireTot

            InitLigneTableauNdC(4, HLIGNETABLE, lRes, False, False, True)
            AddCellTableauNdC(MyLargeurCol(0), 5, PositionTexteInCell.Gauche, lSens)
            AddCellTableauNdC(MyLargeurCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(AireTot, enu_TypeVariable.SansDimension, 3, 2, False))
            AddCellTableauNdC(MyLargeurCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(AireOuv(isens), enu_TypeVariable.SansDimension, 3, 2, False))
            AddCellTableauNdC(MyLargeurCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Rapport * 100, enu_TypeVariable.SansDimension, 3, 2, False))
        Next isens
        MyNote.AddLigneInRapport("\ETA")

    End Sub

    ''' <summary>
    ''' Prints the configuration table, then one wind-load figure per portal for each configuration.
    ''' The figure height comes from the framed proportions of the first portal, so all figures
    ''' share one size.
    ''' </summary>
    Private Sub EditeBilanActionVentPortiques(ByVal Angle As Double, ByVal MyVent As Cls_Vent, _
                                              ByVal lFrenchNA As Boolean, ByVal Cpi As List(Of Double), _
                                              ByVal nCasFGH As Integer, ByVal nCasIJ As Integer)
        Dim lCpi As String
        Dim hmax, LongDev, Kmax As Double
        Dim FactMax As Single
        Dim nCasCp, iPort As Integer
        Dim Largeur As Double
        Dim MultiCpe As Boolean
        Dim MyTexteConfig As New List(Of String)
        Dim MyConfigCp As List(Of struc_ConfigurationCP)

        MyConfigCp = New List(Of struc_ConfigurationCP)

        ' More than one external pressure case means the table needs the FGH and IJ columns;
        ' several internal pressure values alone do not count.
        MultiCpe = (nCasFGH * nCasIJ) > 1

        ' Builds nCasFGH × nCasIJ × Cpi.Count configurations into MyConfigCp.
        Call InitialiseConfigurations(nCasFGH, nCasIJ, Cpi, MyConfigCp)

        Call EditeConfigurationsCoefficientsCP(MyConfigCp, MultiCpe)

        hmax = MyBatiment.Portiques.Item(0).HauteurMax(MyBatiment.HPoteaux, MyBatiment.HAcrotere)
        Largeur = MyBatiment.Largeur
        LongDev = dCaracteristique(hmax, Largeur)
        ' Kmax is height over width of the view box that DrawActionVentPortique frames, with each
        ' dimension widened by LongDev on both sides. Example: hmax 8, width 20 and LongDev 2 give
        ' (8+4)/(20+4) = 0.5.
        Kmax = (hmax + 2 * LongDev) / (Largeur + 2 * LongDev)
        Dim LargeurImage As Single = 85
        ' With the example Kmax of 0.5: 85 × 0.5 × 1.05 / 1.4142857 ≈ 31.6, which is below the cap
        ' of 80 applied next.
        FactMax = LargeurImage * Kmax * 1.05 / 1.4142857!
        FactMax = Math.Min(FactMax, 80)

        For nCasCp = 0 To MyConfigCp.Count - 1

            'impression du texte de la configuration
            If MyConfigCp.Count > 1 Then
                ' Configuration headings appear only when there are several configurations, and
                ' each heading after the first is preceded by a blank line.
                If nCasCp > 0 Then SauteLigneNdC()
                AddLigneNDC("\TW2\U\I" & Bloc("CONFIGURATION") & " no " & CStr(nCasCp + 1) & "\i\u")
            End If

            'impression des figures sur les portiques pour chaque configuration
            For iPort = 0 To MyBatiment.nbPortiques - 1
                If iPort > 0 Then
                    If MyNote.nbLignes + FactMax * 1.4142857! * 56 / 100 + 1 > 56 Then SautePageNdC()
                End If

                AddTitreNdC(3, Bloc("PORTAL") & " " & NomPortique(iPort))
                With MyConfigCp.Item(nCasCp)
                    ' Cpi is turned into text here because it travels inside the figure's
                    ' parameter string.
                    lCpi = GetStringInUnit(.Cpi, enu_TypeVariable.SansDimension, 3, 2, False)
                End With

                ' A left offset of (100 − 85)/2 = 7.5 centers the 85-wide image. The
                ' space-separated parameters carry the angle, portal index, Cpi and the two case
                ' values, in the same order as the matching parameters of DrawActionVentPortique.
                AddImageNdC("WINDPORTAL", (100 - LargeurImage) / 2, LargeurImage, FactMax, True, _
                                          CStr(Angle) & " " & CStr(iPort) & " " & lCpi & " " & _
                                          CStr(MyConfigCp.Item(nCasCp).CasFGH) & " " & _
                                          CStr(MyConfigCp.Item(nCasCp).CasIJ))
            Next iPort
        Next nCasCp

    End Sub

    ''' <summary>
    ''' Draws one portal and its wind loads into the rectangle given by xLeft, yTop, Width and
    ''' Height. The loads come from CalculVentPortique for the given angle, Cpi and FGH/IJ cases.
    ''' </summary>
    Public Sub DrawActionVentPortique(ByVal MyGr As System.Drawing.Graphics, _
                                      ByVal Angle As Double, _
                                      ByVal MyVent As Cls_Vent, _
                                      ByVal xLeft As Single, _
                                      ByVal yTop As Single, _
                                      ByVal Width As Single, _
                                      ByVal Height As Single, _
                                      ByVal iPort As Integer, _
                                      ByVal Cpi As Double, _
                                      ByVal ConfigFGH As Enu_ConfigurationCPe, _
                                      ByVal ConfigIJ As Enu_ConfigurationCPe)

        Dim LongDev As Double
        Dim xMin, yMin, xMax, yMax As Double
        Dim lFrenchNA As Boolean
        Dim ColCons, ColTrav, ColCharge As Color
        Dim LoadP1(), LoadPN(), LoadB() As List(Of struc_ChargeRepartie)
        Dim MyFont As Font
        Dim MyParAff As struc_Affichage
        Dim MyPenPoteau, MyPenTraverse, MyPenLoad As System.Drawing.Pen
        Dim FacEch, xo As Double
        Dim DrawQCharge As Boolean
        Dim jTrav, jPot As Integer
        Dim isens As Integer
        Dim iPoteau As Integer
        Dim hcum, hPoteau As Double
        Dim hFait, xPot, xPotSuiv As Double

        xMin = 0
        xMax = MyBatiment.Largeur
        yMin = 0
        yMax = VentHauteurMax(MyBatiment)

        'mise à jour pour la longueur de développement
        LongDev = dCaracteristique(xMax, yMax)

        'Cadrage de la vue
        xMin = xMin - LongDev
        ' The view box is the building width by its maximum height, widened by LongDev on each
        ' side. This leaves room for loads drawn outside the walls and roof, where the largest
        ' scaled load is LongDev long.
        yMin = yMin - LongDev
        xMax = xMax + LongDev
        yMax = yMax + LongDev

        'DEFINITION DES PARAMETRES D'AFFICHAGE
        ParametresAffichage(MyParAff, xMin, yMin, xMax - xMin, yMax - yMin, _
                            Width, Height, xLeft, yTop)

        'definition des couleurs d'affichage

        ColCons = ColorPoteau
        ColTrav = ColorPoutre

        'definition des differente pen (outils graphique pr le dessin)
        MyPenPoteau = New System.Drawing.Pen(ColCons, 2)
        MyPenTraverse = New System.Drawing.Pen(ColTrav, 2)
        MyFont = New System.Drawing.Font("Arial", 7)

        'affichage des poteaux
        Call DrawPortique(MyGr, MyParAff, iPort, MyPenPoteau, MyPenTraverse, MyFont, True)

        'affichage des actions de vent
        LoadP1 = Nothing
        LoadPN = Nothing
        LoadB = Nothing

        ' Only the French national annex flag is worked out here, and it is passed on to
        ' CalculVentPortique.
        lFrenchNA = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance

        ' LoadP1 and LoadPN come back as arrays of lists for the first and last columns. LoadB
        ' comes back with two lists per bay, one for each roof slope.
        Call CalculVentPortique(MyBatiment, iPort, Angle, MyVent, lFrenchNA, Cpi, ConfigFGH, ConfigIJ, LoadP1, LoadPN, LoadB)

        ColCharge = System.Drawing.Color.DarkRed
        MyPenLoad = New System.Drawing.Pen(ColCharge, 1)

        ' The scale is chosen so that the largest |q1| among all loads is drawn LongDev long.
        FacEch = FacteurEchelleChargesReparties(LongDev, LoadP1, LoadPN, LoadB)

        DrawQCharge = True

        'DESSIN DES CHARGES REPARTIES
        'sur le premier poteau
        xo = 0
        ' The left column runs from (0,0) up to (0,HPoteaux). With kRot 1, the normal of direction
        ' (0,1) is (−1,0), so positive loads are drawn on the negative x side, outside the
        ' building.
        For jPot = 0 To LoadP1.GetUpperBound(0)
            For jTrav = 0 To LoadP1(jPot).Count - 1
                Call DessineChargeRepartie(MyGr, MyPenLoad, MyFont, DrawQCharge, LoadP1(jPot).Item(jTrav), _
                                           xo, 0, xo, MyBatiment.HPoteaux, FacEch, 1, MyParAff)
            Next jTrav
        Next jPot

        'Sur le dernier poteau
        xo = MyBatiment.Largeur
        ' The right column uses kRot −1, which flips the normal to (1,0), so positive loads also
        ' point away from the building.
        For jPot = 0 To LoadPN.GetUpperBound(0)
            For jTrav = 0 To LoadPN(jPot).Count - 1
                Call DessineChargeRepartie(MyGr, MyPenLoad, MyFont, DrawQCharge, LoadPN(jPot).Item(jTrav), _
                                           xo, 0, xo, MyBatiment.HPoteaux, FacEch, -1, MyParAff)
            Next jTrav
        Next jPot


        'pour le long pan
        hPoteau = MyBatiment.HPoteaux
        ' Each bay runs from its left column to the next one. Bay 0 starts at 0, the last bay ends
        ' at the building width, and interior columns use Poteaux(i).Position.
        For iPoteau = 0 To MyBatiment.nbTravees - 1
            If iPoteau = 0 Then
                xPot = 0
            Else
                xPot = MyBatiment.Portiques.Item(iPort).Poteaux.Item(iPoteau).Position
            End If

            If iPoteau = MyBatiment.nbTravees - 1 Then
                xPotSuiv = MyBatiment.Largeur
            Else
                xPotSuiv = MyBatiment.Portiques.Item(iPort).Poteaux.Item(iPoteau + 1).Position
            End If

            hFait = MyBatiment.Portiques.Item(iPort).HFaitage(iPoteau)
            ' hcum is the horizontal distance from the bay's left column to the ridge, the same
            ' point DrawPortique draws. Example: a bay from 0 to 10 with pFaitage 0.4 puts the
            ' ridge at x = 4.
            hcum = MyBatiment.Portiques.Item(iPort).pFaitage(iPoteau) * (xPotSuiv - xPot)

            'chargement au vent 
            ' chargement long pan sur la 1ere partie
            isens = 2 * iPoteau + 0
            ' Bay i uses LoadB(2i) on the slope from its left column top up to the ridge, and
            ' LoadB(2i+1) from the ridge down to the next column; for bay 1 these are LoadB(2) and
            ' LoadB(3).
            For jTrav = 0 To LoadB(isens).Count - 1
                Call DessineChargeRepartie(MyGr, MyPenLoad, MyFont, DrawQCharge, LoadB(isens).Item(jTrav), _
                                   xPot, hPoteau, xPot + hcum, hFait, FacEch, 1, MyParAff)
            Next jTrav

            ' chargement long pan sur la 2eme partie
            isens = 2 * iPoteau + 1
            For jTrav = 0 To LoadB(isens).Count - 1
                Call DessineChargeRepartie(MyGr, MyPenLoad, MyFont, DrawQCharge, LoadB(isens).Item(jTrav), _
                                   xPot + hcum, hFait, xPotSuiv, hPoteau, FacEch, 1, MyParAff)
            Next jTrav
        Next iPoteau

        ' The pens and font are created and released in this method, while the brushes are
        ' disposed inside the drawing helpers.
        MyPenPoteau.Dispose()
        MyPenTraverse.Dispose()
        MyPenLoad.Dispose()
        MyFont.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one distributed load along the segment o→e as a trapezoid outline. It draws a tick at
    ''' Pos1 of length kAff×q1, a tick at Pos2 of length kAff×q2, and the line joining their tips.
    ''' Pos1 and Pos2 are distances from o along the segment.
    ''' </summary>
    Private Sub DessineChargeRepartie(ByVal MyGr As System.Drawing.Graphics, _
                                      ByVal MyPenL As System.Drawing.Pen, _
                                      ByVal MyFontL As System.Drawing.Font, _
                                      ByVal lDrawQ As Boolean, _
                                      ByVal MyCharge As struc_ChargeRepartie, _
                                      ByVal xo As Double, ByVal yo As Double, _
                                      ByVal xe As Double, ByVal ye As Double, _
                                      ByVal kAff As Double, ByVal kRot As Double, _
                                      ByVal MyParAff As struc_Affichage)
        'note:
        'kAff facteur d'echelle pour l'affichage
        'kRot facteur d'orientation :
        ' = 1  la charge est affiche a gauche du vecteur o->e
        ' = -1  la charge est affiche a droite du vecteur 0->e
        Dim L As Double
        Dim uDirec, uNormal As struc_Vecteur
        Dim xTxt, yTxt As Double

        ' o and e must differ, because a zero length would give NaN direction components.
        L = Math.Sqrt((xe - xo) ^ 2 + (ye - yo) ^ 2)

        uDirec.X = (xe - xo) / L
        uDirec.Y = (ye - yo) / L

        ' The normal is the direction turned a quarter turn, to the left for kRot 1 and to the
        ' right for kRot −1; a negative q draws the tick on the opposite side.
        uNormal.X = -kRot * uDirec.Y
        uNormal.Y = kRot * uDirec.X

        'premier traite vertical de la charge
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos1 * uDirec.X, yo + MyCharge.Pos1 * uDirec.Y, _
                 xo + MyCharge.Pos1 * uDirec.X + kAff * MyCharge.q1 * uNormal.X, _
                 yo + MyCharge.Pos1 * uDirec.Y + kAff * MyCharge.q1 * uNormal.Y, MyParAff)

        'traite de la charge reparitie
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos1 * uDirec.X + kAff * MyCharge.q1 * uNormal.X, _
                            yo + MyCharge.Pos1 * uDirec.Y + kAff * MyCharge.q1 * uNormal.Y, _
                            xo + MyCharge.Pos2 * uDirec.X + kAff * MyCharge.q2 * uNormal.X, _
                            yo + MyCharge.Pos2 * uDirec.Y + kAff * MyCharge.q2 * uNormal.Y, MyParAff)

        'second traite vertical de la charge
        AddLigne(MyGr, MyPenL, xo + MyCharge.Pos2 * uDirec.X, yo + MyCharge.Pos2 * uDirec.Y, _
                            xo + MyCharge.Pos2 * uDirec.X + kAff * MyCharge.q2 * uNormal.X, _
                            yo + MyCharge.Pos2 * uDirec.Y + kAff * MyCharge.q2 * uNormal.Y, MyParAff)

        'pour l'affichage d'un texte en son milieu
        If lDrawQ Then
            ' The label sits midway between the foot of the first tick and the tip of the second,
            ' near the center of the trapezoid.
            xTxt = (xo + MyCharge.Pos1 * uDirec.X + _
                   (xo + MyCharge.Pos2 * uDirec.X + kAff * MyCharge.q2 * uNormal.X)) / 2
            yTxt = (yo + MyCharge.Pos1 * uDirec.Y + _
                   (yo + MyCharge.Pos2 * uDirec.Y + kAff * MyCharge.q2 * uNormal.Y)) / 2
            Using MyBrushL As New SolidBrush(MyPenL.Color)
                ' Only q1 is printed, divided by 1000 and labeled kN/m, so q1 = 1500 gives 1.5
                ' before formatting. A varying load whose q2 differs still shows q1.
                AddTexte(MyGr, MyBrushL, GetStringInUnit(MyCharge.q1 / 1000, enu_TypeVariable.SansDimension, 3, 2, False) & " kN/m", _
                         MyFontL, xTxt, yTxt, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns the factor that makes the largest |q1| over all three load sets display dCar long;
    ''' q2 values are not taken into account.
    ''' </summary>
    Private Function FacteurEchelleChargesReparties(ByVal dCar As Double, _
                                                    ByVal LoadP1() As List(Of struc_ChargeRepartie), _
                                                    ByVal LoadPN() As List(Of struc_ChargeRepartie), _
                                                    ByVal LoadB() As List(Of struc_ChargeRepartie)) As Double
        Dim lMax As Double
        Dim jtre, jpot, ipot As Integer

        lMax = 0
        'recherche de la charge la plus importante
        ' sur le premier pignon
        For jpot = 0 To LoadP1.GetUpperBound(0)
            For jtre = 0 To LoadP1(jpot).Count - 1
                lMax = Math.Max(lMax, Math.Abs(LoadP1(jpot).Item(jtre).q1))
            Next jtre
        Next jpot
        ' sur le second pignon
        For jpot = 0 To LoadPN.GetUpperBound(0)
            For jtre = 0 To LoadPN(jpot).Count - 1
                lMax = Math.Max(lMax, Math.Abs(LoadPN(jpot).Item(jtre).q1))
            Next jtre
        Next jpot

        ' sur le long pan
        For jtre = 0 To LoadB.GetUpperBound(0)
            For ipot = 0 To LoadB(jtre).Count - 1
                lMax = Math.Max(lMax, Math.Abs(LoadB(jtre).Item(ipot).q1))
            Next ipot
        Next jtre
        ' When every load is zero, or there are no loads at all, the factor is 1, which avoids
        ' dividing by zero.
        If lMax = 0 Then
            FacteurEchelleChargesReparties = 1
        Else
            ' Example: dCar 3 and a largest |q1| of 1500 give 0.002, so a load of 1500 draws 3
            ' units long and a load of 750 draws 1.5.
            FacteurEchelleChargesReparties = dCar / lMax
        End If
    End Function

    ''' <summary>
    ''' Draws the frame of one portal: columns from the ground to HPoteaux, parapet extensions on
    ''' the outer columns, optional column numbers, and two rafters per bay that meet at the ridge
    ''' point.
    ''' </summary>
    Public Sub DrawPortique(ByVal MyGr As System.Drawing.Graphics, _
                            ByVal MyParAff As struc_Affichage, _
                            ByVal iPort As Integer, _
                            ByVal MyPenC As System.Drawing.Pen, _
                            ByVal MyPenB As System.Drawing.Pen, _
                            ByVal MyFont As System.Drawing.Font, _
                            ByVal lDrawInd As Boolean)
        Dim Ind As String
        Dim hmax As Double
        Dim xt() As Double
        Dim PortBat As Cls_Portique
        Dim IPot, iFourchette As Integer
        Dim xFourchette, yFourchette, xPot, xPotSuiv As Double

        hmax = MyBatiment.HPoteaux
        ' xt holds nbTravees+1 column positions: 0, then the interior Poteaux positions from index
        ' 1, then the building width. Poteaux(0) is not read.
        ReDim xt(MyBatiment.nbTravees)
        PortBat = MyBatiment.Portiques.Item(iPort)

        'POSITION DES POTEAUX en X
        xt(0) = 0
        For IPot = 1 To MyBatiment.nbTravees - 1
            xt(IPot) = PortBat.Poteaux(IPot).Position
        Next IPot
        xt(MyBatiment.nbTravees) = MyBatiment.Largeur

        For IPot = 0 To MyBatiment.nbTravees
            'traçage du poteau
            AddLigne(MyGr, MyPenC, xt(IPot), 0.0#, xt(IPot), hmax, MyParAff)
        Next IPot

        ' Only the two outer columns are extended by the parapet height.
        If MyBatiment.lAcrotere Then
            AddLigne(MyGr, MyPenC, xt(0), hmax, xt(0), hmax + MyBatiment.HAcrotere, MyParAff)
            AddLigne(MyGr, MyPenC, xt(MyBatiment.nbTravees), hmax, xt(MyBatiment.nbTravees), hmax + MyBatiment.HAcrotere, MyParAff)
        End If

        If lDrawInd Then
            For IPot = 0 To MyBatiment.nbTravees
                ' Columns are numbered from 1, left to right, with the labels placed below the
                ' base.
                Ind = CStr(IPot + 1)
                Using MyBrushC As New SolidBrush(MyPenC.Color)
                    AddTexte(MyGr, MyBrushC, Ind, MyFont, xt(IPot), 0, 0, MyParAff, _
                             HorizontalAlignment.Center, VerticalAlignement.Top)
                End Using
            Next
        End If

        'POSITION DES TRAVERSES
        For iFourchette = 0 To MyBatiment.nbTravees - 1
            xPot = xt(iFourchette)
            xPotSuiv = xt(iFourchette + 1)
            ' The ridge lies at fraction pFaitage of the bay width and at height HFaitage.
            ' Example: a bay from 0 to 10 with pFaitage 0.5 and HFaitage 7 puts the ridge at
            ' (5,7).
            xFourchette = xPot + (xPotSuiv - xPot) * PortBat.pFaitage(iFourchette)
            yFourchette = PortBat.HFaitage(iFourchette)

            'traces du faitage
            AddLigne(MyGr, MyPenB, xPot, hmax, xFourchette, yFourchette, MyParAff)

            AddLigne(MyGr, MyPenB, xPotSuiv, hmax, xFourchette, yFourchette, MyParAff)
        Next iFourchette
        PortBat = Nothing
    End Sub

    ''' <summary>
    ''' Writes the roof wind zones table and, optionally, the zone figure, then works out the
    ''' external pressure coefficients and the number of FGH and IJ cases. nCasFGH and nCasIJ are
    ''' ByRef so that the caller receives the counts set by NombreConfigurationsCPeToiture.
    ''' </summary>
    Public Sub EditeActionVentToiture(ByVal Angle As Double, ByVal MyVent As Cls_Vent, _
                                      ByVal lFrenchNA As Boolean, ByVal Cpi As List(Of Double), _
                                      ByRef nCasFGH As Integer, ByRef nCasIJ As Integer, _
                                      ByVal lPortalActions As Boolean, ByVal lDrawFiguresCpe As Boolean)
        Dim hmax, DimB, LongDev As Double
        Dim nCpe1, nCpe10, nCpeB As Double
        Dim lTrouve As Boolean
        Dim dMAx As Single
        Dim MyZone As List(Of struc_ZoneToitureVent)

        hmax = VentHauteurMax(MyBatiment)
        DimB = DimensionBatPerpendiculaireVent(MyBatiment, Angle)
        ' The zone length is the smaller of the crosswind dimension and twice the height; for b 30
        ' and h 8 it is 16.
        LongDev = Math.Min(DimB, 2 * hmax)
        MyZone = New List(Of struc_ZoneToitureVent)

        Call InitialiseZonesVentToiture(MyBatiment, Angle, LongDev, lTrouve, MyZone)

        ' There are two roof slopes per bay, hence nbTravees × 2.
        Call EditeZonesVentToiture(MyZone, MyBatiment.nbTravees * 2, lTrouve)

        If lDrawFiguresCpe Then
            'impression de l'image
            dMAx = Math.Min((60 / MyBatiment.Largeur) * 1.4142857! * MyBatiment.Longueur, 60)
            ' A left offset of 20 with a width of 60 centers the image on a 100-wide page.
            AddImageNdC("ZONETOITURE", 20, 60, 40, True, CStr(Angle))
        End If

        Call PrepareActionVentToiture(Angle, MyVent, lFrenchNA, nCpe1, nCpe10, nCpeB)

        Call NombreConfigurationsCPeToiture(MyZone, nCasFGH, nCasIJ)

        If lPortalActions Then
            ' The beam actions use the case counts just computed, so this call must come after
            ' NombreConfigurationsCPeToiture.
            Call EditeActionVentPoutresPortiques(nCpeB, nCpe10, Cpi, nCpe1, MyZone, nCasFGH, nCasIJ)
        End If

    End Sub

    ''' <summary>
    ''' Prints the table of configurations, one row per entry of MyConfigCp. The two external
    ''' pressure columns appear only when lMultiCpe is set.
    ''' </summary>
    Private Sub EditeConfigurationsCoefficientsCP(ByVal MyConfigCp As List(Of struc_ConfigurationCP), _
                                                  ByVal lMultiCpe As Boolean)
        Dim lCpe As String
        Dim MyLargeurCol() As Single
        Dim lRes As Single
        Dim iCol, nCol, iCasCp As Integer

        If MyNote.nbLignes + 1.5 + HLIGNEENTETETABLE + MyConfigCp.Count * HLIGNETABLE > 56 Then SautePageNdC()

        AddTitreNdC(3, Bloc("CPCONFIGURAT"))

        'initialisation de la variable d'affichage
        Dim MyNewList() As Single = {15, 10, 20, 20}
        MyLargeurCol = MyNewList
        lRes = 0
        lCpe = ""

        If lMultiCpe Then
            ' Four columns give a width of 15+10+20+20 = 65, and two columns give 25.
            ' EnteteTableauConfigurations repeats the same rule, so both must change together.
            nCol = 4
        Else
            nCol = 2
        End If

        For iCol = 0 To nCol - 1
            lRes = lRes + MyLargeurCol(iCol)
        Next iCol

        Call EnteteTableauConfigurations(MyLargeurCol, lRes, lMultiCpe)

        'AFFICHAGE DES COEFFICIENTS DE CONFIGURATION
        For iCasCp = 0 To MyConfigCp.Count - 1
            InitLigneTableauNdC(nCol, HLIGNETABLE, lRes, False, False, True)
            AddCellTableauNdC(MyLargeurCol(0), 5, PositionTexteInCell.Centre, "no " & iCasCp + 1)
            ' Cpi is written with CStr, unlike the values formatted with GetStringInUnit elsewhere
            ' in the note.
            AddCellTableauNdC(MyLargeurCol(1), 4, PositionTexteInCell.Centre, CStr(MyConfigCp.Item(iCasCp).Cpi))
            If lMultiCpe Then
                ' lCpe keeps its previous text if the case is neither Maxi nor Mini.
                Select Case MyConfigCp.Item(iCasCp).CasFGH
                    Case Enu_ConfigurationCPe.Maxi : lCpe = Bloc("MAXVALUES")
                    Case Enu_ConfigurationCPe.Mini : lCpe = Bloc("MINVALUES")
                End Select
                AddCellTableauNdC(MyLargeurCol(2), 4, PositionTexteInCell.Centre, lCpe)
                Select Case MyConfigCp.Item(iCasCp).CasIJ
                    Case Enu_ConfigurationCPe.Maxi : lCpe = Bloc("MAXVALUES")
                    Case Enu_ConfigurationCPe.Mini : lCpe = Bloc("MINVALUES")
                End Select
                AddCellTableauNdC(MyLargeurCol(3), 4, PositionTexteInCell.Centre, lCpe)
            End If
        Next iCasCp

        'rajout d'un saut de ligne
        FinTableauNdC()
    End Sub

    ''' <summary>
    ''' Writes "\TABLEAU 20" and the header row. LCol must hold as many widths as there are columns:
    ''' four when lMultiCpe is set, otherwise two.
    ''' </summary>
    Private Sub EnteteTableauConfigurations(ByVal LCol() As Single, _
                                            ByVal LCum As Single, _
                                            ByVal lMultiCpe As Boolean)
        Dim nCol As Integer

        'initilialisation de l'entete du tableau
        MyNote.AddLigneInRapport("\TABLEAU 20")
        If lMultiCpe Then
            nCol = 4
        Else
            nCol = 2
        End If
        InitLigneTableauNdC(nCol, HLIGNEENTETETABLE, LCum, True, True, True)
        AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("CONFIGURATION"))
        AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "c\-pi\=")
        If lMultiCpe Then
            AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "c\-pe\= in FGH " & Bloc("ZONECPES"))
            AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "c\-pe\= in IJ " & Bloc("ZONECPES"))
        End If
    End Sub

    ''' <summary>
    ''' Clears MyConfigCp, then fills it with every combination in nested order: FGH case, then IJ
    ''' case, then Cpi. Example: nCasFGH 2, nCasIJ 1 and Cpi {0.2, −0.3} give (Mini,Mini,0.2),
    ''' (Mini,Mini,−0.3), (Maxi,Mini,0.2), (Maxi,Mini,−0.3).
    ''' </summary>
    Private Sub InitialiseConfigurations(ByVal nCasFGH As Integer, _
                                         ByVal nCasIJ As Integer, _
                                         ByVal Cpi As List(Of Double), _
                                         ByRef MyConfigCp As List(Of struc_ConfigurationCP))
        Dim iCasFGH, iCasIJ, iCpi As Integer
        ' The default arrays hold two entries, so nCasFGH and nCasIJ must be 0, 1 or 2; a zero for
        ' either gives an empty list.
        Dim DefaultConfigFGH(1) As Enu_ConfigurationCPe
        Dim DefaultConfigIJ(1) As Enu_ConfigurationCPe
        Dim MyConfig As struc_ConfigurationCP

        Call InitialiseDefaultConfigurationCpe(DefaultConfigFGH, DefaultConfigIJ)

        MyConfigCp.Clear()
        'ajout de toutes les combinaison possible
        For iCasFGH = 0 To nCasFGH - 1
            For iCasIJ = 0 To nCasIJ - 1
                For iCpi = 0 To Cpi.Count - 1
                    MyConfig.CasFGH = DefaultConfigFGH(iCasFGH)
                    MyConfig.CasIJ = DefaultConfigIJ(iCasIJ)
                    MyConfig.Cpi = Cpi.Item(iCpi)
                    MyConfigCp.Add(MyConfig)
                Next iCpi
            Next iCasIJ
        Next iCasFGH
    End Sub

    ''' <summary>
    ''' Case index 0 is Mini and index 1 is Maxi for both zone groups, so a single case always uses
    ''' the minimum values. Both arrays need at least two elements.
    ''' </summary>
    Public Sub InitialiseDefaultConfigurationCpe(ByRef ConfigFGH() As Enu_ConfigurationCPe, _
                                                 ByRef ConfigIJ() As Enu_ConfigurationCPe)
        'initialisation de la configuration des Cpe sur la zone verticale
        ConfigFGH(0) = Enu_ConfigurationCPe.Mini
        ConfigFGH(1) = Enu_ConfigurationCPe.Maxi

        'initialisation de la configuration des Cpe sur la zone horizontale
        ConfigIJ(0) = Enu_ConfigurationCPe.Mini
        ConfigIJ(1) = Enu_ConfigurationCPe.Maxi
    End Sub

#End Region

End Module
