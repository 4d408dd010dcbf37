' Writes the calculation-parameters section of the calculation note in the language chosen by the
' caller. It first builds 39 English labels, then tries to replace them with entries read from the
' "#NDCPARAMETERS" section of that language's file. It then writes lines built from the shared
' building object MyBatiment: partial factors for loads and resistances, combination factors for
' wind and snow, and, only when earthquake calculation is enabled, the seismic parameters and both
' response-spectrum images. Labels are picked by index in ltitre, so a slot's position must stay
' the same in the defaults, in the key lookups and in every use below.
Imports Cticm_LTBN_PTP
Partial Module Mod_NoteCalcul
    '
    ' EDITION DES PARAMETRES DE CALCUL
    '

    Private Sub EditeParametresCalcul(ByVal Langue As String)
        ' The array starts at -1 and grows by one before each slot, so after each ReDim Preserve i
        ' equals the index just written. This gives indices 0 to 38 with English defaults.
        Dim i As Integer = -1
        i += 1
        Dim ltitre(0 To i) As String
        ltitre(0) = "PARAMETERS"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(1) = "Partial factors on loads"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(2) = "Partial factors on resistances"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(3) = "Combination factors for wind loads"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(4) = "Combination factors for snow loads"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(5) = "Permanent loads"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(6) = "Variable loads"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(7) = "favorable"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(8) = "unfavorable"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(9) = "With"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(10) = "Without"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(11) = "instability phenomenon"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(12) = "Combination value"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(13) = "Frequent value"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(14) = "Quasi-permanent value"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(15) = "Parameters for earthquake calculations"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(16) = "Seismicity zone"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(17) = "Maximum ground acceleration (ground type A)"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(18) = "Ground type"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(19) = "Spectrum type"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(20) = "Importance class"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(21) = "Importance factor"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(22) = "Viscous damping ratio"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(23) = "Correction factor of damping"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(24) = "Lower bound factor for design spectrum"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(25) = "Design ground acceleration (ground type A)"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(26) = "Behaviour factor"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(27) = "Parameters of horizontal elastic response spectrum"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(28) = "Soil factor"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(29) = "Periods"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(30) = "Design spectrum for the horizontal component"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(31) = "Factor for accounting variable actions"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(32) = "Number of modes"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(33) = "Cumulation method"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(34) = "Parameters of vertical elastic response spectrum"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(35) = "Design spectrum for the vertical component"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(36) = "Horizontal component"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(37) = "Vertical component"
        i += 1
        ReDim Preserve ltitre(0 To i)
        ltitre(38) = "The vertical component of the seismic action is neglected"
        ' The language file is read into the module-level Bloc dictionary. Each label below is
        ' then looked up by its key.
        Dim NomFichier = GetNoteLNGFromLangue(Langue)
        Dim MyLinesOfFile As New cls_LinesOfFile(NomFichier, "#NDCPARAMETERS")
        MyLinesOfFile.CreationBloc(Bloc)
        ' The assignments run in order. If one key lookup throws, the earlier slots keep their
        ' translated text and the later ones keep the English defaults. For example, a failure on
        ' "ZONE" leaves slots 0 to 15 translated and 16 to 38 in English, and the note is still
        ' written.
        Try
            ' The main title is upper-cased, like the default "PARAMETERS", whatever case the
            ' language file uses.
            ltitre(0) = Bloc("PARAMETERS").ToUpper
            ltitre(1) = Bloc("GAMMAG")
            ltitre(2) = Bloc("GAMMAM")
            ltitre(3) = Bloc("PSIWIND")
            ltitre(4) = Bloc("PSISNOW")
            ltitre(5) = Bloc("PERMANENT")
            ltitre(6) = Bloc("VARIABLE")
            ltitre(7) = Bloc("FAVORABLE")
            ltitre(8) = Bloc("UNFAVORABLE")
            ltitre(9) = Bloc("WITH")
            ltitre(10) = Bloc("WITHOUT")
            ltitre(11) = Bloc("INSTABILITY")
            ltitre(12) = Bloc("PSI0")
            ltitre(13) = Bloc("PSI1")
            ltitre(14) = Bloc("PSI2")
            ltitre(15) = Bloc("EARTHQUAKE")
            ltitre(16) = Bloc("ZONE")
            ltitre(17) = Bloc("AGR")
            ltitre(18) = Bloc("GROUNDTYPE")
            ltitre(19) = Bloc("SPECTRUMTYPE")
            ltitre(20) = Bloc("IMPORTANCE")
            ltitre(21) = Bloc("IMPORTANCEFACTOR")
            ltitre(22) = Bloc("DAMPING")
            ltitre(23) = Bloc("DAMPINGETA")
            ltitre(24) = Bloc("BETA")
            ltitre(25) = Bloc("AG")
            ltitre(26) = Bloc("BEHAVIOURFACTOR")
            ltitre(27) = Bloc("HSPECTRUMPARAM")
            ltitre(28) = Bloc("SOILFACTOR")
            ltitre(29) = Bloc("PERIODS")
            ltitre(30) = Bloc("HSPECTRUM")
            ltitre(31) = Bloc("PHI")
            ltitre(32) = Bloc("NBMODES")
            ltitre(33) = Bloc("CUMUL")
            ltitre(34) = Bloc("VSPECTRUMPARAM")
            ltitre(35) = Bloc("VSPECTRUM")
            ltitre(36) = Bloc("HORIZONTAL")
            ltitre(37) = Bloc("VERTICAL")
            ltitre(38) = Bloc("NEGLECTED")
        Catch ex As Exception
            MsgBox("Error in reading the language file " & NomFichier, MsgBoxStyle.Critical)
        End Try
        ' The section starts on a new page with a level-1 title. Each group of factors below gets
        ' a level-2 title.
        SautePageNdC()
        AddTitreNdC(1, ltitre(0))
        AddTitreNdC(2, ltitre(1))
        ' Each row joins a label and an escaped symbol for the note renderer with the value.
        ' Format "0.00" gives two decimals, so 1.35 prints as "1.35" and 1 prints as "1.00".
        AddLigneNDC(TABW2 & ltitre(5) & " (" & ltitre(8) & ") :" & "\T50\Sg\s\-G,sup\=" & "\T60 = " & Format(MyBatiment.Parameters.GammaGSup, "0.00"))
        AddLigneNDC(TABW2 & ltitre(5) & " (" & ltitre(7) & ") :" & "\T50\Sg\s\-G,inf\=" & "\T60 = " & Format(MyBatiment.Parameters.GammaGInf, "0.00"))
        AddLigneNDC(TABW2 & ltitre(6) & " :" & "\T50\Sg\s\-Q\=" & "\T60 = " & Format(MyBatiment.Parameters.GammaQ, "0.00"))
        AddTitreNdC(2, ltitre(2))
        ' Resistance rows combine two labels, "With"/"Without" and "instability phenomenon". The
        ' partial factor printed is GammaM0 or GammaM1 respectively.
        AddLigneNDC(TABW2 & ltitre(9) & " " & ltitre(11) & " :" & "\T50\Sg\s\-M,0\=" & "\T60 = " & Format(MyBatiment.Parameters.GammaM0, "0.00"))
        AddLigneNDC(TABW2 & ltitre(10) & " " & ltitre(11) & " :" & "\T50\Sg\s\-M,1\=" & "\T60 = " & Format(MyBatiment.Parameters.GammaM1, "0.00"))
        AddTitreNdC(2, ltitre(3))
        AddLigneNDC(TABW2 & ltitre(12) & " :" & "\T50\Sy\s\-0\=" & "\T60 = " & Format(MyBatiment.Parameters.WindPsi0, "0.00"))
        AddLigneNDC(TABW2 & ltitre(13) & " :" & "\T50\Sy\s\-1\=" & "\T60 = " & Format(MyBatiment.Parameters.WindPsi1, "0.00"))
        AddLigneNDC(TABW2 & ltitre(14) & " :" & "\T50\Sy\s\-2\=" & "\T60 = " & Format(MyBatiment.Parameters.WindPsi2, "0.00"))
        ' The phi factor uses label 31 and has no symbol subscript, unlike the three psi rows
        ' above it.
        AddLigneNDC(TABW2 & ltitre(31) & " :" & "\T50\Sj\s\T60 = " & Format(MyBatiment.Parameters.Windphi, "0.00"))
        AddTitreNdC(2, ltitre(4))
        ' Snow combination factors come in two sets chosen by altitude. An altitude of exactly
        ' 1000 still uses the _inf1000 set, and 1001 switches to _sup1000.
        If MyBatiment.Neige.Altitude <= 1000 Then
            AddLigneNDC(TABW2 & ltitre(12) & " :" & "\T50\Sy\s\-0\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi0_inf1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(13) & " :" & "\T50\Sy\s\-1\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi1_inf1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(14) & " :" & "\T50\Sy\s\-2\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi2_inf1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(31) & " :" & "\T50\Sj\s\T60 = " & Format(MyBatiment.Parameters.Snowphi_inf1000, "0.00"))
        Else
            AddLigneNDC(TABW2 & ltitre(12) & " :" & "\T50\Sy\s\-0\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi0_sup1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(13) & " :" & "\T50\Sy\s\-1\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi1_sup1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(14) & " :" & "\T50\Sy\s\-2\=" & "\T60 = " & Format(MyBatiment.Parameters.SnowPsi2_sup1000, "0.00"))
            AddLigneNDC(TABW2 & ltitre(31) & " :" & "\T50\Sj\s\T60 = " & Format(MyBatiment.Parameters.Snowphi_sup1000, "0.00"))
        End If
        ' The whole seismic block is skipped unless earthquake calculation is switched on. In that
        ' case the section ends after the snow factors.
        If MyBatiment.Seisme.lEarthquakeCalculation Then
            AddTitreNdC(2, ltitre(15))
            With MyBatiment.Seisme
                AddLigneNDC(TABW2 & ltitre(26) & " :" & "\T60q = " & GetStringWithUnit(.q, enu_TypeVariable.SansDimension, False))
                SauteLigneNdC()
                AddLigneNDC(TABW2 & ltitre(32) & " :" & "\T60" & .nbModes)
                SauteLigneNdC()
                ' Any cumulation method other than SRSS is printed as CQC.
                If .CumulMethod = enu_CumulMethod.SRSS Then
                    AddLigneNDC(TABW2 & ltitre(33) & " :" & "\T60SRSS")
                Else
                    AddLigneNDC(TABW2 & ltitre(33) & " :" & "\T60CQC")
                End If
                SauteLigneNdC()
                ' In a single-line If, every statement after Then is conditional. So the
                ' seismicity zone row and its blank line appear only under EurocodeANFrance. The
                ' ground-type row on the next line is always printed.
                If MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance Then AddLigneNDC(TABW2 & ltitre(16) & " :" & "\T60" & CInt(.Zone)) : SauteLigneNdC()
                AddLigneNDC(TABW2 & ltitre(18) & " :" & "\T60" & STRTypedeSol(.GroundType)) : SauteLigneNdC()
                ' The importance class is printed only under EurocodeANFrance. Nothing follows it
                ' on that line, so it sits directly above the importance-factor row.
                If MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance Then AddLigneNDC(TABW2 & ltitre(20) & " :" & "\T60" & STRClasseImportance(.ClasseImportance))
                ' The importance factor, the acceleration values and the spectrum values below are
                ' all passed a flag that is True only when the standard is EurocodeANFrance. Their
                ' results are converted to Double before formatting.
                AddLigneNDC(TABW2 & ltitre(21) & " :" & "\T60" & "\Sg\s\-I\= = " & GetStringWithUnit(CDbl(.gammaI(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)), enu_TypeVariable.SansDimension, False))
                SauteLigneNdC()
                AddLigneNDC(TABW2 & ltitre(17) & " :" & "\T60" & "a\-gr\= = " & GetStringWithUnit(CDbl(.agr(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance)), enu_TypeVariable.SansDimension, False) & " m/s\+2\=")
                AddLigneNDC(TABW2 & ltitre(25) & " :")
                ' The design ground acceleration is printed under one heading line as two indented
                ' rows, horizontal then vertical.
                AddLigneNDC(TABW3 & ltitre(36) & " : " & "\T60" & "a\-g\= = " & GetStringWithUnit(.ag(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), enu_TypeVariable.SansDimension, False) & " m/s\+2\=")
                ' The vertical design acceleration is compared with 2.4525, which the printed text
                ' labels as 0,25g. The comparison picks which relation symbol is printed. In both
                ' the equal case and the smaller case, the upper-cased "neglected" sentence is
                ' added after a blank line.
                If IsEqual(.avg(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), 2.4525) Then
                    AddLigneNDC(TABW3 & ltitre(37) & " : " & "\T60" & "a\-vg\= = " & GetStringWithUnit(.avg(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), enu_TypeVariable.SansDimension, False) & " m/s\+2\= = 0,25g")
                    SauteLigneNdC()
                    AddLigneNDC(TABW3 & ltitre(38).ToUpper)
                ElseIf IsSmaller(.avg(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), 2.4525) Then
                    AddLigneNDC(TABW3 & ltitre(37) & " : " & "\T60" & "a\-vg\= = " & GetStringWithUnit(.avg(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), enu_TypeVariable.SansDimension, False) & " m/s\+2\= < 0,25g")
                    SauteLigneNdC()
                    AddLigneNDC(TABW3 & ltitre(38).ToUpper)
                Else
                    AddLigneNDC(TABW3 & ltitre(37) & " : " & "\T60" & "a\-vg\= = " & GetStringWithUnit(.avg(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance), enu_TypeVariable.SansDimension, False) & " m/s\+2\= > 0,25g")
                End If
                SauteLigneNdC()
                ' The spectrum type row and its blank line are printed only under plain Eurocode.
                ' This is the opposite standard from the zone and importance-class rows.
                If MyBatiment.Parameters.Standard = enu_Reglements.Eurocode Then AddLigneNDC(TABW2 & ltitre(19) & " :" & "\T60" & CInt(.SpectrumType)) : SauteLigneNdC()
                AddLigneNDC(TABW2 & ltitre(22) & " :" & "\T60" & "\Sx\s = " & GetStringWithUnit(.CoefAmortissement, enu_TypeVariable.SansDimension, False) & "%")
                ' The damping correction factor is computed by a method call. The ratio on the
                ' line above is printed followed by a percent sign.
                AddLigneNDC(TABW2 & ltitre(23) & " :" & "\T60" & "\Sh\s = " & GetStringWithUnit(.CoefficientCorrectionAmortissement(), enu_TypeVariable.SansDimension, False))
                SauteLigneNdC()
                AddLigneNDC(TABW2 & "\G" & ltitre(27) & " :" & "\g")
                ' Anf holds the same standard test used above. From here on it is passed to every
                ' horizontal and vertical spectrum parameter except Sv.
                Dim Anf As Boolean = MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance
                AddLigneNDC(TABW3 & ltitre(28) & " :" & "\T60S = " & GetStringWithUnit(CDbl(.Sh(Anf)), enu_TypeVariable.SansDimension, False))
                AddLigneNDC(TABW3 & ltitre(24) & " :" & "\T60" & "\Sb\s = " & GetStringWithUnit(CDbl(.Beta(Anf)), enu_TypeVariable.SansDimension, False))
                ' The three periods share one label. Only the first row carries the TABW3 indent
                ' and the label, and the T_C and T_D rows repeat just the tab position.
                AddLigneNDC(TABW3 & ltitre(29) & " :" & "\T60T\-B\= = " & GetStringWithUnit(CDbl(.TBh(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                AddLigneNDC("\T60T\-C\= = " & GetStringWithUnit(CDbl(.TCh(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                AddLigneNDC("\T60T\-D\= = " & GetStringWithUnit(CDbl(.TDh(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                SauteLigneNdC()
                ' The horizontal spectrum image is inserted with label 30 as its caption, after
                ' the horizontal parameters it depends on.
                AddImageNdC("HSPECTRUM", 80, 20, True, ltitre(30), "")
                ' The vertical spectrum parameters and image are printed whatever the
                ' vertical-acceleration test above decided. The soil factor here reads Sv without
                ' the Anf flag, while beta reuses the same value as the horizontal spectrum.
                AddLigneNDC(TABW2 & "\G" & ltitre(34) & " :" & "\g")
                AddLigneNDC(TABW3 & ltitre(28) & " :" & "\T60S = " & GetStringWithUnit(.Sv, enu_TypeVariable.SansDimension, False))
                AddLigneNDC(TABW3 & ltitre(24) & " :" & "\T60" & "\Sb\s = " & GetStringWithUnit(CDbl(.Beta(Anf)), enu_TypeVariable.SansDimension, False))
                AddLigneNDC(TABW3 & ltitre(29) & " :" & "\T60T\-B\= = " & GetStringWithUnit(CDbl(.TBv(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                AddLigneNDC("\T60T\-C\= = " & GetStringWithUnit(CDbl(.TCv(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                AddLigneNDC("\T60T\-D\= = " & GetStringWithUnit(CDbl(.TDv(Anf)), enu_TypeVariable.SansDimension, False) & "s")
                SauteLigneNdC()
                ' The vertical spectrum image closes the seismic block, captioned with label 35.
                AddImageNdC("VSPECTRUM", 80, 20, True, ltitre(35), "")
            End With
        End If
    End Sub

End Module
