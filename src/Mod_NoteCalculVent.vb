' Builds the wind calculation note into the shared MyNote object: header labels, cover page, an
' optional parameters section, the velocity profiles, one section per selected wind direction, a
' table of contents and the legal text, in that order. All printed labels come from the
' module-level Bloc dictionary, which InitialiseBlocNDC fills from the language file, so every
' editing method relies on it having run first. Text lines carry inline escape codes (tab stops
' such as \T50, subscripts such as \- … \=, symbols such as \S … \s) that the note writer
' interprets. Each table is opened by EnteteTableauVentReference with "\TABLEAU 20" and a header
' row, filled row by row with InitLigneTableauNdC and AddCellTableauNdC, then closed with "\ETA".
' The lFirst flag decides whether the profiles section gets a leading blank line.
Partial Module Mod_NoteCalculVent

    ''' <summary>
    ''' Row heights passed to InitLigneTableauNdC: the smaller one for data rows, the larger one for
    ''' the header row written by EnteteTableauVentReference.
    ''' </summary>
    Const HLIGNETABLE As Single = 1.4
    Const HLIGNEENTETETABLE As Single = 1.8
    Const TAB1 As String = "\T50"
    Const TABE As String = "\T57="
    Const SP As String = " "   'Espace


    ''' <summary>
    ''' Set to True at the start of each note. It is cleared either by EditeNdCVentParametres or by
    ''' EditionsProfilsVitesseParois after that method adds its blank line, so the profiles section
    ''' only gets a leading blank line when no parameters section came before it.
    ''' </summary>
    Private lFirst As Boolean
    ''' <summary>
    ''' Label table keyed by tags such as "USER" or "PARAMETERS", filled by InitialiseBlocNDC. Item
    ''' and the default indexer throw KeyNotFoundException when the language file lacks a key, and
    ''' only the three footer lookups in InitialiseBlocNDC catch it.
    ''' </summary>
    Private Bloc As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Private ColorZoneCPe As Color = Color.DarkOrange
    Private ColorZoneCpNet As Color = Color.DarkViolet

    ''' <summary>
    ''' Entry point for the whole note. Each direction option maps to one angle through 0 + k * 90:
    ''' lPignonA gives 0, lLongPanN gives 90, lPignonX gives 180 and lLongPan1 gives 270. Those are
    ''' the same four directions as the columns of the reference tables.
    ''' </summary>
    Public Sub NOTEdeCALCUL_Vent(MyVent As Cls_Vent, lFrenchNA As Boolean, Langue As String, OptionsNDC As strucOptionNDC)
        Dim i As Integer
        Dim Angle As Double
        Dim ValCum As Integer

        ' Reset for each note so that a note printed without parameters still gets the blank line
        ' before the profiles.
        lFirst = True

        With MyNote
            .Clear()

            ' A blank company gives only the user name, otherwise "company - user". The second
            ' header follows the same rule with project and building.
            If MyBatiment.InfoSociete.Trim = "" Then
                .EntetePrincipal = MyBatiment.InfoUtilisateur
            Else
                .EntetePrincipal = MyBatiment.InfoSociete & " - " & MyBatiment.InfoUtilisateur
            End If

            If MyBatiment.InfoProjet.Trim = "" Then
                .EnteteSecond = MyBatiment.InfoBatimentID
            Else
                .EnteteSecond = MyBatiment.InfoProjet & " - " & MyBatiment.InfoBatimentID
            End If

            ' Must come before the Bloc lookups below, because Bloc is empty or stale until the
            ' language blocks are read.
            Mod_NoteCalculVent.InitialiseBlocNDC(Langue)

            ' Six label/value rows: column 0 holds the translated label and column 1 holds the
            ' building's value for it.
            MyNote.EtiquetteLigne(0, 0) = Bloc.Item("USER")
            MyNote.EtiquetteLigne(1, 0) = Bloc.Item("SOCIETE")
            MyNote.EtiquetteLigne(2, 0) = Bloc.Item("PROJET")
            MyNote.EtiquetteLigne(3, 0) = Bloc.Item("BUILDING")
            MyNote.EtiquetteLigne(4, 0) = Bloc.Item("COMMENT")
            MyNote.EtiquetteLigne(5, 0) = Bloc.Item("FILE")

            MyNote.EtiquetteLigne(0, 1) = MyBatiment.InfoUtilisateur
            MyNote.EtiquetteLigne(1, 1) = MyBatiment.InfoSociete
            MyNote.EtiquetteLigne(2, 1) = MyBatiment.InfoProjet
            MyNote.EtiquetteLigne(3, 1) = MyBatiment.InfoBatimentID
            MyNote.EtiquetteLigne(4, 1) = MyBatiment.InfoCommentaire
            MyNote.EtiquetteLigne(5, 1) = MyBatiment.FileName

            MyNote.lPageGarde = False
            MyNote.ReInit()

            Mod_NoteCalcul.EditionPageDeGarde(True, Bloc.Item("TITLEW"), MyBatiment)

            Mod_NoteCalcul.SautePageNdC()
            Mod_NoteCalcul.SautePageNdC()

            ' When printed, the parameters section also clears lFirst.
            If OptionsNDC.lParameters Then
                Mod_NoteCalculVent.EditeNdCVentParametres(MyVent)
            End If

            Mod_NoteCalculVent.EditionsProfilsVitesseParois()

            ' k goes from 0 to 3 across these four blocks, so Angle is 0, 90, 180 or 270.
            ' Directions print in that fixed order whatever order the options were set in.
            If OptionsNDC.lPignonA Then
                Angle = 0 + 0 * 90
                Mod_NoteCalculVent.NDCVENT_UneDIRECTION(Angle, MyVent, lFrenchNA, OptionsNDC.lActionsPortals, OptionsNDC.lDrawFiguresCpe)
            End If

            If OptionsNDC.lLongPanN Then
                Angle = 0 + 1 * 90
                Mod_NoteCalculVent.NDCVENT_UneDIRECTION(Angle, MyVent, lFrenchNA, OptionsNDC.lActionsPortals, OptionsNDC.lDrawFiguresCpe)
            End If

            If OptionsNDC.lPignonX Then
                Angle = 0 + 2 * 90
                Mod_NoteCalculVent.NDCVENT_UneDIRECTION(Angle, MyVent, lFrenchNA, OptionsNDC.lActionsPortals, OptionsNDC.lDrawFiguresCpe)
            End If

            If OptionsNDC.lLongPan1 Then
                Angle = 0 + 3 * 90
                Mod_NoteCalculVent.NDCVENT_UneDIRECTION(Angle, MyVent, lFrenchNA, OptionsNDC.lActionsPortals, OptionsNDC.lDrawFiguresCpe)
            End If

            ' A table of contents is added only when the note is longer than two pages. GetTitles
            ' fills the three parallel arrays and returns their used length in ValCum.
            If MyNote.NombrePages > 2 Then
                Dim tTitles() As String = {}
                Dim Niveau() As Integer = {}
                Dim Page() As Integer = {}

                MyNote.GetTitles(tTitles, Niveau, Page, ValCum)

                Mod_NoteCalcul.SautePageNdC()
                Mod_NoteCalcul.SauteLigneNdC()

                AddLigneNDC("\L50" & Bloc.Item("TABLEOFCONTENTS").ToUpper)

                Mod_NoteCalcul.SauteLigneNdC()

                ' Level 1 titles are bold at TABW2 and level 2 titles are bold italic at TABW3.
                ' Other levels are skipped. The page printed is the stored page minus one, so a
                ' title stored on page 5 shows as "p.4".
                For i = 0 To ValCum - 1
                    If Niveau(i) = 1 Then
                        AddLigneNDC(TABW2 & "\G" & tTitles(i) & "\T80p." & Page(i) - 1 & "\g")
                    ElseIf Niveau(i) = 2 Then
                        AddLigneNDC(TABW3 & "\G\I" & tTitles(i) & "\T80p." & Page(i) - 1 & "\i\g")
                    End If
                Next i
            End If

            ' The legal text always closes the note, after the table of contents when there is
            ' one.
            Mod_NoteCalcul.EditionTextJuridique(Langue)

        End With

    End Sub

    ''' <summary>
    ''' Sets English fallback texts for the three footer strings, then reads the "#NDCWARNING" block
    ''' into Bloc and then the "#NDCVENT" block into the same dictionary. Both blocks come from the
    ''' file chosen by GetNoteLNGFromLangue.
    ''' </summary>
    Private Sub InitialiseBlocNDC(Langue As String)
        Dim FileLngNote As String
        Dim OL As cls_LinesOfFile

        FileLngNote = GetNoteLNGFromLangue(Langue)

        MyNote.TextCondition = "Software use conditions apply"
        MyNote.TextDeveloppement = "This software has been developed by ELNEVIK in collaboration with PriroNor"
        MyNote.TextSoftware = "Software"

        OL = New cls_LinesOfFile(FileLngNote, "#NDCWARNING")
        OL.CreationBloc(Bloc)

        ' Any missing key ends the Try silently. Keys read before the failing one keep their new
        ' text and the rest keep the fallback: if only "DEVELOPMENT" is missing, TextCondition is
        ' translated while TextDeveloppement and TextSoftware stay in English.
        Try
            MyNote.TextCondition = Bloc.Item("CONDITION")
            MyNote.TextDeveloppement = Bloc.Item("DEVELOPMENT")
            MyNote.TextSoftware = Bloc.Item("SOFTWARE")
        Catch ex As Exception
        End Try

        OL = New cls_LinesOfFile(FileLngNote, "#NDCVENT")
        OL.CreationBloc(Bloc)
    End Sub

    ''' <summary>
    ''' Writes the level 1 profiles title, then calls EditeProfilsVitesse first with True and then
    ''' with False, so the two profile parts always appear in that order.
    ''' </summary>
    Private Sub EditionsProfilsVitesseParois()

        If lFirst Then
            Mod_NoteCalcul.SauteLigneNdC()
            lFirst = False
        End If

        Mod_NoteCalcul.AddTitreNdC(1, Bloc.Item("PROFILSHAPE"))
        Mod_NoteCalculVent.EditeProfilsVitesse(True)
        Mod_NoteCalculVent.EditeProfilsVitesse(False)

    End Sub

    ''' <summary>
    ''' Writes the parameters chapter: the basic data, the formulas, the reference table per
    ''' direction, the terrain table and the wall openings, in that order. Lines that only apply to
    ''' the French annex (region, building orientation, direction zone) are added only when
    ''' MyVent.IsFrenchNA is True.
    ''' </summary>
    Public Sub EditeNdCVentParametres(MyVent As Cls_Vent)
        Dim lFrenchNA As Boolean
        Dim strZone As String = ""

        lFrenchNA = MyVent.IsFrenchNA

        ' Cleared here so that EditionsProfilsVitesseParois, which runs next, does not add a
        ' second blank line.
        lFirst = False

        Mod_NoteCalcul.AddTitreNdC(1, Bloc.Item("PARAMETERS"))
        Mod_NoteCalcul.AddTitreNdC(2, Bloc.Item("BASICPARAMETERS"))

        If lFrenchNA Then
            Mod_NoteCalcul.AddLigneNDC(TABW2 & "\G" & Bloc("FROMFRENCHNA") & "\g")
        Else
            Mod_NoteCalcul.AddLigneNDC(TABW2 & "\G" & Bloc("FROMEN") & "\g")
        End If

        Mod_NoteCalcul.SauteLigneNdC()

        If lFrenchNA Then

            ' The region name is fixed text rather than a Bloc label. A value not listed here
            ' leaves strZone empty and prints a blank region.
            Select Case MyVent.RegionFrenchNA
                Case enu_RegionVentFrenchNA.Region_1 : strZone = "Région 1"
                Case enu_RegionVentFrenchNA.Region_2 : strZone = "Région 2"
                Case enu_RegionVentFrenchNA.Region_3 : strZone = "Région 3"
                Case enu_RegionVentFrenchNA.Region_4 : strZone = "Région 4"

                Case enu_RegionVentFrenchNA.Guadeloupe : strZone = "Guadeloupe"
                Case enu_RegionVentFrenchNA.Guyane : strZone = "Guyane"
                Case enu_RegionVentFrenchNA.Martinique : strZone = "Martinique"
                Case enu_RegionVentFrenchNA.Réunion : strZone = "Réunion"
            End Select

            Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("WINDREGION") & TAB2 & strZone)

        End If

        ' Each line puts the label, then the symbol at tab 50, "=" at tab 57 and the formatted
        ' value at tab 60. The numeric arguments of GetStringInUnit differ per quantity: velocity
        ' and orientation use 3,1, the season factor uses 3,2 and the air density uses 4,3.
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("FUNDBASICVELO") & "\T50v\-b,0\=\T57=\T60" & GetStringInUnit(MyVent.VitesseBase, enu_TypeVariable.SansDimension, 3, 1, False) & " " & "m/s")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("SEASONF") & "\T50c\-season\=\T57=\T60" & GetStringInUnit(MyVent.CoefSeason, enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("AIRDENSITY") & "\T50\Sr\s\T57=\T60" & GetStringInUnit(CDbl(MyVent.RauAir), enu_TypeVariable.SansDimension, 4, 3, False) & " " & "kg/m\+3\=")


        If lFrenchNA Then
            Mod_NoteCalcul.SauteLigneNdC()
            Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("BUILDINGORIENT") & "\T50\Sa\s\T57=\T60" & GetStringInUnit(MyVent.OrientationBatiment, enu_TypeVariable.SansDimension, 3, 1, False) & " " & "°")
            Mod_NoteCalcul.AddLigneNDC("\T25\I" & Bloc("NOTEBORIENT") & "\i")

            ' If the zone matches none of the cases, strZone keeps the region text set above and
            ' that region text is printed as the zone.
            Select Case MyVent.ZoneCoefDirectionFNA
                Case enu_ZoneCoefDirFrenchNA.Zone1
                    strZone = Bloc.Item("ZONE") & " 1"
                Case enu_ZoneCoefDirFrenchNA.Zone2
                    strZone = Bloc.Item("ZONE") & " 2"
                Case enu_ZoneCoefDirFrenchNA.Zone3
                    strZone = Bloc.Item("ZONE") & " 3"
            End Select

            Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc.Item("ZONECDIR") & TAB2 & strZone)
            Mod_NoteCalcul.AddLigneNDC("\T25\I" & Bloc("NOTEZONECDIR") & "\i")
        End If

        Mod_NoteCalcul.SauteLigneNdC()

        ' These lines show only symbols and formulas, with no numbers. The numbers for each
        ' direction come from the reference table written next.
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("DIRECTIONALF") & "\T50c\-dir\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("BASICVELOCITY") & "\T50v\-b\=\T57=\T60c\-season\= c\-dir\= v\-b,0\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("BASICPRESSURE") & "\T50q\-b\=\T57=\T601/2 \Sr\s v\-b\+2\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("WINDORIENT") & "\T50\Sb\s")

        ' The reference table must follow the formula lines it gives values for. The mean wind
        ' title and the terrain table come after it.
        Mod_NoteCalculVent.EditeVentReference(MyVent)

        Mod_NoteCalcul.AddTitreNdC(2, Bloc("MEANWIND"))
        Mod_NoteCalculVent.EditeRugositeTerrain(MyVent, lFrenchNA)

        Mod_NoteCalcul.SauteLigneNdC()

        Mod_NoteCalculVent.EditionOuverturesParoi()

    End Sub

    ''' <summary>
    ''' Lists the orography, roughness and terrain symbols, states their source (French annex or
    ''' EN), then prints a table per direction. The first column is 18 wide and the other four are
    ''' 10 wide, so LCum is 18 + 4 × 10 = 58.
    ''' </summary>
    Private Sub EditeRugositeTerrain(MyVent As Cls_Vent, lFrenchNA As Boolean)
        Dim LCol() As Single
        Dim LCum As Single

        ReDim LCol(4)

        LCol(0) = 18
        LCol(1) = 10
        LCol(2) = 10
        LCol(3) = 10
        LCol(4) = 10

        LCum = 58

        Mod_NoteCalcul.SauteLigneNdC()

        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("OROGRAPHYF") & "\T40c\-0\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("ROUGHNESSLENGHT") & "\T40z\-0\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("MINHEIGHT") & "\T40z\-min\=")
        Mod_NoteCalcul.AddLigneNDC(TABW2 & Bloc("TERRAINFACTOR") & "\T40k\-r\=")

        If lFrenchNA Then
            ' RemplaceDollar is applied twice. The inner call is given the z0/zmin symbols and the
            ' outer call the kr symbol, to put into the translated source sentence.
            Mod_NoteCalcul.AddLigneNDC(TABW2 & RemplaceDollar(RemplaceDollar(Bloc.Item("FACTORSFROMAN"), "z\-0\=, z\-min\="), "k\-r\="))
        Else
            Mod_NoteCalcul.AddLigneNDC(TABW2 & RemplaceDollar(RemplaceDollar(Bloc.Item("FACTORSFROMEN"), "z\-0\=, z\-min\="), "k\-r\="))
        End If

        Mod_NoteCalcul.SauteLigneNdC()

        Mod_NoteCalculVent.EnteteTableauVentReference(LCol, LCum, Bloc.Item("PIGNON"), Bloc.Item("LONGPAN"))

        ' Each row declares 5 cells with the data-row height and the total width, then adds the
        ' cells in column order.
        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "\Sb\s (°)")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "0")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "90")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "180")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "270")

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "c\-0\=")
        ' The columns headed 0, 90, 180 and 270 read array indexes 0, 2, 1 and 3. So the 90°
        ' column shows index 2 and the 180° column shows index 1. The terrain rows below use the
        ' same order.
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.C0_Orography(0), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.C0_Orography(2), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.C0_Orography(1), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.C0_Orography(3), enu_TypeVariable.SansDimension, 3, 2, False))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, Bloc("TERRAINCAT"))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetSymbCategorieTerrain(MyVent.CategorieTerrain(0), lFrenchNA))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetSymbCategorieTerrain(MyVent.CategorieTerrain(2), lFrenchNA))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetSymbCategorieTerrain(MyVent.CategorieTerrain(1), lFrenchNA))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetSymbCategorieTerrain(MyVent.CategorieTerrain(3), lFrenchNA))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "z\-0\= (m)")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZ0(MyVent.CategorieTerrain(0), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZ0(MyVent.CategorieTerrain(2), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZ0(MyVent.CategorieTerrain(1), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZ0(MyVent.CategorieTerrain(3), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "z\-min\= (m)")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZMin(MyVent.CategorieTerrain(0), lFrenchNA), enu_TypeVariable.SansDimension, 3, 1, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZMin(MyVent.CategorieTerrain(2), lFrenchNA), enu_TypeVariable.SansDimension, 3, 1, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZMin(MyVent.CategorieTerrain(1), lFrenchNA), enu_TypeVariable.SansDimension, 3, 1, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeZMin(MyVent.CategorieTerrain(3), lFrenchNA), enu_TypeVariable.SansDimension, 3, 1, False))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "k\-r\=")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeKR(MyVent.CategorieTerrain(0), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeKR(MyVent.CategorieTerrain(2), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeKR(MyVent.CategorieTerrain(1), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(GetRugositeKR(MyVent.CategorieTerrain(3), lFrenchNA), enu_TypeVariable.SansDimension, 4, 3, False))

        ' Closes the table that EnteteTableauVentReference opened with "\TABLEAU 20".
        MyNote.AddLigneInRapport("\ETA")
    End Sub

    ''' <summary>
    ''' Prints the direction factor, reference velocity and reference dynamic pressure for the four
    ''' directions. It uses five columns of width 10, so LCum is 50.
    ''' </summary>
    Private Sub EditeVentReference(MyVent As Cls_Vent)
        Dim LCol() As Single
        Dim LCum As Single
        Dim Angle, ValDouble As Double

        ReDim LCol(4)

        LCol(0) = 10
        LCol(1) = 10
        LCol(2) = 10
        LCol(3) = 10
        LCol(4) = 10

        LCum = 50

        Mod_NoteCalcul.SauteLigneNdC()

        Mod_NoteCalculVent.EnteteTableauVentReference(LCol, LCum, Bloc.Item("PIGNON"), Bloc.Item("LONGPAN"))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "\Sb\s (°)")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, "0")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, "90")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, "180")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, "270")

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "c\-dir\=")
        ' For the 0, 90, 180 and 270 columns, CoefficientDirection and VitesseReference are read
        ' at indexes 0, 3, 1 and 2. That differs from the 0, 2, 1, 3 order of the terrain table.
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.CoefficientDirection(0), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.CoefficientDirection(3), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.CoefficientDirection(1), enu_TypeVariable.SansDimension, 3, 2, False))
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(MyVent.CoefficientDirection(2), enu_TypeVariable.SansDimension, 3, 2, False))

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "v\-b\= (m/s)")

        ValDouble = MyVent.VitesseReference(0)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.VitesseReference(3)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.VitesseReference(1)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.VitesseReference(2)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))


        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNETABLE, LCum, False, False, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "q\-b\= (Pa)")

        ' PressionDynamiqueReference is called with the angle in degrees, not with an index like
        ' the rows above.
        ValDouble = MyVent.PressionDynamiqueReference(0)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.PressionDynamiqueReference(90)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.PressionDynamiqueReference(180)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ValDouble = MyVent.PressionDynamiqueReference(270)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, GetStringInUnit(ValDouble, enu_TypeVariable.SansDimension, 3, 2, False))

        ' Ends this table; the next table starts with its own "\TABLEAU 20" header.
        MyNote.AddLigneInRapport("\ETA")
    End Sub

    ''' <summary>
    ''' Opens a table and writes its header row with the taller header height. The four value
    ''' columns are gable A, the last long side, the last gable and long side 1, which match
    ''' directions 0, 90, 180 and 270. LCol needs at least five widths, and both callers pass LCum
    ''' as the sum of those widths.
    ''' </summary>
    Private Sub EnteteTableauVentReference(LCol() As Single, LCum As Single, strPignon As String, strLongPan As String)

        MyNote.AddLigneInRapport("\TABLEAU 20")

        Mod_NoteCalcul.InitLigneTableauNdC(5, HLIGNEENTETETABLE, LCum, True, True, True)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(0), 5, PositionTexteInCell.Gauche, "Variable")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(1), 4, PositionTexteInCell.Centre, strPignon & " A")
        Mod_NoteCalcul.AddCellTableauNdC(LCol(2), 4, PositionTexteInCell.Centre, strLongPan & " " & MyBatiment.IndiceDernierLongPan)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(3), 4, PositionTexteInCell.Centre, strPignon & " " & MyBatiment.IndiceDernierPignon)
        Mod_NoteCalcul.AddCellTableauNdC(LCol(4), 4, PositionTexteInCell.Centre, strLongPan & " 1")

    End Sub

End Module
