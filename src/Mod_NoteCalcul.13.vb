' Writes the modal seismic analysis section of the calculation note for one frame. It first loads
' localized titles, then walks the frame's ULS combinations. For each seismic combination, or pair
' of combinations whose coefficients differ only in sign, it writes a horizontal-direction table
' of every mode's period, frequency and modal mass, the sum of retained modal masses against 90%,
' the cumulation method, and a per-mode detail with spectrum acceleration and mode-shape image. A
' vertical block with the same layout follows when IsAVGPriseEnCompte returns True. The counter
' iCasCharge starts at 1 and rises once per seismic combination met, so ResultatsModal entry n is
' read for the n-th seismic combination in CombinaisonsELU.
Imports Elnevik_Analys2D_PTP.Mod_Analys2D
Imports Elnevik_LTBN_PTP.Mod_Ltbn
Imports Elnevik_Modal2D_NET.Mod_Modal2D

Partial Module Mod_NoteCalcul

    ''' <summary>
    ''' iPortique indexes MyBatiment.Portiques and Langue selects the language file through
    ''' GetNoteLNGFromLangue. Output goes through the shared note helpers, which track
    ''' MyNote.nbLignes, and this method breaks pages at 56 lines.
    ''' </summary>
    Private Sub EditeAnalyseModale(ByVal iPortique As Integer, ByVal Langue As String)
        Dim iStr As Integer = -1
        Dim sTITRES() As String
        iStr += 1
        ' The titles are first filled with English defaults, one slot per index from 0 to 14, so
        ' any key missing from the language file still leaves a readable heading.
        ReDim sTITRES(iStr)
        sTITRES(0) = "Modal analysis"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(1) = "Combination"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(2) = "Mode shape (mode 1) for the combination"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(3) = "Period"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(4) = "Total mass"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(5) = "Modal mass"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(6) = "Spectrum acceleration"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(7) = "Mode"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(8) = "Number of modes taken into account"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(9) = "Sum of modal masses"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(10) = "Frequency"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(11) = "Taken into account"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(12) = "Cumulation method"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(13) = "Horizontal direction"

        iStr += 1
        ReDim Preserve sTITRES(iStr)
        sTITRES(14) = "Vertical direction"

        Dim sFichier As String = GetNoteLNGFromLangue(Langue)
        'Ouvre le bloc dans le fichier
        Dim f As New cls_LinesOfFile(sFichier, "#NDCMODAL")
        ' Bloc is held outside this method and is filled here from the #NDCMODAL section of the
        ' chosen file; the keys below are read from it.
        f.CreationBloc(Bloc)
        Try
            ' Assignments run in order, so if a lookup throws, the titles already read keep their
            ' translated text and the rest keep their English defaults; the message box is the
            ' only report.
            sTITRES(0) = Bloc.Item("MODALANALYSIS")
            sTITRES(1) = Bloc.Item("COMBINATION")
            sTITRES(2) = Bloc.Item("MODESHAPE")
            sTITRES(3) = Bloc.Item("PERIOD")
            sTITRES(4) = Bloc.Item("TOTALMASS")
            sTITRES(5) = Bloc.Item("MODALMASS")
            sTITRES(6) = Bloc.Item("SPECTRUMA")
            sTITRES(7) = Bloc.Item("MODE")
            sTITRES(8) = Bloc.Item("NBMODES")
            sTITRES(9) = Bloc.Item("TOTALMODALMASS")
            sTITRES(10) = Bloc.Item("FREQUENCY")
            sTITRES(11) = Bloc.Item("ACCOUNTING")
            sTITRES(12) = Bloc.Item("CUMUL")
            sTITRES(13) = Bloc.Item("HORIZONTAL")
            sTITRES(14) = Bloc.Item("VERTICAL")

        Catch ex As Exception
            MsgBox("Error in reading the language file " & sFichier, MsgBoxStyle.Critical)
        End Try

        Dim i As Integer
        Dim iCombiELU As Integer
        Dim iModes As Integer

        Dim iCasCharge As Integer
        Dim iCombiELUV As Integer
        Dim Mode As Integer
        Dim Periode As Double
        ' Periode_Prec and Mode_Prec carry the previously printed retained mode from one iteration
        ' of the detail loops to the next.
        Dim Periode_Prec As Double
        Dim Mode_Prec As Integer

        'Calcul sismique
        With MyBatiment.Portiques(iPortique)




            ' Both the earthquake switch and at least one seismic load case are required;
            ' otherwise the method returns before touching the page or the lSautePage flag.
            If Not MyBatiment.Seisme.lEarthquakeCalculation OrElse .nbCasSEISME <= 0 Then Exit Sub 'Pas de sisme

            ' lEN is True only under the EurocodeANFrance standard; it is passed to the spectrum
            ' calculation and to the test that decides whether the vertical block is written.
            Dim lEN = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
            ' lSautePage is shared with the other note sections: a page break is inserted only if
            ' something was written before, and the flag is then set so the next section starts on
            ' a new page.
            If lSautePage Then SautePageNdC()
            lSautePage = True
            AddTitreNdC(2, sTITRES(0))


            ' Index 0 is unused; columns 1 to 6 sum to 88, so the table offset used below is 50 -
            ' 44 = 6, which centres the table on position 50.
            Dim LARGEURCELL() As Integer = {0, 8, 10, 15, 20, 10, 25}

            Dim Largeur_tableau As Integer = 0
            For i = 1 To LARGEURCELL.GetUpperBound(0)
                Largeur_tableau += LARGEURCELL(i)
            Next

            'recherche du nbre de cas de charges étudiés
            For iCasCharge = MyBatiment.Portiques(iPortique).CasCharges.Count - 1 To 0 Step -1
                If MyBatiment.Portiques(iPortique).CasCharges(iCasCharge).lActive = True AndAlso _
                   MyBatiment.Portiques(iPortique).CasCharges(iCasCharge).Type = Enu_TypeCasCharges.Seisme Then
                    Exit For
                End If
            Next


            ' iCombiELU is where the next search in CombinaisonsELU starts, and iCasCharge counts
            ' seismic combinations from 1. Each pass reports one combination or pair, and the loop
            ' ends when a pass finds no further seismic combination.
            iCombiELUV = 0
            iCasCharge = 0
            iCombiELU = 0
            Do
                ' Reset to -1 on every pass, so a pass that finds nothing stops the loop.
                iCombiELUV = -1
                ' The search starts at iCombiELU, so combinations already reported, including a
                ' pair's partner, are not revisited.
                For i = iCombiELU To .CombinaisonsELU.Count - 1
                    If .CombinaisonsELU(i).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                        iCombiELUV = i
                        iModes = -1
                        ' Only the very next seismic combination is examined as a partner. If its
                        ' coefficients differ from those of i in absolute value for any load case,
                        ' no pair is formed.
                        For k = i + 1 To .CombinaisonsELU.Count - 1
                            If .CombinaisonsELU(k).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                                iModes = k
                                'recherche délictueuse si + ou - équivalent
                                For l = 0 To .CasCharges.Count - 1

                                    ' Comparing absolute values matches combinations that differ
                                    ' only in the sign of some coefficients; for example,
                                    ' coefficients (1.0, 0.3) and (-1.0, 0.3) form a pair.
                                    If Not IsEqual(Math.Abs(.CombinaisonsELU(i).Coefficients(l)), Math.Abs(.CombinaisonsELU(k).Coefficients(l))) Then
                                        iModes = -1
                                        Exit For
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                        ' The scan over combinations stops at the first seismic combination found,
                        ' leaving iCombiELUV on it and iModes on its sign-equivalent partner, or
                        ' -1 if it has none.
                        Exit For
                    End If
                Next
                ' Nothing below runs on the final pass, when no seismic combination remains.
                If iCombiELUV > -1 Then
                    ' The first seismic combination found gets results index 1, and a pair is
                    ' reported under the index of its first member.
                    iCasCharge += 1
                    If iModes > -1 Then
                        ' Format with "000" pads each combination name after the prefix Mots(10);
                        ' for example, 7 becomes 007.
                        AddTitreNdC(3, sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & " & " & Mots(10) & Format(.CombinaisonsELU(iModes).iName, "000"))
                    Else
                        AddTitreNdC(3, sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000"))
                    End If


                    ' Total mass is read per results index; it is also the denominator of every
                    ' percentage below.
                    AddLigneNDC(TABW3 & sTITRES(4) & ": \T60\SS\sm = " & GetStringWithUnit(.ResultatsModal.MasseTotale(iCasCharge), enu_TypeVariable.SansDimension) & " kg")
                    SauteLigneNdC()

                    AddLigneNDC("\TW2\G" & sTITRES(13).ToUpper & "\g")
                    ' A new page starts when fewer than five lines remain before the 56-line
                    ' limit, so the legend and table header stay with the first rows.
                    If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                    AddLegendeTableau(50, sTITRES(0) & " (" & sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & ") - " & sTITRES(13) & ".")

                    ' The table is placed at 50 - CInt(Largeur_tableau / 2), which is 6 here.
                    AddLigneNDC("\TABLEAU " & 50 - CInt(Largeur_tableau / 2))
                    ' Header row of six shaded cells, with widths taken from LARGEURCELL 1 to 6.
                    InitLigneTableauNdC(6, HLIGNETABLE)

                    AddCellFondTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, sTITRES(7))
                    AddCellFondTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, sTITRES(3) & " (s)")
                    AddCellFondTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, sTITRES(10) & " (Hz)")
                    AddCellFondTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, sTITRES(5) & " (kg)")
                    AddCellFondTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, "m\-i\=/\SS\sm (%)")
                    AddCellFondTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, sTITRES(11))


                    ' Every computed mode from 1 to nbModes is listed, retained or not; the last
                    ' column shows Mots(7) for modes in lst_ModesPrisEnCompte_H and Mots(8)
                    ' otherwise.
                    For Mode = 1 To MyBatiment.Seisme.nbModes
                        InitLigneTableauNdC(6, HLIGNETABLE)
                        AddCellTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, Mode)
                        AddCellTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.Period(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                        AddCellTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.Frequency(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                        AddCellTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.H_MasseModale(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                        ' The mode's share of total mass, scaled by ALPHACRLIM to match the
                        ' column's % label.
                        AddCellTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.H_MasseModale(iCasCharge, Mode) / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, enu_TypeVariable.SansDimension))

                        If .ResultatsModal.lst_ModesPrisEnCompte_H(iCasCharge).Contains(Mode) Then
                            AddCellTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, Mots(7))
                        Else
                            AddCellTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, Mots(8))
                        End If

                        ' When the page overflows, the table is closed and reopened on the next
                        ' page with the legend and header repeated. The Mode < nbModes test
                        ' prevents an empty continued table after the last row.
                        If MyNote.nbLignes > 56 AndAlso Mode < MyBatiment.Seisme.nbModes Then
                            FinTableauNdC()
                            SautePageNdC()
                            If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                            AddLegendeTableau(50, sTITRES(0) & " (" & sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & ") - " & sTITRES(13) & ".")

                            AddLigneNDC("\TABLEAU " & 50 - CInt(Largeur_tableau / 2))
                            InitLigneTableauNdC(6, HLIGNETABLE)
                            AddCellFondTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, sTITRES(7))
                            AddCellFondTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, sTITRES(3) & " (s)")
                            AddCellFondTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, sTITRES(10) & " (Hz)")
                            AddCellFondTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, sTITRES(5) & " (kg)")
                            AddCellFondTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, "m\-i\=/\SS\sm (%)")
                            AddCellFondTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, sTITRES(11))
                        End If
                    Next
                    FinTableauNdC()

                    ' Number of retained horizontal modes, which can be fewer than nbModes.
                    AddLigneNDC(TABW3 & sTITRES(8) & ": \T60" & .ResultatsModal.lst_ModesPrisEnCompte_H(iCasCharge).Count)
                    SauteLigneNdC()

                    Dim MasseModale As Double = 0.0
                    ' The sum runs only over retained modes and reads RESULTATS.H_MAS_MOD, not the
                    ' H_MasseModale used in the table.
                    For Each Mode In .ResultatsModal.lst_ModesPrisEnCompte_H(iCasCharge)
                        MasseModale += .ResultatsModal.RESULTATS.H_MAS_MOD(iCasCharge, Mode)
                    Next

                    AddLigneNDC(TABW3 & sTITRES(9) & ": \T60\SS\sm\-i\= = " & GetStringWithUnit(MasseModale, enu_TypeVariable.SansDimension) & " kg")
                    ' The ratio is compared with 90 through IsEqual and IsSmaller, so values
                    ' within their tolerance print as equal; for example, a ratio of 92.35 prints
                    ' the line "92.35% > 90%".
                    If IsEqual(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, 90) Then
                        AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% = 90%")
                    ElseIf IsSmaller(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, 90) Then
                        AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% < 90%")
                    Else
                        AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% > 90%")
                    End If
                    SauteLigneNdC()

                    ' Any cumulation method other than SRSS is printed as CQC.
                    If .ResultatsModal.CumulMethod_H(iCasCharge) = enu_CumulMethod.SRSS Then
                        AddLigneNDC(TABW3 & sTITRES(12) & " :\T60SRSS")
                    Else
                        AddLigneNDC(TABW3 & sTITRES(12) & " :\T60CQC")
                    End If
                    SauteLigneNdC()


                    ' Mode_Prec = 0 marks the first retained mode, which gets no comparison with a
                    ' previous period.
                    Mode_Prec = 0
                    For Each Mode In .ResultatsModal.lst_ModesPrisEnCompte_H(iCasCharge)

                        AddLigneNDC("\TW2\G" & sTITRES(7) & " " & Mode & "\g :")
                        ' Per-mode detail: modal mass in kg, then its share of total mass on the
                        ' next line.
                        AddLigneNDC(TABW3 & sTITRES(5) & ": \T60m\-" & Mode & "\= = " & GetStringWithUnit(.ResultatsModal.H_MasseModale(iCasCharge, Mode), enu_TypeVariable.SansDimension) & " kg")
                        AddLigneNDC("\T60m\-" & Mode & "\=/\SS\sm = " & GetStringWithUnit(.ResultatsModal.H_MasseModale(iCasCharge, Mode) / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, enu_TypeVariable.SansDimension))
                        Periode = .ResultatsModal.Period(iCasCharge, Mode)
                        ' Each later retained mode's period is compared with 0.9 times the period
                        ' of the retained mode listed just before it, which is not necessarily
                        ' Mode - 1. For example, T1 = 0.500 s and T2 = 0.400 s give 0.9 × 0.500 =
                        ' 0.450 and the line "T2 = 0.400s < 0,9T1 = 0.450s".
                        If Mode_Prec > 0 Then
                            If IsEqual(Periode, 0.9 * Periode_Prec) Then
                                AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                            ElseIf IsSmaller(Periode, 0.9 * Periode_Prec) Then
                                AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s < 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                            Else
                                AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s > 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                            End If
                        Else
                            AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s")
                        End If
                        ' Stored after the comparison, so the next iteration compares against this
                        ' mode.
                        Periode_Prec = Periode
                        Mode_Prec = Mode

                        lEN = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
                        ' Spectrum value at this mode's period, with lEN passed so HSpectreCalcul
                        ' knows whether the EurocodeANFrance standard is selected.
                        AddLigneNDC(TABW3 & sTITRES(6) & " :\T60S\-d\=(T\-" & Mode & "\=) = " & _
                                    GetStringWithUnit(MyBatiment.Seisme.HSpectreCalcul(Periode, lEN), enu_TypeVariable.SansDimension) & _
                                    " m/s\+2\=")
                        SauteLigneNdC()

                        ' The last argument, "iPortique iCasCharge Mode" separated by spaces,
                        ' identifies the frame, results index and mode of the mode-shape image.
                        AddImageNdC("MODE", 80, 20, True, sTITRES(2) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & " - " & sTITRES(13) & " (" & sTITRES(7) & " " & Mode & ")", iPortique & " " & iCasCharge & " " & Mode)
                    Next

                    ' The vertical block repeats the horizontal one with the V_ results,
                    ' lst_ModesPrisEnCompte_V and CumulMethod_V; it is written only when
                    ' IsAVGPriseEnCompte returns True for the seismic data and lEN.
                    If .IsAVGPriseEnCompte(MyBatiment.Seisme, lEN) Then
                        AddLigneNDC("\TW2\G" & sTITRES(14).ToUpper & "\g")
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                        AddLegendeTableau(50, sTITRES(0) & " (" & sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & ") - " & sTITRES(14) & ".")

                        AddLigneNDC("\TABLEAU " & 50 - CInt(Largeur_tableau / 2))
                        InitLigneTableauNdC(6, HLIGNETABLE)

                        AddCellFondTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, sTITRES(7))
                        AddCellFondTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, sTITRES(3) & " (s)")
                        AddCellFondTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, sTITRES(10) & " (Hz)")
                        AddCellFondTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, sTITRES(5) & " (kg)")
                        AddCellFondTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, "m\-i\=/\SS\sm (%)")
                        AddCellFondTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, sTITRES(11))

                        For Mode = 1 To MyBatiment.Seisme.nbModes
                            InitLigneTableauNdC(6, HLIGNETABLE)
                            AddCellTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, Mode)
                            AddCellTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.Period(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                            AddCellTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.Frequency(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                            ' Vertical modal mass; its percentage uses the same total mass as the
                            ' horizontal table.
                            AddCellTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.V_MasseModale(iCasCharge, Mode), enu_TypeVariable.SansDimension))
                            AddCellTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(.ResultatsModal.V_MasseModale(iCasCharge, Mode) / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, enu_TypeVariable.SansDimension))

                            If .ResultatsModal.lst_ModesPrisEnCompte_V(iCasCharge).Contains(Mode) Then
                                AddCellTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, Mots(7))
                            Else
                                AddCellTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, Mots(8))
                            End If


                            ' Same page-overflow handling as the horizontal table, with the
                            ' vertical title in the repeated legend.
                            If MyNote.nbLignes > 56 AndAlso Mode < MyBatiment.Seisme.nbModes Then
                                FinTableauNdC()
                                SautePageNdC()
                                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                                AddLegendeTableau(50, sTITRES(0) & " (" & sTITRES(1) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & ") - " & sTITRES(14) & ".")

                                AddLigneNDC("\TABLEAU " & 50 - CInt(Largeur_tableau / 2))
                                InitLigneTableauNdC(6, HLIGNETABLE)
                                AddCellFondTableauNdC(LARGEURCELL(1), 15, PositionTexteInCell.Centre, sTITRES(7))
                                AddCellFondTableauNdC(LARGEURCELL(2), 15, PositionTexteInCell.Centre, sTITRES(3) & " (s)")
                                AddCellFondTableauNdC(LARGEURCELL(3), 15, PositionTexteInCell.Centre, sTITRES(10) & " (Hz)")
                                AddCellFondTableauNdC(LARGEURCELL(4), 15, PositionTexteInCell.Centre, sTITRES(5) & " (kg)")
                                AddCellFondTableauNdC(LARGEURCELL(5), 15, PositionTexteInCell.Centre, "m\-i\=/\SS\sm (%)")
                                AddCellFondTableauNdC(LARGEURCELL(6), 15, PositionTexteInCell.Centre, sTITRES(11))
                            End If
                        Next
                        FinTableauNdC()

                        AddLigneNDC(TABW3 & sTITRES(8) & ": \T60" & .ResultatsModal.lst_ModesPrisEnCompte_V(iCasCharge).Count)
                        SauteLigneNdC()

                        ' MasseModale and Mode_Prec are reset so the vertical sum and period
                        ' comparisons do not carry over horizontal values. Periode_Prec needs no
                        ' reset, since it is read only when Mode_Prec > 0.
                        MasseModale = 0.0
                        Mode_Prec = 0
                        For Each Mode In .ResultatsModal.lst_ModesPrisEnCompte_V(iCasCharge)
                            ' Summed from RESULTATS.V_MAS_MOD over the retained vertical modes
                            ' only.
                            MasseModale += .ResultatsModal.RESULTATS.V_MAS_MOD(iCasCharge, Mode)
                        Next

                        AddLigneNDC(TABW3 & sTITRES(9) & ": \T60\SS\sm\-i\= = " & GetStringWithUnit(MasseModale, enu_TypeVariable.SansDimension) & " kg")
                        ' Same three-way comparison with 90% as in the horizontal block.
                        If IsEqual(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, 90) Then
                            AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% = 90%")
                        ElseIf IsSmaller(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, 90) Then
                            AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% < 90%")
                        Else
                            AddLigneNDC("\T60\SS\sm\-i\=/\SS\sm = " & Format(MasseModale / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, "0.00") & "% > 90%")
                        End If
                        SauteLigneNdC()

                        If .ResultatsModal.CumulMethod_V(iCasCharge) = enu_CumulMethod.SRSS Then
                            AddLigneNDC(TABW3 & sTITRES(12) & " :\T60SRSS")
                        Else
                            AddLigneNDC(TABW3 & sTITRES(12) & " :\T60CQC")
                        End If
                        SauteLigneNdC()


                        For Each Mode In .ResultatsModal.lst_ModesPrisEnCompte_V(iCasCharge)

                            AddLigneNDC("\TW2\G" & sTITRES(7) & " " & Mode & "\g :")
                            AddLigneNDC(TABW3 & sTITRES(5) & ": \T60m\-" & Mode & "\= = " & GetStringWithUnit(.ResultatsModal.V_MasseModale(iCasCharge, Mode), enu_TypeVariable.SansDimension) & " kg")
                            AddLigneNDC("\T60m\-" & Mode & "\=/\SS\sm = " & GetStringWithUnit(.ResultatsModal.V_MasseModale(iCasCharge, Mode) / .ResultatsModal.MasseTotale(iCasCharge) * ALPHACRLIM, enu_TypeVariable.SansDimension))
                            Periode = .ResultatsModal.Period(iCasCharge, Mode)
                            ' Same comparison with 0.9 times the previous retained period as in
                            ' the horizontal block, taken over the retained vertical modes.
                            If Mode_Prec > 0 Then
                                If IsEqual(Periode, 0.9 * Periode_Prec) Then
                                    AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                                ElseIf IsSmaller(Periode, 0.9 * Periode_Prec) Then
                                    AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s < 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                                Else
                                    AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s > 0,9T\-" & Mode_Prec & "\= = " & Format(0.9 * Periode_Prec, "0.000") & "s")
                                End If
                            Else
                                AddLigneNDC(TABW3 & sTITRES(3) & ": \T60T\-" & Mode & "\= = " & Format(Periode, "0.000") & "s")
                            End If
                            Periode_Prec = Periode
                            Mode_Prec = Mode

                            lEN = (MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)
                            AddLigneNDC(TABW3 & sTITRES(6) & " :\T60S\-d\=(T\-" & Mode & "\=) = " & _
                                        GetStringWithUnit(MyBatiment.Seisme.HSpectreCalcul(Periode, lEN), enu_TypeVariable.SansDimension) & _
                                        " m/s\+2\=")
                            SauteLigneNdC()

                            ' Same image key as in the horizontal block; only the caption changes
                            ' with direction.
                            AddImageNdC("MODE", 80, 20, True, sTITRES(2) & " " & Mots(10) & Format(.CombinaisonsELU(iCombiELUV).iName, "000") & " - " & sTITRES(14) & " (" & sTITRES(7) & " " & Mode & ")", iPortique & " " & iCasCharge & " " & Mode)
                        Next
                    End If

                    ' A pair uses up two results indexes, and the search resumes after the
                    ' partner. For example, seismic combinations at positions 3 and 4 that form a
                    ' pair print index 1, iCasCharge becomes 2, the next search starts at 5, and
                    ' the next seismic combination gets index 3.
                    If iModes > -1 Then
                        iCasCharge += 1
                        iCombiELUV = iModes + 1
                    Else
                        iCombiELUV += 1
                    End If
                    ' iCombiELUV is at least 1 here, so the loop continues and the next pass
                    ' restarts the search from iCombiELU.
                    iCombiELU = iCombiELUV
                End If
            Loop While iCombiELUV > -1   'on continue s'il existe encore une combinaison SEISME
        End With
    End Sub

End Module
