' Writes two sections of a calculation note for one portal frame: a table of its active load cases
' and tables of its ULS combinations with their coefficients. Each routine starts from English
' default labels and overwrites them with entries that cls_LinesOfFile reads into the shared Bloc
' from a language-file section chosen by Langue. Rows go through the module's NdC table helpers,
' and MyNote.nbLignes is checked against a 56-line page to break tables and repeat their headers.
' The combination routine splits the columns into tables of at most ten active combinations. It
' also collects seismic cells so that footnotes defining the seismic action can follow the tables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Mod_NoteCalcul

#Region "CAS DE CHARGES"
    'Description des cas de charges (en codes #NDCLOADCASES de Language_PortlaPlus.lng) du portique et de ses repères
    Private Sub EditeCasCharges(ByVal iPortique As Integer, ByVal Langue As String)
        'Libellés NDC
        Dim nLib As Integer = -1
        ' The label array grows one slot at a time, but later code reads the labels by fixed
        ' position 0 to 16, so the order of these assignments matters.
        nLib += 1
        Dim LibNDC(nLib) As String
        LibNDC(0) = "Load cases in combinations"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(1) = "No."
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(2) = "Notation"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(3) = "Load case"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(4) = "Combined"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(5) = "Permanent load cases"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(6) = "Wind on"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(7) = "Neige"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(8) = "with"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(9) = "without"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(10) = "drift"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(11) = "exceptionnal"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(12) = "gable A"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        ' The far gable takes the name of the last portal frame, and the far long side takes the
        ' number of bays plus one, so 4 bays gives "longpan 5".
        LibNDC(13) = "gable " & NomPortique(MyBatiment.nbPortiques - 1)
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(14) = "longpan 1"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(15) = "longpan " & MyBatiment.nbTravees + 1
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(16) = "Earthquake"
        '******************
        'On met à jour les libellés en fonction de la langue choisie
        Dim sNomFichierNoteLNG As String = GetNoteLNGFromLangue(Langue)
        ' CreationBloc fills the module-level Bloc with the keyed entries of the #NDCLOADCASES
        ' section, and the Try block below reads from it.
        Dim oLines As New cls_LinesOfFile(sNomFichierNoteLNG, "#NDCLOADCASES")
        oLines.CreationBloc(Bloc)
        ' If one lookup throws, the labels before it stay translated and the ones from it onward
        ' keep their English defaults; a message box names the file and the table is still
        ' written.
        Try
            LibNDC(0) = Bloc.Item("TITLE")
            LibNDC(1) = Bloc.Item("NO")
            LibNDC(2) = Bloc.Item("NOTATION")
            LibNDC(3) = Bloc.Item("LOADCASE")
            LibNDC(4) = Bloc.Item("COMBINED")
            LibNDC(5) = Bloc.Item("PERMANENT")
            LibNDC(6) = Bloc.Item("WIND")
            LibNDC(7) = Bloc.Item("SNOW")
            LibNDC(8) = Bloc.Item("WITH")
            LibNDC(9) = Bloc.Item("WITHOUT")
            LibNDC(10) = Bloc.Item("DRIFT")
            LibNDC(11) = Bloc.Item("EXCEPTIONNAL")
            ' Only the words themselves are translated; the suffixes " A", the last frame name, "
            ' 1" and the bay number are added exactly as in the defaults.
            LibNDC(12) = Bloc.Item("GABLE") & " A"
            LibNDC(13) = Bloc.Item("GABLE") & " " & NomPortique(MyBatiment.nbPortiques - 1)
            LibNDC(14) = Bloc.Item("LONGPAN") & " 1"
            LibNDC(15) = Bloc.Item("LONGPAN") & " " & MyBatiment.nbTravees + 1
            LibNDC(16) = Bloc.Item("EARTHQUAKE")
        Catch ex As Exception
            MsgBox("Error in reading the language file " & sNomFichierNoteLNG, MsgBoxStyle.Critical)
        End Try
        'écritures des lignes relatives aux cas de charges d'un portique et aux repères associés
        AddTitreNdC(2, LibNDC(0))
        SauteLigneNdC()
        Dim i, j As Integer
        ' Column widths start at index 1 (index 0 is not summed), so tot = 6 + 8 + 50 = 64.
        Dim v() As Integer = {0, 6, 8, 50}
        Dim tot As Integer = 0
        For i = 1 To v.GetUpperBound(0)
            tot += v(i)
        Next
        ' Moves to a new page when the legend and header would begin within five lines of the
        ' 56-line limit.
        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
        AddLegendeTableau(50, LibNDC(0) & ".", False)
        ' The offset places the table around position 50: 50 - CInt(64 / 2) = 18, which gives
        ' "\TABLEAU 18".
        AddLigneNDC("\TABLEAU " & Format(50 - CInt(tot / 2), "00"))
        InitLigneTableauNdC(3, HLIGNEENTETETABLE)
        AddCellFondTableauNdC(v(1), 15, PositionTexteInCell.Centre, "\G" & LibNDC(1) & "\g")
        AddCellFondTableauNdC(v(2), 15, PositionTexteInCell.Centre, "\G" & LibNDC(2) & "\g")
        AddCellFondTableauNdC(v(3), 15, PositionTexteInCell.Centre, "\G" & LibNDC(3) & "\g")
        ' Nc numbers only the active cases, so if cases 0, 1 and 3 are active their rows read 1, 2
        ' and 3.
        Dim Nc As Integer = 0
        With MyBatiment.Portiques(iPortique)
            For j = 0 To .CasCharges.Count - 1
                If .CasCharges(j).lActive Then
                    InitLigneTableauNdC(3, HLIGNETABLE)
                    Nc += 1
                    AddCellTableauNdC(v(1), 15, PositionTexteInCell.Centre, Nc)
                    AddCellTableauNdC(v(2), 15, PositionTexteInCell.Centre, .CasCharges(j).Notation)
                    ' The first load case is always labelled as the permanent loads, whatever its
                    ' Type or Description.
                    If j = 0 Then
                        AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(5))
                    Else
                        Select Case .CasCharges(j).Type
                            Case Enu_TypeCasCharges.User
                                AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, .CasCharges(j).Description)
                            Case Enu_TypeCasCharges.Neige
                                ' The second character of Notation must be a digit for CInt; "1"
                                ' gives the "without drift" label and any other digit gives "with
                                ' drift".
                                If CInt(.CasCharges(j).Notation.Substring(1, 1)) = 1 Then
                                    AddCellTableauNdC(v(3), 15, PositionTexteInCell.Gauche, LibNDC(7) & " " & LibNDC(9) & " " & LibNDC(10))
                                Else
                                    AddCellTableauNdC(v(3), 15, PositionTexteInCell.Gauche, LibNDC(7) & " " & LibNDC(8) & " " & LibNDC(10))
                                End If
                            Case Enu_TypeCasCharges.Vent
                                Dim Str As String = .CasCharges(j).Description
                                ' The Description must hold an integer code before its first
                                ' comma, and that code picks the wind face; codes outside 0 to 3
                                ' add no cell to the row.
                                Select Case CInt(Str.Substring(0, Str.IndexOf(",")))
                                    Case 0  'PORTIQUE 1 + GABLE A
                                        ' The text from the comma onward, comma included, is
                                        ' appended, so "0,xyz" becomes the wind label, the gable A
                                        ' label and ",xyz".
                                        AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(6) & " " & LibNDC(12) & Str.Substring(Str.IndexOf(",")))
                                    Case 1  'PORTIQUE 1 + GABLE n
                                        AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(6) & " " & LibNDC(13) & Str.Substring(Str.IndexOf(",")))
                                    Case 2  'PORTIQUE 1 + longpan 1
                                        AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(6) & " " & LibNDC(14) & Str.Substring(Str.IndexOf(",")))
                                    Case 3   'PORTIQUE 1 + longpan p
                                        AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(6) & " " & LibNDC(15) & Str.Substring(Str.IndexOf(",")))
                                End Select
                            ' Uses the same digit test on Notation as ordinary snow, with the
                            ' exceptional label added in parentheses.
                            Case Enu_TypeCasCharges.NeigeAccidentelle
                                If CInt(.CasCharges(j).Notation.Substring(1, 1)) = 1 Then
                                    AddCellTableauNdC(v(3), 15, PositionTexteInCell.Gauche, LibNDC(7) & " " & LibNDC(9) & " " & LibNDC(10) & " (" & LibNDC(11) & ")")
                                Else
                                    AddCellTableauNdC(v(3), 15, PositionTexteInCell.Gauche, LibNDC(7) & " " & LibNDC(8) & " " & LibNDC(10) & " (" & LibNDC(11) & ")")
                                End If
                            Case Enu_TypeCasCharges.Seisme
                                AddCellTableauNdC(v(3), 15, PositionTexteInCell.Centre, LibNDC(16))
                        End Select
                    End If
                    ' When the page overflows and this is not the last elementary case, the
                    ' current table is closed and a continuation is opened on the next page with
                    ' its legend flagged True and the header repeated. The test uses the list
                    ' index j, not the active count Nc.
                    If MyNote.nbLignes > 56 AndAlso j < .nbCasChargesElementaires - 1 Then
                        FinTableauNdC()
                        SautePageNdC()
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                        AddLegendeTableau(50, LibNDC(0) & ".", True)
                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(tot / 2), "00"))
                        InitLigneTableauNdC(3, HLIGNEENTETETABLE)
                        AddCellFondTableauNdC(v(1), 15, PositionTexteInCell.Centre, "\G" & LibNDC(1) & "\g")
                        AddCellFondTableauNdC(v(2), 15, PositionTexteInCell.Centre, "\G" & LibNDC(2) & "\g")
                        AddCellFondTableauNdC(v(3), 15, PositionTexteInCell.Centre, "\G" & LibNDC(3) & "\g")
                    End If
                End If
            Next
        End With
        ' Closes the only table, or the last continuation of it.
        FinTableauNdC()
    End Sub

