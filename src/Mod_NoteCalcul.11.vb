' Writes the serviceability (SLS) combinations section of the calculation note for one portal
' frame, as one or more tables of load-case coefficients. Label texts start in English and are
' replaced from a block of the language file. Active combinations are cut into chunks of at most
' ten columns, each chunk being its own table. Indices into the frame's combination list carry
' over from one chunk to the next. A table is closed and restarted with a repeated header when a
' page fills up.
Imports Cticm_Analys2D_PTP.Mod_Declarations
Imports Cticm_Modal2D_NET.Mod_Declarations
Imports Cticm_LTBN_PTP.Mod_Declarations
Partial Module Mod_NoteCalcul

    ''' <summary>
    ''' Output goes to the shared note through the AddLigneNDC/AddCellTableauNdC family, so cells
    ''' must be added in row order and match the column count given to InitLigneTableauNdC.
    ''' </summary>
    Private Sub EditeCombinaisonsELS(ByVal iPortique As Integer, ByVal Langue As String)
        Dim Note As cls_LinesOfFile
        Dim FileLNG As String
        Dim nbMC As Integer
        Dim i As Integer, j As Integer, k As Integer, ii As Integer
        Dim jj As Integer, nMC As Integer, nCC As Integer, ItemMC As Integer
        ' Page height in note lines, used both for the 5-line room check before a table and for
        ' the mid-table page break.
        Const nLignesMaxiPage As Integer = 56
        Dim TableauMots() As String
        Dim NbMots As Integer
        Dim LargPosCol() As Integer
        Dim LargTotTab As Integer
        Dim nbMCActives As Integer, nbCCActives As Integer
        Dim iMC As Integer()
        Dim iDeb As Integer, h As Integer, CCEcrite As Boolean
        Dim iDebut As Integer

        ' English defaults stay in place for any key read after a missing one, since the Try stops
        ' at the first failing lookup.
        NbMots = -1
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "SLS Combinations"
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "No."
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "Load case"
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "SLS"
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "No SLS combination is defined"
        NbMots = NbMots + 1 : ReDim Preserve TableauMots(NbMots) : TableauMots(NbMots) = "Generation of SLS combinations according to EN 1990 (up to 2 variable actions)"

        FileLNG = GetNoteLNGFromLangue(Langue)
        Note = New cls_LinesOfFile(FileLNG, "#NDCCOMBINATIONSSLS")
        Note.CreationBloc(Bloc)
        Try
            TableauMots(0) = Bloc("SLSCOMB")
            TableauMots(1) = Bloc("NO")
            TableauMots(2) = Bloc("LOADCASE")
            TableauMots(3) = Bloc("SLS")
            TableauMots(4) = Bloc("NOCOMBINATION")
            TableauMots(5) = Bloc("SLSGENERATION")
        Catch ex As Exception   'Mot-clés absents
            MsgBox("Error in reading the language file " & FileLNG, MsgBoxStyle.Critical)
        End Try
        AddTitreNdC(2, TableauMots(0)) : SauteLigneNdC()

        ' With no SLS combinations at all, only the message line follows the title.
        If MyBatiment.Portiques(iPortique).nbCombinaisonsELS() = 0 Then
            AddLigneNDC(TABW2 & TableauMots(4))
            Exit Sub
        End If
        ' Mots is read at indices 7 and 8 to show the state of the automatic-generation setting.
        If MyBatiment.Parameters.lSLSCombinations Then
            AddLigneNDC(TABW2 & TableauMots(5) & " :  " & Mots(7))
        Else
            AddLigneNDC(TABW2 & TableauMots(5) & " :  " & Mots(8))
        End If
        SauteLigneNdC()

        ' Index 0 is unused, 1 is the row number, 2 is the load case name, and 3 to 12 hold up to
        ' ten combination columns.
        ReDim LargPosCol(12)
        LargPosCol(0) = 0
        LargPosCol(1) = 6
        LargPosCol(2) = 14
        LargPosCol(3) = 7
        LargPosCol(4) = 7
        LargPosCol(5) = 7
        LargPosCol(6) = 7
        LargPosCol(7) = 7
        LargPosCol(8) = 7
        LargPosCol(9) = 7
        LargPosCol(10) = 7
        LargPosCol(11) = 7
        LargPosCol(12) = 7

        LargTotTab = 0
        For i = 1 To LargPosCol.GetUpperBound(0)
            LargTotTab = LargTotTab + LargPosCol(i)
        Next

        ' nbMCActives is counted here but not read again in this method.
        nbMCActives = 0
        For nCC = 0 To MyBatiment.Portiques(iPortique).CasCharges.Count - 1
            If MyBatiment.Portiques(iPortique).CasCharges(nCC).lActive Then nbMCActives += 1
        Next
        'Nb Combinaisons Actives
        nbCCActives = 0
        For j = 0 To MyBatiment.Portiques(iPortique).CombinaisonsELS.Count - 1
            If MyBatiment.Portiques(iPortique).CombinaisonsELS(j).lActive Then nbCCActives += 1
        Next

        iDebut = 0 : iDeb = 0
        ' One table per ten active combinations, rounded up. For example, 23 active gives tables
        ' of 10, 10 and 3 columns, and 0 active writes no table.
        For ii = 0 To Math.Ceiling(nbCCActives / 10) - 1
            If MyNote.nbLignes + 5 > nLignesMaxiPage Then SautePageNdC()
            AddLegendeTableau(50, TableauMots(0) & ".", ii > 0)

            'Largeur Totale table (Mots(0)=Marge Nom Leg )
            LargTotTab = 0
            ' Sums widths 1 to (columns + 2). For 3 combination columns that is 6+14+7+7+7 = 41.
            For h = 1 To Math.Min(nbCCActives - ii * 10, 10) + 2 : LargTotTab = LargTotTab + LargPosCol(CInt(h)) : Next
            ' The indent centres the table on a 100-wide line. For 41, CInt(20.5) rounds to even,
            ' giving 20 and "\TABLEAU 30". For the full 90, it gives "05".
            AddLigneNDC("\TABLEAU " & Format((50 - CInt(LargTotTab / 2)), "00"))
            InitLigneTableauNdC(CInt(2 + Math.Min(nbCCActives - ii * 10, 10)), HLIGNEENTETETABLE)
            AddCellFondTableauNdC(LargPosCol(1), 15, PositionTexteInCell.Centre, "\G" & TableauMots(1) & "\g") 'No.
            AddCellFondTableauNdC(LargPosCol(2), 15, PositionTexteInCell.Centre, "\G" & TableauMots(2) & "\g") 'Load case

            ' Header labels use the 1-based position of each active combination in the full list,
            ' so skipped inactive ones leave gaps such as SLS001, SLS003.
            iDeb = iDebut
            For h = 0 To (Math.Min(nbCCActives - ii * 10, 10) - 1)
                ' The skip loop cannot run past the list, because the column count never exceeds
                ' the active combinations left after iDebut.
                Do Until MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).lActive
                    iDeb += 1
                Loop
                AddCellFondTableauNdC(LargPosCol(3 + h), 15, PositionTexteInCell.Centre, "\G" & TableauMots(3) & Format(iDeb + 1, "000") & "\g")
                iDeb += 1
            Next

            ' nCC is reused as the row number and restarts at 0 for each chunk. It keeps counting
            ' across a page break within the same chunk.
            ItemMC = 0 : nCC = 0
            For nMC = 0 To MyBatiment.Portiques(iPortique).CasCharges.Count - 1
                If MyBatiment.Portiques(iPortique).CasCharges(nMC).lActive Then
                    ItemMC = ItemMC + 1
                    iDeb = iDebut
                    CCEcrite = False
                    ' A load case gets a row only if at least one combination in this table gives
                    ' it a nonzero coefficient. Otherwise no cells are written for it.
                    For h = 0 To Math.Min(nbCCActives - ii * 10, 10) - 1
                        Do Until MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).lActive
                            iDeb += 1
                        Loop
                        ' The test uses the raw coefficient, but the printed value comes from
                        ' CoefCombination.
                        If IsGreater(Math.Abs(MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).Coefficients(nMC)), 0) Then
                            CCEcrite = True
                            Exit For
                        End If
                        iDeb += 1
                    Next
                    If CCEcrite Then
                        InitLigneTableauNdC(CInt(2 + Math.Min(nbCCActives - ii * 10, 10)), HLIGNETABLE)
                        nCC = nCC + 1
                        AddCellTableauNdC(LargPosCol(1), 15, PositionTexteInCell.Centre, nCC)
                        AddCellTableauNdC(LargPosCol(2), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).CasCharges(nMC).Notation)
                    End If
                    iDeb = iDebut
                    ' This pass always walks every column, even when no row is written, so iDeb
                    ' ends just past the chunk's last active combination.
                    For h = 0 To Math.Min(nbCCActives - ii * 10, 10) - 1
                        Do Until MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).lActive
                            iDeb += 1
                        Loop
                        If CCEcrite Then
                            If IsGreater(Math.Abs(MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).Coefficients(nMC)), 0) Then
                                ' The coefficient is shown with two decimals. A combination that
                                ' does not use this load case gets "-" so that the row keeps its
                                ' full cell count.
                                AddCellTableauNdC(LargPosCol(CInt(3 + h)), 15, PositionTexteInCell.Centre, Format(CoefCombination(MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb), MyBatiment.Portiques(iPortique).CasCharges, nMC, False), "0.00"))
                            Else
                                AddCellTableauNdC(LargPosCol(CInt(3 + h)), 15, PositionTexteInCell.Centre, "-")
                            End If
                        End If
                        iDeb += 1
                    Next
                    ' A table is only split after a written row, and not after the last load case
                    ' index. This avoids a header on a new page with no rows under it.
                    If CCEcrite AndAlso MyNote.nbLignes > nLignesMaxiPage AndAlso nMC < MyBatiment.Portiques(iPortique).CasCharges.Count - 1 Then
                        FinTableauNdC()
                        SautePageNdC()
                        If MyNote.nbLignes + 5 > nLignesMaxiPage Then SautePageNdC()
                        ' The repeated legend is flagged True, like every table after the first,
                        ' and LargTotTab still holds this chunk's width, so the indent is
                        ' unchanged.
                        AddLegendeTableau(50, TableauMots(0) & ".", True)   'Largeur Totale table (Mots(1)=Marge Nom Leg )
                        AddLigneNDC("\TABLEAU " & Format((50 - CInt(LargTotTab / 2)), "00"))
                        InitLigneTableauNdC(CInt(2 + Math.Min(nbCCActives - ii * 10, 10)), HLIGNEENTETETABLE)
                        AddCellFondTableauNdC(LargPosCol(1), 15, PositionTexteInCell.Centre, "\G" & TableauMots(1) & "\g") 'No.
                        AddCellFondTableauNdC(LargPosCol(2), 15, PositionTexteInCell.Centre, "\G" & TableauMots(2) & "\g") 'Load case
                        iDeb = iDebut
                        For h = 0 To (Math.Min(nbCCActives - ii * 10, 10) - 1)
                            Do Until MyBatiment.Portiques(iPortique).CombinaisonsELS(iDeb).lActive
                                iDeb += 1
                            Loop
                            AddCellFondTableauNdC(LargPosCol(3 + h), 15, PositionTexteInCell.Centre, "\G" & TableauMots(3) & Format(iDeb + 1, "000") & "\g")
                            iDeb += 1
                        Next
                    End If
                End If
            Next
            ' The next chunk starts scanning from just after this chunk's last combination, so no
            ' combination is printed twice.
            iDebut = iDeb
            FinTableauNdC()
        Next
    End Sub
End Module
