' Writes the serviceability-limit-state (ELS) section of a portal frame's calculation note as up
' to three tables. The first checks each column's horizontal displacement against H/Fh. The second
' checks the deflections of each span's beam against L/Fv_apex_GQ and L/Fv_apex_Q, and the third
' makes the same two checks on floor beams against L/Fv_floor_GQ and L/Fv_floor_Q when the frame
' has any. Each table follows one sequence: sum the column widths, write the title, break the page
' if the header would not fit, write the legend and TABLEAU line, emit three header rows, add one
' row per element for each active combination, then close with FinTableauNdC. All pagination
' decisions depend on MyNote.nbLignes, the running line count kept by the NdC output helpers, and
' results are read from per-element arrays indexed by the rank of the combination among active
' ones only.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Partial Module Mod_NoteCalcul

#Region "Note de calcul (Portique PPR)"

    ''' <summary>
    ''' Imprimer la Vérification aux e.l.s. d'un portique
    ''' </summary>
    ''' <param name="iPortique">Index du portique</param>
    ''' <param name="Langue">Langue</param>
    Private Sub EditeVerificationELS(ByVal iPortique As Integer, ByVal Langue As String)

        'Déclarations
        Dim longpoutre As Single
        ' Reused as a "first row of a block" flag. It is set at the start of each active
        ' combination and after every page break, makes the next row write the combination name in
        ' the first column, and is cleared as soon as that row is started.
        Dim lActive As Boolean
        ' Element index: the column index in the first table, and the span index (0 to column
        ' count minus 2) in the second and third; the span number printed is this value plus one.
        Dim nLigne As Integer
        Dim lW As Integer
        ' Counts floor-beam spans met so far within the current combination of the third table, so
        ' it can be compared with nbPoutresPlancher to find the last row of the table.
        Dim lWIndex As Integer
        ' Rank (1-based) of the current combination among active ones in the first table. NumCombi
        ' - 1 indexes each column's u_w results, so inactive combinations take no slot there; ii
        ' plays the same role later, while lW and iii index CombinaisonsELS itself.
        Dim NumCombi As Integer
        ' Column widths of the current table. Entry 0 is a placeholder so that ilargeurs(k) is the
        ' width of column k, and every loop and cell call starts at index 1.
        Dim ilargeurs() As Integer
        Dim i, ii, iii As Integer
        ' Total width of columns 1 to the upper bound, used to centre the table through the number
        ' written after TABLEAU.
        Dim nombreCol As Integer

        'Si l'utilisateur n'a choisi que la synthèse, on n'imprime rien !
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then Exit Sub

        'L'utilisateur désire le détail de la vérification des ELS
        If lSautePage Then SautePageNdC()
        ' lSautePage is module state: if an earlier section left it set, this section starts on a
        ' new page, and setting it here makes the next section that tests it start on a new page
        ' too.
        lSautePage = True
        AddTitreNdC(2, Mots(12))

        'Affichage des séparations (vérifications élément par élément ou aux niveaux)
        AddLigneNDC("\" & "TW3\" & "Iu\" & "i : \" & "T50" & str_ELS(1))
        AddLigneNDC("\" & "TW3\" & "Iw\" & "i : \" & "T50" & str_ELS(2))
        AddLigneNDC("\" & "TW3\" & "Iw\-3\=\" & "i : \" & "T50" & str_ELS(3))
        SauteLigneNdC()

        'Tableau ELS - Fleches inter étage
        With MyBatiment.Portiques(iPortique)
            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Synthese Then
                ' Printed for every non-synthesis level except Personalisee, where the user's SLS
                ' verification option must also be set; each of the three tables is guarded by the
                ' same test.
                If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .NoteCalculPerso.lVerification_SLS Then

                    'Démarrage du tableau
                    ilargeurs = New Integer() {0, 15, 20, 10, 10, 15}
                    ' Here the widths 15+20+10+10+15 sum to 70, so the TABLEAU line below gets 50
                    ' - CInt(35) = 15, formatted "15".
                    nombreCol = 0
                    For i = 1 To ilargeurs.GetUpperBound(0)
                        nombreCol += ilargeurs(i)
                    Next
                    AddTitreNdC(2, str_ELS(7))
                    SauteLigneNdC()

                    ' The title is already written; if five more lines would push the count past
                    ' 56, the page is broken first so that the legend and header start on the next
                    ' page together with the data.
                    If ((MyNote.nbLignes + 5) > 56) Then SautePageNdC()
                    AddLegendeTableau(50, str_ELS(7) & ".")
                    AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                    'Figure la hauteur variable des lignes
                    InitLigneTableauNdC(5, HLIGNETABLE)
                    ' The header is three rows: empty cells with code 7, the column titles with
                    ' code 5, then code 13 with the unit only under the displacement column. The
                    ' same rows are rebuilt after each page break, so any change here must be
                    ' repeated there.
                    AddCellFondTableauNdC(ilargeurs(1), 7)
                    AddCellFondTableauNdC(ilargeurs(2), 7)
                    AddCellFondTableauNdC(ilargeurs(3), 7)
                    AddCellFondTableauNdC(ilargeurs(4), 7)
                    AddCellFondTableauNdC(ilargeurs(5), 7)

                    InitLigneTableauNdC(5, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & Mots(3) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gu\" & "g")
                    AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GH/n\" & "g")
                    ' The factor Fh is written into the title text, so the column shows the actual
                    ' criterion applied in the check below.
                    AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|u|<=H/" & MyBatiment.Parameters.Fh & "\" & "g")
                    InitLigneTableauNdC(5, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 13)
                    AddCellFondTableauNdC(ilargeurs(2), 13)
                    AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                    AddCellFondTableauNdC(ilargeurs(4), 13)
                    AddCellFondTableauNdC(ilargeurs(5), 13)

                    'Données du tableau
                    NumCombi = 0
                    ' Every combination is visited but only active ones produce rows, one per
                    ' column in Poteaux: 3 columns and 2 active combinations give 6 data rows.
                    For lW = 0 To .CombinaisonsELS.Count - 1
                        If .CombinaisonsELS(lW).lActive Then
                            NumCombi += 1
                            lActive = True
                            For nLigne = 0 To .Poteaux.Count - 1
                                InitLigneTableauNdC(5, HLIGNETABLE)
                                ' The first-column cell's code depends on whether the combination
                                ' name is written (first row of a combination or first row after a
                                ' page break) and on whether the row closes the page or the table;
                                ' a closing row uses 15 or 13, the code the other cells use,
                                ' instead of 7 or 5.
                                If lActive Then
                                    lActive = False
                                    ' A row closes the table when it is the last column of the
                                    ' last active combination; this relies on nbCombinaisonsELS
                                    ' matching the count of active combinations, since NumCombi
                                    ' counts only those. nbLignes above 56 marks a row that will
                                    ' be followed by a page break.
                                    If MyNote.nbLignes > 56 OrElse (NumCombi = .nbCombinaisonsELS AndAlso nLigne = .Poteaux.Count - 1) Then
                                        AddCellTableauNdC(ilargeurs(1), 15, , str_ELS(9) & VB.Format(.CombinaisonsELS(lW).iName, "000"))
                                    Else
                                        AddCellTableauNdC(ilargeurs(1), 7, , str_ELS(9) & VB.Format(.CombinaisonsELS(lW).iName, "000"))
                                    End If
                                Else
                                    If MyNote.nbLignes > 56 OrElse (NumCombi = .nbCombinaisonsELS AndAlso nLigne = .Poteaux.Count - 1) Then
                                        AddCellTableauNdC(ilargeurs(1), 13)
                                    Else
                                        AddCellTableauNdC(ilargeurs(1), 5)
                                    End If
                                End If
                                ' The column name comes from the list for the requested language,
                                ' at the same position as the column in Poteaux.
                                AddCellTableauNdC(ilargeurs(2), 15, , .ListElementName(Langue)(nLigne))
                                ' The displacement is multiplied by 1000 to match the mm unit in
                                ' the header and shown with one decimal: 0.0123 prints "12.3".
                                AddCellTableauNdC(ilargeurs(3), 15, , VB.Format(.Poteaux.Item(nLigne).u_w(NumCombi - 1).Valeur * 1000, "0.0"))

                                'Affichage de la flèche
                                If IsGreater(System.Math.Abs(.Poteaux.Item(nLigne).u_w(NumCombi - 1).Valeur * 1000), 0) Then
                                    ' H/n is the column length divided by the absolute
                                    ' displacement, rounded to an integer: length 6 and
                                    ' displacement 0.012 give "H/500". A zero displacement prints
                                    ' "-" instead, which also avoids a division by zero.
                                    AddCellTableauNdC(ilargeurs(4), 15, , "H/" & VB.Format(.Poteaux.Item(nLigne).Longueur / System.Math.Abs(.Poteaux.Item(nLigne).u_w(NumCombi - 1).Valeur), "0"))
                                Else
                                    AddCellTableauNdC(ilargeurs(4), 15, , "-")
                                End If


                                'Ok ELS ?
                                If IsSmallerOrEqual(System.Math.Abs(.Poteaux.Item(nLigne).u_w(NumCombi - 1).Valeur), .Poteaux.Item(nLigne).Longueur / MyBatiment.Parameters.Fh) Then
                                    ' Passes when |u| <= Longueur / Fh: with length 6 and Fh 300
                                    ' the limit is 0.02, so 0.012 writes Mots(7), while a failing
                                    ' value writes Mots(8) inside the \I ... \i markup.
                                    AddCellTableauNdC(ilargeurs(5), 15, , Mots(7))
                                Else
                                    AddCellTableauNdC(ilargeurs(5), 15, , "\" & "I" & Mots(8) & "\" & "i")
                                End If

                                'Controle du saut de page
                                If MyNote.nbLignes > 56 Then
                                    ' The table is split only if rows remain, either later columns
                                    ' of this combination or later combinations, so a table ending
                                    ' exactly at the limit gets no empty continuation header. The
                                    ' test runs after the row is added, so the row crossing the
                                    ' limit stays on the current page.
                                    If nLigne < .Poteaux.Count - 1 OrElse NumCombi < .nbCombinaisonsELS Then
                                        lActive = True
                                        ' The current table is closed before the break and a new
                                        ' one opened after it with the same legend, position and
                                        ' three header rows; lActive is set so that the next row
                                        ' repeats the combination name.
                                        FinTableauNdC()
                                        SautePageNdC()
                                        ' Unlike the first legend of the table, the repeated one
                                        ' is called with a third argument True.
                                        AddLegendeTableau(50, str_ELS(7) & ".", True)
                                        AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                                        InitLigneTableauNdC(5, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 7)
                                        AddCellFondTableauNdC(ilargeurs(2), 7)
                                        AddCellFondTableauNdC(ilargeurs(3), 7)
                                        AddCellFondTableauNdC(ilargeurs(4), 7)
                                        AddCellFondTableauNdC(ilargeurs(5), 7)

                                        InitLigneTableauNdC(5, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & Mots(3) & "\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gu\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GH/n\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|u|<=H/" & MyBatiment.Parameters.Fh & "\" & "g")

                                        InitLigneTableauNdC(5, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 13)
                                        AddCellFondTableauNdC(ilargeurs(2), 13)
                                        AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                                        AddCellFondTableauNdC(ilargeurs(4), 13)
                                        AddCellFondTableauNdC(ilargeurs(5), 13)

                                    End If
                                End If
                            Next
                        End If
                    Next

                    'Fin du tableau
                    FinTableauNdC()
                End If
            End If

            'L'utilisateur désire le détail de la vérification des ELS
            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Synthese Then
                If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .NoteCalculPerso.lVerification_SLS Then

                    'Démarrage du tableau
                    ilargeurs = New Integer() {0, 15, 10, 10, 10, 12, 10, 10, 12}
                    nombreCol = 0
                    For i = 1 To ilargeurs.GetUpperBound(0)
                        nombreCol += ilargeurs(i)
                    Next
                    AddTitreNdC(2, str_ELS(11))
                    SauteLigneNdC()

                    If ((MyNote.nbLignes + 5) > 56) Then SautePageNdC()
                    AddLegendeTableau(50, str_ELS(11) & ".")
                    ' Widths 15+10+10+10+12+10+10+12 sum to 89; CInt(44.5) rounds to the even
                    ' value 44, so the position is 50 - 44 = 6, formatted "06".
                    AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                    'Figure la hauteur variable des lignes
                    InitLigneTableauNdC(8, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 7)
                    AddCellFondTableauNdC(ilargeurs(2), 7)
                    AddCellFondTableauNdC(ilargeurs(3), 7)
                    AddCellFondTableauNdC(ilargeurs(4), 7)
                    AddCellFondTableauNdC(ilargeurs(5), 7)
                    AddCellFondTableauNdC(ilargeurs(6), 7)
                    AddCellFondTableauNdC(ilargeurs(7), 7)
                    AddCellFondTableauNdC(ilargeurs(8), 7)

                    InitLigneTableauNdC(8, HLIGNETABLE)
                    ' Columns: combination, span, deflection w, its ratio, the check against
                    ' Fv_apex_GQ, then the same three for w3 against Fv_apex_Q; the unit row marks
                    ' both deflection columns.
                    AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & str_ELS(12) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gw\" & "g")
                    AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GL\-i\=/n\" & "g")
                    AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|w|<=L\-i\=/" & MyBatiment.Parameters.Fv_apex_GQ & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(6), 5, , "\" & "Gw\-3\=\" & "g")
                    AddCellFondTableauNdC(ilargeurs(7), 5, , "\" & "GL\-i\=/n\" & "g")
                    AddCellFondTableauNdC(ilargeurs(8), 5, , "\" & "G|w\-3\=|<=L\-i\=/" & MyBatiment.Parameters.Fv_apex_Q & "\" & "g")
                    InitLigneTableauNdC(8, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 13)
                    AddCellFondTableauNdC(ilargeurs(2), 13)
                    AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                    AddCellFondTableauNdC(ilargeurs(4), 13)
                    AddCellFondTableauNdC(ilargeurs(5), 13)
                    AddCellFondTableauNdC(ilargeurs(6), 13, , "\" & "I" & "m" & "m\" & "i")
                    AddCellFondTableauNdC(ilargeurs(7), 13)
                    AddCellFondTableauNdC(ilargeurs(8), 13)

                    'Données du tableau
                    ii = 0
                    ' Same counting as in the first table, with ii as the active-combination rank
                    ' and iii as the position in CombinaisonsELS.
                    For iii = 0 To .CombinaisonsELS.Count - 1
                        If .CombinaisonsELS(iii).lActive Then
                            ii += 1
                            lActive = True
                            ' One row per span between consecutive columns: N columns give N - 1
                            ' spans, and with fewer than two columns no data row is written,
                            ' leaving the header alone.
                            For nLigne = 0 To .Poteaux.Count - 2
                                ' Span length is the difference between the two columns' positions
                                ' from yPoteau; for columns at 0 and 12 it is 12, and it serves
                                ' both ratios and both checks of the row.
                                longpoutre = .yPoteau(nLigne + 1, MyBatiment) - .yPoteau(nLigne, MyBatiment)
                                InitLigneTableauNdC(8, HLIGNETABLE)
                                If lActive Then
                                    lActive = False
                                    ' Same closing test as in the first table, with the last span
                                    ' (Poteaux.Count - 2) in place of the last column.
                                    If MyNote.nbLignes > 56 OrElse (ii = .nbCombinaisonsELS AndAlso nLigne = .Poteaux.Count - 2) Then
                                        AddCellTableauNdC(ilargeurs(1), 15, , str_ELS(9) & VB.Format(.CombinaisonsELS(iii).iName, "000"))
                                    Else
                                        AddCellTableauNdC(ilargeurs(1), 7, , str_ELS(9) & VB.Format(.CombinaisonsELS(iii).iName, "000"))
                                    End If
                                Else
                                    If MyNote.nbLignes > 56 OrElse (ii = .nbCombinaisonsELS AndAlso nLigne = .Poteaux.Count - 2) Then
                                        AddCellTableauNdC(ilargeurs(1), 13)
                                    Else
                                        AddCellTableauNdC(ilargeurs(1), 5)
                                    End If
                                End If

                                ' The span number is 1-based, so the first span prints 1.
                                AddCellTableauNdC(ilargeurs(2), 15, , nLigne + 1)
                                ' Beam results are read from Poutres at index 2 * nLigne: span 0
                                ' uses Poutres(0), span 1 uses Poutres(2), and odd entries are not
                                ' read by this table.
                                AddCellTableauNdC(ilargeurs(3), 15, , VB.Format(.Poutres.Item(2 * nLigne).u_w(ii - 1).Valeur * 1000, "0.0"))

                                'Affichage de la flèche
                                If IsGreater(System.Math.Abs(.Poutres.Item(2 * nLigne).u_w(ii - 1).Valeur * 1000), 0) Then
                                    ' The ratio label embeds the span number: span 2 with length
                                    ' 12 and w = 0.04 reads L with index 2 over 300.
                                    AddCellTableauNdC(ilargeurs(4), 15, , "L\" & "-" & nLigne + 1 & "\" & "=/" & VB.Format(longpoutre / System.Math.Abs(.Poutres.Item(2 * nLigne).u_w(ii - 1).Valeur), "0"))
                                Else
                                    AddCellTableauNdC(ilargeurs(4), 15, , "-")
                                End If

                                'Ok ELS ?
                                If IsSmallerOrEqual(System.Math.Abs(.Poutres.Item(2 * nLigne).u_w(ii - 1).Valeur), longpoutre / MyBatiment.Parameters.Fv_apex_GQ) Then
                                    ' Passes when |w| <= longpoutre / Fv_apex_GQ: with length 12
                                    ' and Fv_apex_GQ 200 the limit is 0.06, so w = 0.04 passes.
                                    AddCellTableauNdC(ilargeurs(5), 15, , Mots(7))
                                Else
                                    AddCellTableauNdC(ilargeurs(5), 15, , "\" & "I" & Mots(8) & "\" & "i")
                                End If

                                ' Second deflection w3 of the same beam and combination, shown in
                                ' mm and checked against its own factor.
                                AddCellTableauNdC(ilargeurs(6), 15, , VB.Format(.Poutres.Item(2 * nLigne).w3(ii - 1).Valeur * 1000, "0.0"))

                                'Affichage de la flèche
                                If IsGreater(System.Math.Abs(.Poutres.Item(2 * nLigne).w3(ii - 1).Valeur * 1000), 0) Then
                                    ' Same ratio as for w but built from w3; a zero value prints
                                    ' "-".
                                    AddCellTableauNdC(ilargeurs(7), 15, , "L\" & "-" & nLigne + 1 & "\" & "=/" & VB.Format(longpoutre / System.Math.Abs(.Poutres.Item(2 * nLigne).w3(ii - 1).Valeur), "0"))
                                Else
                                    AddCellTableauNdC(ilargeurs(7), 15, , "-")
                                End If

                                'Ok ELS ?
                                If IsSmallerOrEqual(System.Math.Abs(.Poutres.Item(2 * nLigne).w3(ii - 1).Valeur), longpoutre / MyBatiment.Parameters.Fv_apex_Q) Then
                                    ' Passes when |w3| <= longpoutre / Fv_apex_Q, a limit separate
                                    ' from the one applied to w.
                                    AddCellTableauNdC(ilargeurs(8), 15, , Mots(7))
                                Else
                                    AddCellTableauNdC(ilargeurs(8), 15, , "\" & "I" & Mots(8) & "\" & "i")
                                End If

                                'Controle du saut de page
                                If MyNote.nbLignes > 56 Then
                                    ' Rows remain while the span is not the last or more active
                                    ' combinations follow; only then is the table split.
                                    If nLigne < .Poteaux.Count - 2 OrElse ii < .nbCombinaisonsELS Then
                                        lActive = True
                                        FinTableauNdC()
                                        SautePageNdC()
                                        ' The repeated header must match the one built before the
                                        ' loop, including both limit factors written into the
                                        ' titles.
                                        AddLegendeTableau(50, str_ELS(11) & ".", True)
                                        AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                                        'Figure la hauteur variable des lignes
                                        InitLigneTableauNdC(8, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 7)
                                        AddCellFondTableauNdC(ilargeurs(2), 7)
                                        AddCellFondTableauNdC(ilargeurs(3), 7)
                                        AddCellFondTableauNdC(ilargeurs(4), 7)
                                        AddCellFondTableauNdC(ilargeurs(5), 7)
                                        AddCellFondTableauNdC(ilargeurs(6), 7)
                                        AddCellFondTableauNdC(ilargeurs(7), 7)
                                        AddCellFondTableauNdC(ilargeurs(8), 7)

                                        InitLigneTableauNdC(8, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & str_ELS(12) & "\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gw\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GL\-i\=/n\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|w|<=L\-i\=/" & MyBatiment.Parameters.Fv_apex_GQ & "\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(6), 5, , "\" & "Gw\-3\=\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(7), 5, , "\" & "GL\-i\=/n\" & "g")
                                        AddCellFondTableauNdC(ilargeurs(8), 5, , "\" & "G|w\-3\=|<=L\-i\=/" & MyBatiment.Parameters.Fv_apex_Q & "\" & "g")


                                        InitLigneTableauNdC(8, HLIGNETABLE)
                                        AddCellFondTableauNdC(ilargeurs(1), 13)
                                        AddCellFondTableauNdC(ilargeurs(2), 13)
                                        AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                                        AddCellFondTableauNdC(ilargeurs(4), 13)
                                        AddCellFondTableauNdC(ilargeurs(5), 13)
                                        AddCellFondTableauNdC(ilargeurs(6), 13, , "\" & "I" & "m" & "m\" & "i")
                                        AddCellFondTableauNdC(ilargeurs(7), 13)
                                        AddCellFondTableauNdC(ilargeurs(8), 13)

                                    End If
                                End If
                            Next
                        End If
                    Next

                    'Fin du tableau
                    FinTableauNdC()
                End If
            End If

            'Tableau ELS - Fleches PoutresPlancher
            If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Synthese AndAlso .nbPoutresPlancher > 0 Then
                ' The floor-beam table is written only when the frame has at least one floor beam
                ' and the detail level allows the SLS check.
                If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse .NoteCalculPerso.lVerification_SLS Then

                    'Note: On imprime les poutres plancher
                    'Démarrage du tableau
                    ilargeurs = New Integer() {0, 15, 10, 10, 10, 12, 10, 10, 12}
                    ' Same widths as the beam table, so it is placed at the same position "06".
                    nombreCol = 0
                    For i = 1 To ilargeurs.GetUpperBound(0)
                        nombreCol += ilargeurs(i)
                    Next
                    AddTitreNdC(2, str_ELS(14))
                    SauteLigneNdC()

                    If ((MyNote.nbLignes + 5) > 56) Then SautePageNdC()
                    AddLegendeTableau(50, str_ELS(14) & ".")
                    AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                    'Figure la hauteur variable des lignes
                    InitLigneTableauNdC(8, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 7)
                    AddCellFondTableauNdC(ilargeurs(2), 7)
                    AddCellFondTableauNdC(ilargeurs(3), 7)
                    AddCellFondTableauNdC(ilargeurs(4), 7)
                    AddCellFondTableauNdC(ilargeurs(5), 7)
                    AddCellFondTableauNdC(ilargeurs(6), 7)
                    AddCellFondTableauNdC(ilargeurs(7), 7)
                    AddCellFondTableauNdC(ilargeurs(8), 7)

                    InitLigneTableauNdC(8, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & str_ELS(12) & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gw\" & "g")
                    AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GL\-i\=/n\" & "g")
                    ' Header identical to the beam table except that the limits shown are
                    ' Fv_floor_GQ and Fv_floor_Q.
                    AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|w|<=L\-i\=/" & MyBatiment.Parameters.Fv_floor_GQ & "\" & "g")
                    AddCellFondTableauNdC(ilargeurs(6), 5, , "\" & "Gw\-3\=\" & "g")
                    AddCellFondTableauNdC(ilargeurs(7), 5, , "\" & "GL\-i\=/n\" & "g")
                    AddCellFondTableauNdC(ilargeurs(8), 5, , "\" & "G|w\-3\=|<=L\-i\=/" & MyBatiment.Parameters.Fv_floor_Q & "\" & "g")

                    InitLigneTableauNdC(8, HLIGNETABLE)
                    AddCellFondTableauNdC(ilargeurs(1), 13)
                    AddCellFondTableauNdC(ilargeurs(2), 13)
                    AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                    AddCellFondTableauNdC(ilargeurs(4), 13)
                    AddCellFondTableauNdC(ilargeurs(5), 13)
                    AddCellFondTableauNdC(ilargeurs(6), 13, , "\" & "I" & "m" & "m\" & "i")
                    AddCellFondTableauNdC(ilargeurs(7), 13)
                    AddCellFondTableauNdC(ilargeurs(8), 13)

                    'Données du tableau
                    ii = 0
                    For iii = 0 To .CombinaisonsELS.Count - 1
                        If .CombinaisonsELS(iii).lActive Then
                            ii += 1
                            lActive = True
                            ' Restarted for each combination because the closing test compares it
                            ' with the number of floor beams within a single combination.
                            lWIndex = 0
                            For nLigne = 0 To .Poteaux.Count - 2
                                ' Only spans marked PoutrePlancher produce a row, so the printed
                                ' span numbers can have gaps: if spans 1 and 3 are floor beams,
                                ' the rows read 1 and 3 while lWIndex reaches 2.
                                If .ElementEnTravee(nLigne) = enu_ElementEnTravee.PoutrePlancher Then
                                    lWIndex += 1
                                    longpoutre = .yPoteau(nLigne + 1, MyBatiment) - .yPoteau(nLigne, MyBatiment)
                                    InitLigneTableauNdC(8, HLIGNETABLE)
                                    If lActive Then
                                        lActive = False
                                        ' The table ends on the last floor beam of the last active
                                        ' combination, found with lWIndex = nbPoutresPlancher
                                        ' rather than the span index, since the last spans may not
                                        ' be floor beams.
                                        If MyNote.nbLignes > 56 OrElse (ii = .nbCombinaisonsELS AndAlso lWIndex = .nbPoutresPlancher) Then
                                            AddCellTableauNdC(ilargeurs(1), 15, , str_ELS(9) & VB.Format(.CombinaisonsELS(iii).iName, "000"))
                                        Else
                                            AddCellTableauNdC(ilargeurs(1), 7, , str_ELS(9) & VB.Format(.CombinaisonsELS(iii).iName, "000"))
                                        End If
                                    Else
                                        If MyNote.nbLignes > 56 OrElse (ii = .nbCombinaisonsELS AndAlso lWIndex = .nbPoutresPlancher) Then
                                            AddCellTableauNdC(ilargeurs(1), 13)
                                        Else
                                            AddCellTableauNdC(ilargeurs(1), 5)
                                        End If
                                    End If
                                    AddCellTableauNdC(ilargeurs(2), 15, , nLigne + 1)
                                    ' PoutresPlancher is indexed by the span position nLigne, not
                                    ' by lWIndex, so its entries line up with spans and skipped
                                    ' spans leave their entries unread.
                                    AddCellTableauNdC(ilargeurs(3), 15, , VB.Format(.PoutresPlancher(nLigne).u_w(ii - 1).Valeur * 1000, "0.0"))

                                    'Affichage de la flèche
                                    If IsGreater(System.Math.Abs(.PoutresPlancher(nLigne).u_w(ii - 1).Valeur * 1000), 0) Then
                                        ' Same ratio as in the beam table, span length over the
                                        ' absolute deflection; zero prints "-".
                                        AddCellTableauNdC(ilargeurs(4), 15, , "L\" & "-" & nLigne + 1 & "\" & "=/" & VB.Format(longpoutre / System.Math.Abs(.PoutresPlancher(nLigne).u_w(ii - 1).Valeur), "0"))
                                    Else
                                        AddCellTableauNdC(ilargeurs(4), 15, , "-")
                                    End If

                                    'Ok ELS ?
                                    If IsSmallerOrEqual(System.Math.Abs(.PoutresPlancher(nLigne).u_w(ii - 1).Valeur), longpoutre / MyBatiment.Parameters.Fv_floor_GQ) Then
                                        ' Passes when |w| <= longpoutre / Fv_floor_GQ, the floor
                                        ' limit instead of the apex one.
                                        AddCellTableauNdC(ilargeurs(5), 15, , Mots(7))
                                    Else
                                        AddCellTableauNdC(ilargeurs(5), 15, , "\" & "I" & Mots(8) & "\" & "i")
                                    End If

                                    ' Second deflection w3 of the floor beam, shown in mm and
                                    ' checked against Fv_floor_Q below.
                                    AddCellTableauNdC(ilargeurs(6), 15, , VB.Format(.PoutresPlancher(nLigne).w3(ii - 1).Valeur * 1000, "0.0"))

                                    'Affichage de la flèche
                                    If IsGreater(System.Math.Abs(.PoutresPlancher(nLigne).w3(ii - 1).Valeur * 1000), 0) Then
                                        ' Ratio from w3, with the span number in the label as for
                                        ' w.
                                        AddCellTableauNdC(ilargeurs(7), 15, , "L\" & "-" & nLigne + 1 & "\" & "=/" & VB.Format(longpoutre / System.Math.Abs(.PoutresPlancher(nLigne).w3(ii - 1).Valeur), "0"))
                                    Else
                                        AddCellTableauNdC(ilargeurs(7), 15, , "-")
                                    End If
                                    'Ok ELS ?
                                    If IsSmallerOrEqual(System.Math.Abs(.PoutresPlancher(nLigne).w3(ii - 1).Valeur), longpoutre / MyBatiment.Parameters.Fv_floor_Q) Then
                                        ' Passes when |w3| <= longpoutre / Fv_floor_Q.
                                        AddCellTableauNdC(ilargeurs(8), 15, , Mots(7))
                                    Else
                                        AddCellTableauNdC(ilargeurs(8), 15, , "\" & "I" & Mots(8) & "\" & "i")
                                    End If
                                    'Controle du saut de page
                                    If MyNote.nbLignes > 56 Then
                                        ' Rows remain while floor beams are left in this
                                        ' combination (lWIndex < nbPoutresPlancher) or more active
                                        ' combinations follow; only then is the table split.
                                        If lWIndex < .nbPoutresPlancher OrElse ii < .nbCombinaisonsELS Then
                                            lActive = True
                                            FinTableauNdC()
                                            SautePageNdC()
                                            ' The repeated legend, position and header must match
                                            ' those built before the loop, floor limits included.
                                            AddLegendeTableau(50, str_ELS(14) & ".", True)
                                            AddLigneNDC("\" & "TABLEAU " & VB.Format(50 - CInt(nombreCol / 2), "00"))

                                            'Figure la hauteur variable des lignes
                                            InitLigneTableauNdC(8, HLIGNETABLE)
                                            AddCellFondTableauNdC(ilargeurs(1), 7)
                                            AddCellFondTableauNdC(ilargeurs(2), 7)
                                            AddCellFondTableauNdC(ilargeurs(3), 7)
                                            AddCellFondTableauNdC(ilargeurs(4), 7)
                                            AddCellFondTableauNdC(ilargeurs(5), 7)
                                            AddCellFondTableauNdC(ilargeurs(6), 7)
                                            AddCellFondTableauNdC(ilargeurs(7), 7)
                                            AddCellFondTableauNdC(ilargeurs(8), 7)

                                            InitLigneTableauNdC(8, HLIGNETABLE)
                                            AddCellFondTableauNdC(ilargeurs(1), 5, , "\" & "G" & str_ELS(13) & "\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(2), 5, , "\" & "G" & str_ELS(12) & "\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(3), 5, , "\" & "Gw\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(4), 5, , "\" & "GL\-i\=/n\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(5), 5, , "\" & "G|w|<=L\-i\=/" & MyBatiment.Parameters.Fv_floor_GQ & "\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(6), 5, , "\" & "Gw\-3\=\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(7), 5, , "\" & "GL\-i\=/n\" & "g")
                                            AddCellFondTableauNdC(ilargeurs(8), 5, , "\" & "G|w\-3\=|<=L\-i\=/" & MyBatiment.Parameters.Fv_floor_Q & "\" & "g")

                                            InitLigneTableauNdC(8, HLIGNETABLE)
                                            AddCellFondTableauNdC(ilargeurs(1), 13)
                                            AddCellFondTableauNdC(ilargeurs(2), 13)
                                            AddCellFondTableauNdC(ilargeurs(3), 13, , "\" & "I" & "m" & "m\" & "i")
                                            AddCellFondTableauNdC(ilargeurs(4), 13)
                                            AddCellFondTableauNdC(ilargeurs(5), 13)
                                            AddCellFondTableauNdC(ilargeurs(6), 13, , "\" & "I" & "m" & "m\" & "i")
                                            AddCellFondTableauNdC(ilargeurs(7), 13)
                                            AddCellFondTableauNdC(ilargeurs(8), 13)

                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                    'Fin du tableau
                    FinTableauNdC()
                End If
            End If

        End With

    End Sub

#End Region

End Module