#End Region

#Region "COMBINAISONS ELU"
    'Description des combinaisons ELU du portique et de ses repères
    Private Sub EditeCombinaisonsELU(ByVal iPortique As Integer, ByVal Langue As String)
        'Libellés NDC
        Dim nLib As Integer = -1
        ' Labels 0 to 7 are read by position below, so their order must match the Try block.
        nLib += 1
        Dim LibNDC(nLib) As String
        LibNDC(0) = "ULS Combinations"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(1) = "No."
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(2) = "Load case"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(3) = "ULS"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(4) = "No ULS combination is defined"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(5) = "Generation of ULS combinations according to EN 1990 (up to 2 variable actions)"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(6) = "Horizontal component of the seismic action"
        nLib += 1
        ReDim Preserve LibNDC(nLib)
        LibNDC(7) = "Vertical component of the seismic action"
        '******************
        'On met à jour les libellés en fonction de la langue choisie
        Dim sNoteLngFile As String = GetNoteLNGFromLangue(Langue)
        ' The section #NDCCOMBINATIONSULS replaces the contents of the shared Bloc filled by the
        ' load-case routine.
        Dim oLines As New cls_LinesOfFile(sNoteLngFile, "#NDCCOMBINATIONSULS")
        oLines.CreationBloc(Bloc)
        ' On a failed lookup, the labels from that key onward stay in English and the section is
        ' still written.
        Try
            LibNDC(0) = Bloc.Item("ULSCOMB")
            LibNDC(1) = Bloc.Item("NO")
            LibNDC(2) = Bloc.Item("LOADCASE")
            LibNDC(3) = Bloc.Item("ULS")
            LibNDC(4) = Bloc.Item("NOCOMBINATION")
            LibNDC(5) = Bloc.Item("ULSGENERATION")
            LibNDC(6) = Bloc.Item("HORIZONTAL")
            LibNDC(7) = Bloc.Item("VERTICAL")
        Catch ex As Exception
            MsgBox("Error in reading the language file " & sNoteLngFile, MsgBoxStyle.Critical)
        End Try
        'Tableau des combinaisons ELU
        '----------------------------
        AddTitreNdC(2, LibNDC(0))
        SauteLigneNdC()
        ' Holds one combination index for each seismic footnote marker. Its Count gives the marker
        ' number, and because it lives across all chunks the numbering continues from one table to
        ' the next.
        Dim vNConseqCom As New List(Of Integer)
        With MyBatiment.Portiques(iPortique)
            'écritures des lignes concernant le portique et les repères associés
            If .nbCombinaisonsELU = 0 Then
                AddLigneNDC(TABW2 & LibNDC(4))
            Else
                ' The flag chooses between Mots(7) and Mots(8) as the answer printed after the
                ' generation label.
                If MyBatiment.Parameters.lULSCombinations Then
                    AddLigneNDC(TABW2 & LibNDC(5) & " :  " & Mots(7))
                Else
                    AddLigneNDC(TABW2 & LibNDC(5) & " :  " & Mots(8))
                End If
                SauteLigneNdC()
                ' The widths are 6 for the number, 14 for the load case and 7 for each of up to
                ' ten combination columns.
                Dim v() As Integer = {0, 6, 14, 7, 7, 7, 7, 7, 7, 7, 7, 7, 7}
                Dim totv As Integer = 0
                For i As Integer = 1 To v.GetUpperBound(0)
                    totv += v(i)
                Next
                Dim nCasChargeActive As Integer = 0, nCombELUActives As Integer = 0
                For j = 0 To .CasCharges.Count - 1
                    If .CasCharges(j).lActive Then nCasChargeActive += 1
                Next
                For j = 0 To .CombinaisonsELU.Count - 1
                    If .CombinaisonsELU(j).lActive Then nCombELUActives += 1
                Next
                ' k is the CombinaisonsELU index where the current chunk starts, and jfin walks
                ' forward from it, skipping inactive combinations.
                Dim k, jfin As Integer : k = 0 : jfin = 0        'indices de numérotation des combinaisons et des actions
                Dim lrsm As Double
                ' There is one table per group of ten active combinations: 23 active gives
                ' Ceiling(2.3) = 3 tables with 10, 10 and 3 columns.
                For lrsm = 0 To Math.Ceiling(nCombELUActives / 10) - 1
                    If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                    ' Continuation tables after the first are flagged True in their legend.
                    AddLegendeTableau(50, LibNDC(0) & ".", (lrsm > 0))
                    totv = 0
                    ' The width is summed over the columns actually used. Three combinations give
                    ' 6 + 14 + 21 = 41, and CInt(20.5) rounds to even, giving 20 and "\TABLEAU
                    ' 30". Ten combinations give 90 and "\TABLEAU 05".
                    For i = 1 To Math.Min(nCombELUActives - lrsm * 10, 10) + 2
                        totv += v(CInt(i))
                    Next
                    AddLigneNDC("\TABLEAU " & Format(50 - CInt(totv / 2), "00"))
                    InitLigneTableauNdC(2 + Math.Min(nCombELUActives - lrsm * 10, 10), HLIGNEENTETETABLE)
                    AddCellFondTableauNdC(v(1), 15, PositionTexteInCell.Centre, "\G" & LibNDC(1) & "\g")    'No.
                    AddCellFondTableauNdC(v(2), 15, PositionTexteInCell.Centre, "\G" & LibNDC(2) & "\g")    'Load case
                    jfin = k
                    For i = 0 To Math.Min(nCombELUActives - lrsm * 10, 10) - 1  'notation combinaison
                        While (.CombinaisonsELU(jfin).lActive = False)
                            jfin += 1
                        End While
                        ' The header shows the index in the full list plus one, so inactive
                        ' combinations leave gaps, for example ULS001 followed by ULS003.
                        AddCellFondTableauNdC(v(3 + i), 15, PositionTexteInCell.Centre, "\G" & LibNDC(3) & Format(jfin + 1, "000") & "\g")
                        jfin += 1
                    Next
                    ' mas counts the active load cases met so far, while iA numbers only the rows
                    ' actually printed and restarts with each chunk.
                    Dim mas As Integer = 0, iA As Integer = 0   'indice de numérotation des actions
                    Dim isCoefNonNul As Boolean
                    For j2 As Integer = 0 To .CasCharges.Count - 1
                        If .CasCharges(j2).lActive Then
                            mas += 1
                            isCoefNonNul = False
                            jfin = k
                            ' This first pass only decides whether any combination in the chunk
                            ' gives this load case a non-zero coefficient; a case that is zero
                            ' throughout the chunk gets no row.
                            For j = 0 To Math.Min(nCombELUActives - lrsm * 10, 10) - 1 'définition des coefficients
                                While (.CombinaisonsELU(jfin).lActive = False)
                                    jfin += 1
                                End While
                                If IsGreater(Math.Abs(.CombinaisonsELU(jfin).Coefficients(j2)), 0) Then
                                    isCoefNonNul = True
                                    Exit For
                                End If
                                jfin += 1
                            Next
                            If isCoefNonNul Then
                                InitLigneTableauNdC(2 + Math.Min(nCombELUActives - lrsm * 10, 10), HLIGNETABLE)
                                iA += 1
                                AddCellTableauNdC(v(1), 15, PositionTexteInCell.Centre, iA)
                                AddCellTableauNdC(v(2), 15, PositionTexteInCell.Centre, .CasCharges(j2).Notation)
                            End If
                            ' The second pass always walks every column of the chunk, even when no
                            ' row is printed, so jfin ends just past the chunk's last active
                            ' combination.
                            jfin = k
                            For j = 0 To Math.Min(nCombELUActives - lrsm * 10, 10) - 1
                                While (.CombinaisonsELU(jfin).lActive = False)
                                    jfin += 1
                                End While
                                If isCoefNonNul Then
                                    If IsGreater(Math.Abs(.CombinaisonsELU(jfin).Coefficients(j2)), 0) Then
                                        ' A seismic load case inside a seismic combination records
                                        ' a footnote and gets the marker number appended to its
                                        ' coefficient. Each such cell adds its own entry.
                                        If .CombinaisonsELU(jfin).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME AndAlso .CasCharges(j2).Type = Enu_TypeCasCharges.Seisme Then
                                            vNConseqCom.Add(jfin)
                                            AddCellTableauNdC(v(3 + j), 15, PositionTexteInCell.Centre, Format(CoefCombination(.CombinaisonsELU(jfin), .CasCharges, j2, False), "0.00") & "\+(" & vNConseqCom.Count & ")\=")
                                        Else
                                            AddCellTableauNdC(v(3 + j), 15, PositionTexteInCell.Centre, Format(CoefCombination(.CombinaisonsELU(jfin), .CasCharges, j2, False), "0.00"))
                                        End If
                                    Else
                                        ' A zero coefficient in a printed row is shown as "-".
                                        AddCellTableauNdC(v(3 + j), 15, PositionTexteInCell.Centre, "-")
                                    End If
                                End If
                                jfin += 1
                            Next
                            ' Same page-break rule as the load-case table, but counted with mas
                            ' against the number of elementary cases.
                            If isCoefNonNul AndAlso MyNote.nbLignes > 56 AndAlso mas < MyBatiment.Portiques(iPortique).nbCasChargesElementaires Then
                                FinTableauNdC()
                                SautePageNdC()
                                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                                AddLegendeTableau(50, LibNDC(0) & ".", True)
                                AddLigneNDC("\TABLEAU " & Format(50 - CInt(totv / 2), "00"))
                                InitLigneTableauNdC(2 + Math.Min(nCombELUActives - lrsm * 10, 10), HLIGNEENTETETABLE)
                                AddCellFondTableauNdC(v(1), 15, PositionTexteInCell.Centre, "\G" & LibNDC(1) & "\g")    'No.
                                AddCellFondTableauNdC(v(2), 15, PositionTexteInCell.Centre, "\G" & LibNDC(2) & "\g")    'Load case
                                ' The header is rebuilt from k so that the continued table shows
                                ' the same combination columns.
                                jfin = k
                                For i = 0 To Math.Min(nCombELUActives - lrsm * 10, 10) - 1  'notation combinaison au f(x) du rsm
                                    While (.CombinaisonsELU(jfin).lActive = False)
                                        jfin += 1
                                    End While
                                    AddCellFondTableauNdC(v(3 + i), 15, PositionTexteInCell.Centre, "\G" & LibNDC(3) & Format(jfin + 1, "000") & "\g")
                                    jfin += 1
                                Next
                            End If

                        End If
                    Next
                    ' The next chunk starts after the last combination handled here.
                    k = jfin
                    FinTableauNdC()
                Next
            End If
            'Définitions du seisme
            If vNConseqCom.Count > 0 Then
                AddLigneNDC("\TW3\I" & Mots(5) & "\i:")
                Dim b As Boolean = False
                ' Footnote i + 1 matches the marker written in the table. Each line gives the
                ' design seismic action for that combination's type, and a type not listed here
                ' writes no line.
                For i = 0 To vNConseqCom.Count - 1
                    Select Case .CombinaisonsELU(vNConseqCom(i)).TypeCombSEISME
                        Case enu_TypeCombSEISME.plusEx
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = +E\-EdX\=")
                        Case enu_TypeCombSEISME.moinsEx
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = -E\-EdX\=")
                        Case enu_TypeCombSEISME.plusEx_plus03Ez
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = +E\-EdX\= +0,30E\-EdZ\=")
                            ' b records that at least one footnote uses the 0.30 vertical
                            ' component.
                            b = True
                        Case enu_TypeCombSEISME.plusEx_moins03Ez
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = +E\-EdX\= -0,30E\-EdZ\=")
                            b = True
                        Case enu_TypeCombSEISME.moinsEx_plus03Ez
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = -E\-EdX\= +0,30E\-EdZ\=")
                            b = True
                        Case enu_TypeCombSEISME.moinsEx_moins03Ez
                            AddLigneNDC("\T20\+(" & i + 1 & ")\= : A\-Ed\= = -E\-EdX\= -0,30E\-EdZ\=")
                            b = True
                    End Select
                Next
                ' The horizontal component is always defined, while the vertical one is defined
                ' only when some footnote used it.
                AddLigneNDC("\T20E\-EdX\= : " & LibNDC(6))
                If b Then AddLigneNDC("\T20E\-EdZ\= : " & LibNDC(7))
            End If
        End With
    End Sub
#End Region

End Module
