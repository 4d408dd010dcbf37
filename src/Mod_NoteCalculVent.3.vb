' Writes the wind-action sections of the calculation note for one gable or one long side at a
' given wind angle: a sentence chosen by the surface type, the building dimensions and ratios, the
' wall zones, an optional zone figure and the pressure summary tables. Each public entry point
' gets geometry, zones and pressure bands from Mod_CalculVent, then hands them to the private
' table writers, which write lines, titles and cells through Mod_NoteCalcul into the shared MyNote
' for the shared MyBatiment. Before each block, a writer compares MyNote.nbLignes with a 56-line
' page and breaks the page if the block would not fit. The long-side path adds acrotère zones when
' MyBatiment.lAcrotere is set. It also writes a per-portal column load table for each internal
' pressure coefficient.
Partial Module Mod_NoteCalculVent


    ''' <summary>
    ''' Prefix for the detail lines of these sections; the headline sentence under each title uses
    ''' TABW2 instead.
    ''' </summary>
    Private Const TABW3 As String = "\TW3"

    ''' <summary>
    ''' Writes the gable section for one wind angle. lPignonA picks the first gable, labelled "A",
    ''' or the last one, labelled from the building. Cpi holds the internal pressure coefficients;
    ''' each one gets its own row in the internal pressure table.
    ''' </summary>
    Public Sub EditeActionVentPignon(ByVal Angle As Double, ByVal lPignonA As Boolean, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean, ByVal Cpi As List(Of Double), ByVal lDrawFiguresCpe As Boolean)
        Dim dPerp As Double
        Dim sIndice As String
        Dim sTexte As String = String.Empty
        Dim CsCd, dPar, eDim, hMax As Double
        Dim hRef, qP As List(Of Double)
        ' The surface type depends on both the angle and the gable being edited. It selects the
        ' text block and decides whether the e/d ratio is printed.
        Dim Surface As enu_SurfaceVent = Mod_CalculVent.SurfaceVentPignon(Angle, lPignonA)

        If lPignonA Then
            sIndice = "A"
        Else
            sIndice = Mod_Declarations.MyBatiment.IndiceDernierPignon
        End If

        ' If Surface matches none of the three cases, sTexte stays empty and only the TABW2 prefix
        ' is written under the title.
        Select Case Surface
            Case enu_SurfaceVent.SurfaceAuVent
                sTexte = Mod_Outils.RemplaceDollar(Bloc("PIGNONAUVENT"), sIndice)
            Case enu_SurfaceVent.SurfaceSousVent
                sTexte = Mod_Outils.RemplaceDollar(Bloc("PIGNONSOUSVENT"), sIndice)
            Case enu_SurfaceVent.SurfaceContournement
                sTexte = Mod_Outils.RemplaceDollar(Bloc("PIGNONPARALLEL"), sIndice)
        End Select

        Mod_NoteCalcul.AddTitreNdC(3, Bloc("GABLEPROP"))
        Mod_NoteCalcul.AddLigneNDC(TABW2 & sTexte)

        ' hMax, dPerp and dPar are used only for the printed lines, eDim and the figure height;
        ' the zone values come from PrepareActionVentPignon below.
        hMax = Mod_CalculVent.VentHauteurMax(Mod_Declarations.MyBatiment)
        dPerp = Mod_CalculVent.DimensionBatPerpendiculaireVent(Mod_Declarations.MyBatiment, Angle)
        dPar = Mod_CalculVent.DimensionBatParalleleVent(Mod_Declarations.MyBatiment, Angle)
        ' e is the smaller of the perpendicular dimension and twice the height: with dPerp = 30
        ' and hMax = 8 it gives Min(30, 16) = 16.
        eDim = Math.Min(dPerp, 2 * hMax)

        Mod_NoteCalcul.SauteLigneNdC()
        ' Every line of this block uses the same \T50, \T57 and \T60 codes, so the symbol, the
        ' equals sign and the value share positions from line to line.
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("BUILDINGHEIGHT") & "\T50h\T57=\T60" & Mod_Outils.GetStringInUnit(hMax, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DPERPENDICULAR") & "\T50b\T57=\T60" & Mod_Outils.GetStringInUnit(dPerp, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DPARALLEL") & "\T50d\T57=\T60" & Mod_Outils.GetStringInUnit(dPar, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DIMENSION") & " e\T50e\T57=\T60" & Mod_Outils.GetStringInUnit(eDim, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.SauteLigneNdC()
        Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio h/d\T50h/d\T57=\T60" & Mod_Outils.GetStringInUnit(hMax / dPar, enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio h/b\T50h/b\T57=\T60" & Mod_Outils.GetStringInUnit(hMax / dPerp, enu_TypeVariable.SansDimension, 3, 2, False))
        ' The e/d ratio is printed only for the SurfaceContournement case; the h/d and h/b ratios
        ' are printed for every surface.
        If Surface = enu_SurfaceVent.SurfaceContournement Then
            Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio e/d\T50e/d\T57=\T60" & Mod_Outils.GetStringInUnit(eDim / dPar, enu_TypeVariable.SansDimension, 3, 2, False))
        End If

        ' The lists are created fresh on each call and handed to PrepareActionVentPignon. The
        ' later tables read CsCd, hRef, qP and ZonesMur as that call leaves them, so it must run
        ' before any of the Edite calls below.
        hRef = New List(Of Double)
        qP = New List(Of Double)
        Dim ZonesMur As New List(Of struc_ZoneMurVent)
        Mod_CalculVent.PrepareActionVentPignon(Angle, lPignonA, MyVent, lFrenchNA, CsCd, hRef, qP, ZonesMur)

        ' The zones are listed before the figure and before the pressure tables that refer to
        ' them.
        EditeZonesMur(ZonesMur)

        If lDrawFiguresCpe Then
            ' The figure height scales with the height-to-length ratio: hMax = 8 and Longueur = 40
            ' give 40 * 8 / 40 * 1.5 = 12.
            Dim hImage As Single = CSng(40 * hMax / Mod_Declarations.MyBatiment.Longueur * 1.5)
            If lPignonA Then
                ' The image key differs for the first and the last gable; the angle is passed as
                ' text with it.
                Mod_NoteCalcul.AddImageNdC("ZONEPIGNONA", 20, 60, hImage, True, CStr(Angle))
            Else
                Mod_NoteCalcul.AddImageNdC("ZONEPIGNONX", 20, 60, hImage, True, CStr(Angle))
            End If
        End If

        ' In VB, CInt(True) is -1 and CInt(False) is 0, so the callee receives -1 for the first
        ' gable and 0 otherwise.
        EditeBilanPressionZonesPignon(CInt(lPignonA), Angle, CsCd, hRef, qP, ZonesMur)
        ' The internal pressure table reuses the hRef and qP bands prepared for the external
        ' zones.
        EditeBilanPressionInterieurePignon(Cpi, hRef, qP)
    End Sub

    ''' <summary>
    ''' Writes the long-side section for one wind angle, in the same steps as the gable version. It
    ''' adds acrotère zones when the building has one, then a column load table built from the
    ''' external zones, the acrotère zones and each internal coefficient.
    ''' </summary>
    Public Sub EditeActionVentLongPan(ByVal Angle As Double, ByVal lLongPan1 As Boolean, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean, ByVal Cpi As List(Of Double), ByVal lDrawFiguresCpe As Boolean)
        Dim dPerp As Double
        Dim sIndice As String
        Dim sTexte As String = String.Empty
        Dim CsCd, dPar, eDim, hMax As Double
        Dim hRef As List(Of Double)
        ' kCorCor is set by PrepareActionVentPoteaux and read only by the column load table at the
        ' end.
        Dim kCorCor As Double
        Dim qP As List(Of Double)
        Dim Surface As enu_SurfaceVent = Mod_CalculVent.SurfaceVentLongPan(Angle, lLongPan1)

        If lLongPan1 Then
            sIndice = "1"
        Else
            sIndice = Mod_Declarations.MyBatiment.IndiceDernierLongPan
        End If

        Select Case Surface
            Case enu_SurfaceVent.SurfaceAuVent
                sTexte = Mod_Outils.RemplaceDollar(Bloc("LONGPANAUVENT"), sIndice)
            Case enu_SurfaceVent.SurfaceSousVent
                sTexte = Mod_Outils.RemplaceDollar(Bloc("LONGPANSOUSVENT"), sIndice)
            Case enu_SurfaceVent.SurfaceContournement
                sTexte = Mod_Outils.RemplaceDollar(Bloc("LONGPANPARALLEL"), sIndice)
        End Select

        Mod_NoteCalcul.AddTitreNdC(3, Bloc("LONGSIDEPROP"))
        Mod_NoteCalcul.AddLigneNDC(TABW2 & sTexte)

        hMax = Mod_CalculVent.VentHauteurMax(Mod_Declarations.MyBatiment)
        dPerp = Mod_CalculVent.DimensionBatPerpendiculaireVent(Mod_Declarations.MyBatiment, Angle)
        dPar = Mod_CalculVent.DimensionBatParalleleVent(Mod_Declarations.MyBatiment, Angle)
        eDim = Math.Min(dPerp, 2 * hMax)

        Mod_NoteCalcul.SauteLigneNdC()
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("BUILDINGHEIGHT") & "\T50h\T57=\T60" & Mod_Outils.GetStringInUnit(hMax, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DPERPENDICULAR") & "\T50b\T57=\T60" & Mod_Outils.GetStringInUnit(dPerp, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DPARALLEL") & "\T50d\T57=\T60" & Mod_Outils.GetStringInUnit(dPar, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("DIMENSION") & " e\T50e\T57=\T60" & Mod_Outils.GetStringInUnit(eDim, enu_TypeVariable.Longueur, 3, 2, True))
        Mod_NoteCalcul.SauteLigneNdC()
        Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio h/d\T50h/d\T57=\T60" & Mod_Outils.GetStringInUnit(hMax / dPar, enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio h/b\T50h/b\T57=\T60" & Mod_Outils.GetStringInUnit(hMax / dPerp, enu_TypeVariable.SansDimension, 3, 2, False))
        If Surface = enu_SurfaceVent.SurfaceContournement Then
            Mod_NoteCalcul.AddLigneNDC(TABW3 & "Ratio e/d\T50e/d\T57=\T60" & Mod_Outils.GetStringInUnit(eDim / dPar, enu_TypeVariable.SansDimension, 3, 2, False))
        End If

        hRef = New List(Of Double)
        qP = New List(Of Double)
        Dim ZonesAcr As List(Of struc_ZoneAcrotere)
        Dim ZonesMur As New List(Of struc_ZoneMurVent)
        ' ZonesAcr is always created, even when there is no acrotère. The column table therefore
        ' receives an empty list, not Nothing.
        ZonesAcr = New List(Of struc_ZoneAcrotere)
        ' This call fills CsCd, kCorCor and the hRef, qP and ZonesMur collections that every later
        ' table in this method reads.
        Mod_CalculVent.PrepareActionVentPoteaux(Angle, lLongPan1, MyVent, lFrenchNA, CsCd, kCorCor, hRef, qP, ZonesMur)

        EditeZonesMur(ZonesMur)

        ' The acrotère zones use the same e dimension as printed above, together with the acrotère
        ' height and the building length.
        If Mod_Declarations.MyBatiment.lAcrotere Then
            Mod_CalculVent.InitialiseZonesVentAcrotere(lFrenchNA, Surface, Mod_Declarations.MyBatiment.HAcrotere, Mod_Declarations.MyBatiment.Longueur, eDim, ZonesAcr)
        End If

        If lDrawFiguresCpe Then
            Dim hImage As Single = CSng(40 * hMax / Mod_Declarations.MyBatiment.Longueur * 1.5)
            If lLongPan1 Then
                Mod_NoteCalcul.AddImageNdC("ZONELONGPAN1", 20, 60, hImage, True, CStr(Angle))
            Else
                Mod_NoteCalcul.AddImageNdC("ZONELONGPANN", 20, 60, hImage, True, CStr(Angle))
            End If
        End If

        ' The external wall table is told whether an acrotère exists. The separate acrotère table
        ' follows only in that case, then the internal pressure table and the column loads.
        EditeBilanPressionZonesLongPan(Mod_Declarations.MyBatiment.lAcrotere, CsCd, hRef, qP, ZonesMur)
        If Mod_Declarations.MyBatiment.lAcrotere Then
            EditeBilanPressionZonesAccrotereLongpan(CsCd, hRef, qP, ZonesAcr)
        End If
        EditeBilanPressionInterieureLongPan(Cpi, hRef, qP)
        ' hMax and dPar arrive as h and d. They are used only to compute the reduction factor when
        ' lRedLackCorrelation is off.
        EditeBilanPressionPoteaux(Angle, CsCd, hRef, qP, Cpi, kCorCor, MyVent.lRedLackCorrelation, ZonesMur, ZonesAcr, hMax, dPar)
    End Sub

    ''' <summary>
    ''' Writes, for each internal pressure coefficient, a table of distributed loads per portal and
    ''' per segment with their resultant forces. It ends with a grand total and, for angles of 90 or
    ''' 270, a note on the correlation factor.
    ''' </summary>
    Private Sub EditeBilanPressionPoteaux(ByVal Angle As Double, ByVal CsCd As Double, ByVal hRef As List(Of Double), ByVal qP As List(Of Double), ByVal Cpi As List(Of Double), ByVal kCorCor As Double, ByVal lRedCorrelation As Boolean, ByVal ZonesMur As List(Of struc_ZoneMurVent), ByVal ZonesAcr As List(Of struc_ZoneAcrotere), ByVal h As Double, ByVal d As Double)
        Dim Charges() As List(Of struc_ChargeRepartie) = Nothing
        Dim Force, ForceTotale As Double
        Dim iCharge, iCpi As Integer
        Dim lPlusieursCpi As Boolean
        ' Only an angle of exactly 180 gives lSens = False; every other angle, including 90 and
        ' 270, passes True to ActionVentPoteau.
        Dim lSens As Boolean = Not (Angle = 180)
        lPlusieursCpi = Cpi.Count > 1
        ' Exact Double comparison: only the values 90 and 270 themselves count as parallel and
        ' trigger the correlation note.
        Dim lParallele As Boolean = (Angle = 90 OrElse Angle = 270)
        Dim iDernier As Integer
        Dim LCol() As Double
        Dim LCum As Double
        Dim iPortique, iTroncon As Integer
        Dim kRed As Double

        For iCpi = 0 To Cpi.Count - 1
            ' The title, header and first rows need about 9.4 lines. At nbLignes = 48 the sum is
            ' 57.4 > 56 and a new page starts; at 46 it is 55.4 and only a blank line is added.
            If Mod_Declarations.MyNote.nbLignes + 3 + 3.6F + 2.8F > 56 Then
                Mod_NoteCalcul.SautePageNdC()
            Else
                Mod_NoteCalcul.SauteLigneNdC()
            End If

            ' With more than one coefficient, the title shows its value so the repeated tables can
            ' be told apart.
            If lPlusieursCpi Then
                Mod_NoteCalcul.AddTitreNdC(3, Mod_Outils.RemplaceDollar(Bloc("COLUMNBILANCPI"), "cpi = " & Mod_Outils.GetStringInUnit(Cpi(iCpi), enu_TypeVariable.SansDimension, 3, 2, False)))
            Else
                Mod_NoteCalcul.AddTitreNdC(3, Bloc("COLUMNBILAN"))
            End If

            ' Five columns of 10 give a table width of 50; LCum must stay equal to the sum of
            ' LCol, because the header and the total row are built from it.
            LCol = New Double() {10, 10, 10, 10, 10}
            LCum = 50
            EnteteTableActionsPoteaux(LCol, LCum)

            ' The total is reset for each coefficient, so each table sums only its own forces.
            ForceTotale = 0
            For iPortique = 0 To Mod_Declarations.MyBatiment.Portiques.Count - 1
                ' Charges is Nothing until ActionVentPoteau sets it. After the call it is read as
                ' an array with one list of distributed loads per segment of this portal,
                ' recomputed for the current coefficient.
                Mod_CalculVent.ActionVentPoteau(Mod_Declarations.MyBatiment, iPortique, lSens, hRef, qP, CsCd, Cpi(iCpi), kCorCor, ZonesMur, ZonesAcr, Charges)
                ' For the last portal, one extra row is reserved in the page check so the total
                ' row stays on the same page as its last loads.
                If iPortique = Mod_Declarations.MyBatiment.Portiques.Count - 1 Then
                    iDernier = 1
                Else
                    iDernier = 0
                End If
                For iTroncon = 0 To Charges.GetUpperBound(0)
                    If Mod_Declarations.MyNote.nbLignes + (Charges(iTroncon).Count + iDernier) * HLIGNETABLE > 56 Then
                        Mod_NoteCalcul.FinTableauNdC()
                        Mod_NoteCalcul.SautePageNdC()
                        EnteteTableActionsPoteaux(LCol, LCum)
                    End If
                    For iCharge = 0 To Charges(iTroncon).Count - 1
                        ' The last flag marks the final row of each segment.
                        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, CSng(LCum), False, False, iCharge = Charges(iTroncon).Count - 1)
                        ' The force is the uniform load times the loaded length: q1 = 1500 over 2
                        ' to 5 gives 4500, shown as 1.500 and 4.500 after division by 1000.
                        Force = Charges(iTroncon)(iCharge).q1 * (Charges(iTroncon)(iCharge).Pos2 - Charges(iTroncon)(iCharge).Pos1)
                        ForceTotale += Force
                        ' The portal name is written only on the first row of each segment; the
                        ' other rows get an empty cell.
                        If iCharge = 0 Then
                            Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Gauche, Bloc("PORTAL") & " " & Mod_Outils.NomPortique(iPortique))
                        Else
                            Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Gauche, "")
                        End If
                        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Charges(iTroncon)(iCharge).Pos1, enu_TypeVariable.SansDimension, 4, 3, False))
                        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Charges(iTroncon)(iCharge).Pos2, enu_TypeVariable.SansDimension, 4, 3, False))
                        ' Dividing by 1000 matches the kN/m and kN units in the header.
                        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Charges(iTroncon)(iCharge).q1 / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
                        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(4)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Force / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
                    Next
                Next
            Next

            ' The total row has two cells: the label spans LCum - LCol(4) = 40, and the sum sits
            ' under the force column.
            Mod_NoteCalcul.InitLigneTableauNdC(2, HLIGNETABLE, CSng(LCum), True, True, True)
            Mod_NoteCalcul.AddCellTableauNdC(CSng(LCum - LCol(4)), 5, Mod_Declarations.PositionTexteInCell.Droite, Bloc("GLOBALRES"))
            Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(4)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(ForceTotale / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
            Mod_NoteCalcul.FinTableauNdC()

            If lParallele Then
                ' With the reduction option on, the note shows kCorCor from the preparation step.
                ' Otherwise it computes and shows ReductionLackCorrelation(h, d); each case uses
                ' its own three text blocks.
                If lRedCorrelation Then
                    Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("NOTECORRELATION") & "\T20" & Bloc("CORRELATION1B"))
                    Mod_NoteCalcul.AddLigneNDC("\T20" & Mod_Outils.RemplaceDollar(Bloc("CORRELATION2B"), Mod_Outils.GetStringInUnit(kCorCor, enu_TypeVariable.SansDimension, 3, 2, False)))
                    Mod_NoteCalcul.AddLigneNDC("\T20" & Bloc("CORRELATION3B"))
                Else
                    kRed = Mod_CalculVent.ReductionLackCorrelation(h, d)
                    Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("NOTECORRELATION") & "\T20" & Bloc("CORRELATION1"))
                    Mod_NoteCalcul.AddLigneNDC("\T20" & Mod_Outils.RemplaceDollar(Bloc("CORRELATION2"), Mod_Outils.GetStringInUnit(kRed, enu_TypeVariable.SansDimension, 3, 2, False)))
                    Mod_NoteCalcul.AddLigneNDC("\T20" & Bloc("CORRELATION3"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the two header rows, symbols and then units, starting with the raw \TABLEAU 20
    ''' marker. It is called at the start of each table and again after every page break, so it must
    ''' not depend on the rows already written.
    ''' </summary>
    Private Sub EnteteTableActionsPoteaux(ByVal LCol() As Double, ByVal LCum As Double)
        Mod_Declarations.MyNote.AddLigneInRapport("\TABLEAU 20")
        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNEENTETETABLE, CSng(LCum), True, True, False)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Gauche, Bloc("PORTAL"))
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "z\-inf\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "z\-sup\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "q\-c,w\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(4)), 4, Mod_Declarations.PositionTexteInCell.Centre, "F\-c,w\=")
        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNEENTETETABLE, CSng(LCum), True, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Gauche, "")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(m)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(m)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(kN/m)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(4)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(kN)")
    End Sub

    ''' <summary>
    ''' Writes the internal pressure table for the long side. For each height band up to the wall
    ''' height, every coefficient gets a row with the wall area, the pressure Cpi * qP and the
    ''' force.
    ''' </summary>
    Private Sub EditeBilanPressionInterieureLongPan(ByVal Cpi As List(Of Double), ByVal hRef As List(Of Double), ByVal qP As List(Of Double))
        Dim Aire, ForceTotale, Force As Double
        ' The band heights are clipped to this wall height, and bands that start above it are
        ' skipped.
        Dim hMur As Double = Mod_CalculVent.VentHauteurHLongPan(Mod_Declarations.MyBatiment)

        ' The check reserves one more line than the column table, for the extra formula line
        ' written under the title.
        If Mod_Declarations.MyNote.nbLignes + 4 + 3.6F + 2.8F > 56 Then
            Mod_NoteCalcul.SautePageNdC()
        Else
            Mod_NoteCalcul.SauteLigneNdC()
        End If

        Mod_NoteCalcul.AddTitreNdC(3, Bloc("INTPRESSBILAN"))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("INTRESULTPRESS") & "\T50P\-i\=\T57=\T60c\-pi\= q\-p\=(z\-ei\=)")
        Mod_NoteCalcul.SauteLigneNdC()

        Dim Hauteur As Double
        Dim iCpi As Integer
        Dim LCol() As Double
        Dim LCum As Double
        Dim lInclure As Boolean
        Dim Pression, zSup, zInf As Double
        Dim iTranche As Integer

        LCol = New Double() {10, 10, 10, 10}
        LCum = 40

        ' The table is opened with the raw \TABLEAU 20 marker; the \ETA line at the end is written
        ' the same way, directly into MyNote.
        Mod_Declarations.MyNote.AddLigneInRapport("\TABLEAU 20")
        Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNEENTETETABLE, CSng(LCum), True, True, False)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, Bloc("AREA"))
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "C\-pi\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "P\-i\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "F\-wi\=")
        Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNEENTETETABLE, CSng(LCum), True, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, "(m\+2\=)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(Pa)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(kN)")

        ' lInclure starts True, so with a single band, where the band branch is skipped, the one
        ' row set is always written.
        lInclure = True
        ForceTotale = 0
        For iTranche = 0 To hRef.Count - 1
            ' With several bands, each band gets a caption row spanning the whole width. Its
            ' bottom edge is the previous hRef value, or 0 for the first band.
            If hRef.Count > 1 Then
                Mod_NoteCalcul.InitLigneTableauNdC(1, HLIGNEENTETETABLE, CSng(LCum), True, False, True)
                If iTranche = 0 Then
                    zInf = 0
                Else
                    zInf = hRef(iTranche - 1)
                End If
                zSup = hRef(iTranche)
                Mod_NoteCalcul.AddCellTableauNdC(CSng(LCum), 5, Mod_Declarations.PositionTexteInCell.Gauche, Mod_Outils.GetStringInUnit(zInf, enu_TypeVariable.Longueur, 3, 2, False) & " <= z <= " & Mod_Outils.GetStringInUnit(zSup, enu_TypeVariable.Longueur, 3, 2, True))
                ' With hRef = {6, 10} and hMur = 7, band 0 covers 6 m and band 1 covers Min(10, 7)
                ' - 6 = 1 m. With hMur = 5, band 1 starts at 6 > 5 and is skipped.
                Hauteur = Math.Min(zSup, hMur) - zInf
                lInclure = zInf <= hMur
            Else
                Hauteur = hMur
            End If

            If lInclure Then
                For iCpi = 0 To Cpi.Count - 1
                    Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNETABLE, CSng(LCum), False, False, True)
                    ' The area is the building length times the clipped band height, the same for
                    ' every coefficient in the band.
                    Aire = Mod_Declarations.MyBatiment.Longueur * Hauteur
                    ' qP is indexed like hRef, so it needs at least as many entries as there are
                    ' bands.
                    Pression = Cpi(iCpi) * qP(iTranche)
                    Force = Aire * Pression
                    ForceTotale += Force
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Aire, enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Cpi(iCpi), enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Pression, enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Force / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
                Next
            End If
        Next

        ' Closes the table with the raw \ETA marker; no total row is written for this table.
        Mod_Declarations.MyNote.AddLigneInRapport("\ETA")
    End Sub

    ''' <summary>
    ''' Writes the internal pressure table for the gable. It follows the long-side version, but each
    ''' band area comes from AireTrancheHPignon between zInf and zSup rather than from length times
    ''' height.
    ''' </summary>
    Private Sub EditeBilanPressionInterieurePignon(ByVal Cpi As List(Of Double), ByVal hRef As List(Of Double), ByVal qP As List(Of Double))
        Dim Aire, ForceTotale, Force As Double
        Dim hMur As Double = Mod_CalculVent.VentHauteurHPignon(Mod_Declarations.MyBatiment)

        If Mod_Declarations.MyNote.nbLignes + 4 + 3.6F + 2.8F > 56 Then
            Mod_NoteCalcul.SautePageNdC()
        Else
            Mod_NoteCalcul.SauteLigneNdC()
        End If

        Mod_NoteCalcul.AddTitreNdC(3, Bloc("INTPRESSBILAN"))
        Mod_NoteCalcul.AddLigneNDC(TABW3 & Bloc("INTRESULTPRESS") & "\T50P\-i\=\T57=\T60c\-pi\= q\-p\=(z\-ei\=)")
        Mod_NoteCalcul.SauteLigneNdC()

        Dim Hauteur As Double
        Dim iCpi As Integer
        Dim LCol() As Double
        Dim LCum As Double
        Dim lInclure As Boolean
        Dim Pression, zSup, zInf As Double
        Dim iTranche As Integer

        LCol = New Double() {10, 10, 10, 10}
        LCum = 40

        Mod_Declarations.MyNote.AddLigneInRapport("\TABLEAU 20")
        Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNEENTETETABLE, CSng(LCum), True, True, False)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, Bloc("AREA"))
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "C\-pi\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "P\-i\=")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "F\-wi\=")
        Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNEENTETETABLE, CSng(LCum), True, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, "(m\+2\=)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, "")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(Pa)")
        Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, "(kN)")

        lInclure = True
        ForceTotale = 0
        For iTranche = 0 To hRef.Count - 1
            If hRef.Count > 1 Then
                Mod_NoteCalcul.InitLigneTableauNdC(1, HLIGNEENTETETABLE, CSng(LCum), True, False, True)
                If iTranche = 0 Then
                    zInf = 0
                Else
                    zInf = hRef(iTranche - 1)
                End If
                zSup = hRef(iTranche)
                Mod_NoteCalcul.AddCellTableauNdC(CSng(LCum), 5, Mod_Declarations.PositionTexteInCell.Gauche, Mod_Outils.GetStringInUnit(zInf, enu_TypeVariable.Longueur, 3, 2, False) & " <= z <= " & Mod_Outils.GetStringInUnit(zSup, enu_TypeVariable.Longueur, 3, 2, True))
                ' The band height is not clipped to hMur here; the area for each band is taken
                ' from AireTrancheHPignon.
                Hauteur = zSup - zInf
                lInclure = zInf <= hMur
            Else
                Hauteur = hMur
                ' With a single band, zInf and zSup must be set explicitly, because the area call
                ' below reads them and the band branch that sets them is skipped.
                zInf = 0
                zSup = hMur
            End If

            If lInclure Then
                For iCpi = 0 To Cpi.Count - 1
                    Mod_NoteCalcul.InitLigneTableauNdC(4, HLIGNETABLE, CSng(LCum), False, False, True)
                    ' The gable area is computed per band from its bounds, so band edges above the
                    ' wall height go straight to AireTrancheHPignon.
                    Aire = Mod_Declarations.MyBatiment.AireTrancheHPignon(zInf, zSup)
                    Pression = Cpi(iCpi) * qP(iTranche)
                    Force = Aire * Pression
                    ForceTotale += Force
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(0)), 5, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Aire, enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(1)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Cpi(iCpi), enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(2)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Pression, enu_TypeVariable.SansDimension, 4, 3, False))
                    Mod_NoteCalcul.AddCellTableauNdC(CSng(LCol(3)), 4, Mod_Declarations.PositionTexteInCell.Centre, Mod_Outils.GetStringInUnit(Force / 1000, enu_TypeVariable.SansDimension, 4, 3, False))
                Next
            End If
        Next

        ' Closes the table opened with \TABLEAU 20; as in the long-side version, the accumulated
        ' total is not printed.
        Mod_Declarations.MyNote.AddLigneInRapport("\ETA")
    End Sub

End Module
