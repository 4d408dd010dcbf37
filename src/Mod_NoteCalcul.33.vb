' Builds the summary sections of the calculation note for one portal frame, both as formatted
' report lines (AddTitreNdC, AddLigneNDC, SauteLigneNdC) and as plain upper-case text lines
' appended to a caller's list for POPR output. The ULS summaries hand section and bar resistance
' to separate routines, and the report version first checks each column's storey drift. The SLS
' summaries check the largest column sway and beam deflections against length divided by limits
' from MyBatiment.Parameters. The report routines share the module flag lSautePage, so every
' summary after the first starts on a new page. The legal text is read as named blocks from the
' note's language file and written after a forced page break.
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math

Partial Module Mod_NoteCalcul

#Region "Edition Synthèse"

    ''' <summary>
    ''' Edition la synthèse du calcul à l'ELU
    ''' </summary>
    ''' <remarks>Pour POPR</remarks>
    Public Sub EditeSyntheseELU_POPR(iPortique As Integer, ByRef LinesPOPR As List(Of String))

        ''Synthese sur la résistance des sections''
        EditeResistanceSection_POPR(iPortique, LinesPOPR)

        ''Synthese sur la résistance des barres''
        EditeResistanceBarre_POPR(iPortique, LinesPOPR)

    End Sub

    ''' <summary>
    ''' Edition la synthèse du calcul à l'ELU
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditeSyntheseELU(iPortique As Integer, Langue As String)

        ' The flag is read before being set, so a summary placed after another one starts on a new
        ' page. It is then left True for the next summary that checks it.
        If lSautePage Then SautePageNdC()
        lSautePage = True

        ''Titre de la synthèse
        AddTitreNdC(3, str(75))

        ''Déplacement latérale des poteaux====================================================================================
        For iPoteau As Integer = 0 To MyBatiment.Portiques(iPortique).Poteaux.Count - 1
            ' A column with no storey records keeps this flag False, so it gets the same line as a
            ' column whose drifts all pass.
            Dim DepPoteauSuperieur As Boolean = False
            ' The loop stops at the first storey whose ratio exceeds 1, so the flag records
            ' whether any storey failed.
            For iDepEtage As Integer = 0 To MyBatiment.Portiques(iPortique).Poteaux(iPoteau).DeplacementEtages.Count - 1
                Dim dr As Cls_DeplacementEtages = MyBatiment.Portiques(iPortique).Poteaux(iPoteau).DeplacementEtages(iDepEtage)
                ' The drift ratio is nu times the storey drift dr, divided by the drift limitation
                ' coefficient times the storey height h. The argument to nu is True only under the
                ' French national annex. Example: nu 0.5, dr 0.02 m, coefficient 0.0075 and h 4 m
                ' give 0.01 / 0.03 = 0.33, which is not greater than 1.
                DepPoteauSuperieur = IsGreater((MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * dr.dr.Valeur) / (MyBatiment.Seisme.Coef_LimitationDrift() * dr.h), 1)
                If DepPoteauSuperieur Then Exit For
            Next

            If Not DepPoteauSuperieur Then
                ' Passing columns get message str(12) in italics.
                AddLigneNDC("\TW3\G" & str(76) & " " & iPoteau + 1 & "\g : " & "\I" & str(12) & "\i")
            Else
                ' Failing columns get str(13) wrapped in an extra \G...\g pair around the italic
                ' markup.
                AddLigneNDC("\TW3\G" & str(76) & " " & iPoteau + 1 & "\g : " & "\G\I" & str(13) & "\i\g")
            End If
        Next

        ''Condition de résistance des sections=====================================================================================
        EditeResistanceSection(iPortique, Langue)

        ''Condition de résistance des barres ====================================================================================
        EditeResistanceBarre(iPortique, Langue)

    End Sub

    ''' <summary>
    ''' Writes the same SLS checks as EditeSyntheseELS, but as plain English text with no page
    ''' handling. Here a single IsSmallerOrEqual test decides SATISFIED, so a value exactly at the
    ''' limit passes, as in the report.
    ''' </summary>
    Public Sub EditeSyntheseELS_POPR(iPortique As Integer, ByRef LinesPOPR As List(Of String))

        ' L holds the span length and is reassigned for each span in both the beam loop and the
        ' floor beam loop.
        Dim L As Double
        With MyBatiment.Portiques(iPortique)

            ''Flèches des poteaux====================================================================================
            LinesPOPR.Add("HORIZONTAL DISPLACEMENTS")

            For iPoteau As Integer = 0 To .Poteaux.Count - 1

                ' A zero displacement prints "0" and skips the H/ ratio, which would otherwise
                ' divide by zero. Example: u = 0.012 m on a 6 m column prints "12.0 MM = H/500".
                ' The combination name is padded to three digits, so 7 becomes "007".
                If IsGreater(Abs(.Poteaux(iPoteau).u_wmax.Valeur), 0) Then
                    LinesPOPR.Add(" COLUMN " & iPoteau + 1 & " : " & "UMAX" & " = " & _
                            Format(.Poteaux(iPoteau).u_wmax.Valeur * 1000, "0.0") & " MM" & _
                            " = " & "H/" & _
                            Format(.Poteaux(iPoteau).Longueur / Abs(.Poteaux(iPoteau).u_wmax.Valeur), "0") & _
                            " (SLS " & Format(.CombinaisonsELS(.Poteaux(iPoteau).u_wmax.iComb).iName, "000") & ")")
                Else
                    LinesPOPR.Add(" COLUMN " & iPoteau + 1 & " : " & "UMAX" & " = " & "0")
                End If

                ' The limit is the column length over Fh. With H = 6 m and Fh = 150 the limit is
                ' 0.04 m, so the 0.012 m example is SATISFIED.
                If IsSmallerOrEqual(Abs(.Poteaux(iPoteau).u_wmax.Valeur), .Poteaux(iPoteau).Longueur / MyBatiment.Parameters.Fh) Then
                    LinesPOPR.Add("   " & "=> SATISFIED")
                Else
                    LinesPOPR.Add("   " & "=> NOT SATISFIED")
                End If
            Next

            ''Flèches des poutres====================================================================================
            LinesPOPR.Add("VERTICAL DISPLACEMENTS")


            ' There is one span between each pair of adjacent columns, so a frame with fewer than
            ' two columns writes only the heading.
            For iTravee As Integer = 0 To .Poteaux.Count - 2
                LinesPOPR.Add(" APEX " & iTravee + 1 & " :")
                ' The span length is the difference between the two columns' positions from
                ' yPoteau. Columns at 0 and 20 give L = 20.
                L = .yPoteau(iTravee + 1, MyBatiment) - .yPoteau(iTravee, MyBatiment)
                ''Flèche élastique verticale w_max-----------------------------------------------------------------------
                If IsGreater(Abs(.Poutres(2 * iTravee).u_wmax.Valeur), 0) Then
                    LinesPOPR.Add("  " & "WMAX" & " = " & _
                         Format(.Poutres(2 * iTravee).u_wmax.Valeur * 1000, "0.0") & " MM" & _
                         " = " & "L" & iTravee + 1 & "/" & _
                         Format(L / Abs(.Poutres(2 * iTravee).u_wmax.Valeur), "0") & _
                        " (SLS " & Format(.CombinaisonsELS(.Poutres(2 * iTravee).u_wmax.iComb).iName, "000") & ")")
                Else
                    LinesPOPR.Add("  " & "WMAX" & " = " & "0")
                End If
                ' The full deflection w_max is limited to L / Fv_apex_GQ. With L = 20 m and
                ' Fv_apex_GQ = 200 the limit is 0.1 m.
                If IsSmallerOrEqual(Abs(.Poutres(2 * iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                    LinesPOPR.Add("    " & "=> SATISFIED")
                Else
                    LinesPOPR.Add("    " & "=> NOT SATISFIED")
                End If
                ''Flèche élastique verticale w3**_max-----------------------------------------------------------------------
                If IsGreater(Abs(.Poutres(2 * iTravee).w3max.Valeur), 0) Then
                    LinesPOPR.Add("  " & "W3MAX" & " = " & _
                         Format(.Poutres(2 * iTravee).w3max.Valeur * 1000, "0.0") & " MM" & _
                         " = " & "L" & iTravee + 1 & "/" & _
                         Format(L / Abs(.Poutres(2 * iTravee).w3max.Valeur), "0") & _
                        " (SLS " & Format(.CombinaisonsELS(.Poutres(2 * iTravee).w3max.iComb).iName, "000") & ")")
                Else
                    LinesPOPR.Add("  " & "W3MAX" & " = " & "0")
                End If
                ' In this listing, w3max is compared with L / Fv_apex_Q, as in the report.
                If IsSmallerOrEqual(Abs(.Poutres(2 * iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                    LinesPOPR.Add("    " & "=> SATISFIED")
                Else
                    LinesPOPR.Add("    " & "=> NOT SATISFIED")
                End If
            Next

            ''Flèches des pannes de plancher====================================================================================
            If .nbPoutresPlancher > 0 Then

                LinesPOPR.Add("VERTICAL DISPLACEMENTS")

                For iTravee As Integer = 0 To .Poteaux.Count - 2 'Parcours des travées

                    ' Only spans whose element is a floor beam are reported. PoutresPlancher is
                    ' indexed by the span number itself, not 2 * iTravee, so it needs an entry at
                    ' each such span index.
                    If .ElementEnTravee(iTravee) = enu_ElementEnTravee.PoutrePlancher Then

                        LinesPOPR.Add(" FLOOR BEAM " & iTravee + 1 & " :")
                        ' The span length is computed the same way as for the apex beams. It is
                        ' recomputed here because the floor loop is separate from the beam loop.
                        L = .yPoteau(iTravee + 1, MyBatiment) - .yPoteau(iTravee, MyBatiment)

                        ''Flèche élastique verticale w_max-----------------------------------------------------------------------
                        If IsGreater(Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), 0) Then
                            LinesPOPR.Add("  " & "WMAX" & " = " & _
                                Format(.PoutresPlancher(iTravee).u_wmax.Valeur * 1000, "0.0") & " MM" & _
                                " = " & "L" & iTravee + 1 & "/" & _
                                Format(L / Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), "0") & _
                                " (SLS " & Format(.CombinaisonsELS(.PoutresPlancher(iTravee).u_wmax.iComb).iName, "000") & ")")
                        Else
                            LinesPOPR.Add("  " & "WMAX" & " = " & "0")
                        End If
                        ' The floor beam w_max check uses the Fv_apex_GQ limit.
                        If IsSmallerOrEqual(Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                            LinesPOPR.Add("    " & "=> SATISFIED")
                        Else
                            LinesPOPR.Add("    " & "=> NOT SATISFIED")
                        End If

                        ''Flèche élastique verticale w3**_max-----------------------------------------------------------------------
                        If IsGreater(Abs(.PoutresPlancher(iTravee).w3max.Valeur), 0) Then
                            LinesPOPR.Add("  " & "W3MAX" & " = " & _
                                         Format(.PoutresPlancher(iTravee).w3max.Valeur * 1000, "0.0") & " MM" & _
                                         " = " & "L" & iTravee + 1 & "/" & _
                                         Format(L / Abs(.PoutresPlancher(iTravee).w3max.Valeur), "0") & _
                                        " (SLS " & Format(.CombinaisonsELS(.PoutresPlancher(iTravee).w3max.iComb).iName, "000") & ")")
                        Else
                            LinesPOPR.Add("  " & "W3MAX" & " = " & "0")
                        End If

                        ' As for the apex beams, the floor beam's variable-load deflection is
                        ' limited to L / Fv_apex_Q rather than the GQ limit.
                        If IsSmallerOrEqual(Abs(.PoutresPlancher(iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                            LinesPOPR.Add("    " & "=> SATISFIED")
                        Else
                            LinesPOPR.Add("    " & "=> NOT SATISFIED")
                        End If

                    End If
                Next

            End If

        End With

    End Sub

    ''' <summary>
    ''' Edition la synthèse du calcul à l'ELS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditeSyntheseELS(iPortique As Integer, Langue As String)

        ' This uses the same page-break flag as the ULS summary, so the SLS section gets its own
        ' page when it follows another summary.
        If lSautePage Then SautePageNdC()
        lSautePage = True

        With MyBatiment.Portiques(iPortique)

            Dim L As Double

            ''Titre de la synthèse
            AddTitreNdC(3, str_ELS(7))
            ' A blank line separates the title from the first column entry. Each entry below also
            ' ends with one.
            SauteLigneNdC()
            'Flèche des poteaux===================================================================================
            For iPoteau As Integer = 0 To .Poteaux.Count - 1
                ' A non-zero sway prints the value in mm, the H/ ratio and the combination name
                ' built from str_ELS(13), str_ELS(9) and the three-digit combination number. A
                ' zero sway prints "0 mm" only, which avoids dividing by zero.
                If IsGreater(Abs(.Poteaux(iPoteau).u_wmax.Valeur), 0) Then
                    AddLigneNDC("\TW3\G" & str_ELS(8) & " " & iPoteau + 1 & "\g :" & "\T50|u\-max\=| = |" & Format(.Poteaux(iPoteau).u_wmax.Valeur * 1000, "0.0") & "| mm = " & "H/" & _
                                Format(.Poteaux(iPoteau).Longueur / Abs(.Poteaux(iPoteau).u_wmax.Valeur), "0") & _
                                " (" & str_ELS(13) & " " & str_ELS(9) & Format(.CombinaisonsELS(.Poteaux(iPoteau).u_wmax.iComb).iName, "000") & ")")
                Else
                    AddLigneNDC("\TW3\G" & str_ELS(8) & " " & iPoteau + 1 & "\g :" & "\T50u\-max\= = 0 mm")
                End If

                ' The check has three outcomes. Below the limit and equal to it (as judged by
                ' IsEqual) both give verdict str_ELS(4), and only the printed sign differs. Above
                ' the limit gives str_ELS(5). Fh is printed raw, for example "H/150".
                If IsSmaller(Abs(.Poteaux(iPoteau).u_wmax.Valeur), .Poteaux(iPoteau).Longueur / MyBatiment.Parameters.Fh) Then
                    AddLigneNDC("\T50|u\-max\=| < " & "H/" & MyBatiment.Parameters.Fh & " => " & "\I" & str_ELS(4) & "\i")
                ElseIf IsEqual(Abs(.Poteaux(iPoteau).u_wmax.Valeur), .Poteaux(iPoteau).Longueur / MyBatiment.Parameters.Fh) Then
                    AddLigneNDC("\T50|u\-max\=| = " & "H/" & MyBatiment.Parameters.Fh & " => " & "\I" & str_ELS(4) & "\i")
                Else
                    AddLigneNDC("\T50|u\-max\=| > " & "H/" & MyBatiment.Parameters.Fh & " => " & "\I" & str_ELS(5) & "\i")
                End If

                SauteLigneNdC()
            Next

            ''Flèches des poutres====================================================================================
            ''Flèche élastique verticale w_max-----------------------------------------------------------------------

            AddTitreNdC(3, str_ELS(11))
            SauteLigneNdC()
            ' Spans are taken in column order. The length of span i comes from the y positions of
            ' columns i and i + 1.
            For iTravee As Integer = 0 To .Poteaux.Count - 2
                L = .yPoteau(iTravee + 1, MyBatiment) - .yPoteau(iTravee, MyBatiment)
                ' The zero case prints only "0 mm", without an L/ ratio, so L is never divided by
                ' a zero deflection.
                If IsGreater(Abs(.Poutres(2 * iTravee).u_wmax.Valeur), 0) Then
                    AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50|w\-max\=| = |" & _
                                Format(.Poutres(2 * iTravee).u_wmax.Valeur * 1000, "0.0") & "| mm = " & "L\-" & _
                                iTravee + 1 & "\=/" & Format(L / Abs(.Poutres(2 * iTravee).u_wmax.Valeur), "0") & " (" & _
                                str_ELS(13) & " " & str_ELS(9) & Format(.CombinaisonsELS(.Poutres(2 * iTravee).u_wmax.iComb).iName, "000") & ")")
                Else
                    AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50w\-max\= = 0 mm")
                End If

                ' This is the same three-way test as for the columns, with the limit L /
                ' Fv_apex_GQ.
                If IsSmaller(Abs(.Poutres(2 * iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                    AddLigneNDC("\T50|w\-max\=| < " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(4) & "\i")
                ElseIf IsEqual(Abs(.Poutres(2 * iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                    AddLigneNDC("\T50|w\-max\=| = " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(4) & "\i")
                Else
                    AddLigneNDC("\T50|w\-max\=| > " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(5) & "\i")
                End If
                SauteLigneNdC()

                ''Flèche élastique verticale qui se produit quand les forces variables sont appliquées, les déplacements causés par les charges permanentes étant ignorés-----------------
                If IsGreater(Abs(.Poutres(2 * iTravee).w3max.Valeur), 0) Then
                    ' A non-zero w3,max line starts at tab 50 with no span label, so it reads as a
                    ' continuation of the w_max entry above it.
                    AddLigneNDC("\T50|w\-3,max\=| = |" & _
                                Format(.Poutres(2 * iTravee).w3max.Valeur * 1000, "0.0") & "| mm = " & "L\-" & _
                                iTravee + 1 & "\=/" & Format(L / Abs(.Poutres(2 * iTravee).w3max.Valeur), "0") & " (" & _
                                str_ELS(13) & " " & str_ELS(9) & Format(.CombinaisonsELS(.Poutres(2 * iTravee).w3max.iComb).iName, "000") & ")")
                Else
                    ' When w3,max is zero, the line repeats the span label before "0 mm", unlike
                    ' the non-zero case.
                    AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50w\-3,max\= = 0 mm")

                End If
                ' The variable-load deflection has its own limit, L / Fv_apex_Q, so the two checks
                ' on a span can give different verdicts.
                If IsSmaller(Abs(.Poutres(2 * iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                    AddLigneNDC("\T50|w\-3,max\=| < " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(4) & "\i")
                ElseIf IsEqual(Abs(.Poutres(2 * iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                    AddLigneNDC("\T50|w\-3,max\=| = " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(4) & "\i")
                Else
                    AddLigneNDC("\T50|w\-3,max\=| > " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(5) & "\i")
                End If
                SauteLigneNdC()
            Next

            ''Flèches des pannes de plancher====================================================================================
            If .nbPoutresPlancher > 0 Then
                AddTitreNdC(3, str_ELS(14))
                SauteLigneNdC()
                For iTravee As Integer = 0 To .Poteaux.Count - 2
                    ' Spans holding other element types are skipped silently, so floor beam
                    ' numbering follows the span numbers and can have gaps.
                    If .ElementEnTravee(iTravee) = enu_ElementEnTravee.PoutrePlancher Then
                        L = .yPoteau(iTravee + 1, MyBatiment) - .yPoteau(iTravee, MyBatiment)
                        If IsGreater(Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), 0) Then
                            AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50|w\-max\=| = |" & _
                                        Format(.PoutresPlancher(iTravee).u_wmax.Valeur * 1000, "0.0") & "| mm = " & "L\-" & _
                                        iTravee + 1 & "\=/" & Format(L / Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), "0") & " (" & _
                                        str_ELS(13) & " " & str_ELS(9) & Format(.CombinaisonsELS(.PoutresPlancher(iTravee).u_wmax.iComb).iName, "000") & ")")
                        Else
                            AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50w\-max\= = 0 mm")
                        End If

                        ' This is the same three-way test as for the apex beams, applied to the
                        ' floor beam at the span's own index.
                        If IsSmaller(Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                            AddLigneNDC("\T50|w\-max\=| < " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(4) & "\i")
                        ElseIf IsEqual(Abs(.PoutresPlancher(iTravee).u_wmax.Valeur), L / MyBatiment.Parameters.Fv_apex_GQ) Then
                            AddLigneNDC("\T50|w\-max\=| = " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(4) & "\i")
                        Else
                            AddLigneNDC("\T50|w\-max\=| > " & "L/" & MyBatiment.Parameters.Fv_apex_GQ & " => " & "\I" & str_ELS(5) & "\i")
                        End If
                        SauteLigneNdC()

                        ''Flèche élastique verticale qui se produit quand les forces variables sont appliquées, les déplacements causés par les charges permanentes étant ignorés-----------------
                        If IsGreater(Abs(.PoutresPlancher(iTravee).w3max.Valeur), 0) Then
                            AddLigneNDC("\T50|w\-3,max\=| = |" & _
                                        Format(.PoutresPlancher(iTravee).w3max.Valeur * 1000, "0.0") & "| mm = " & "L\-" & _
                                        iTravee + 1 & "\=/" & Format(L / Abs(.PoutresPlancher(iTravee).w3max.Valeur), "0") & " (" & _
                                        str_ELS(13) & " " & str_ELS(9) & Format(.CombinaisonsELS(.PoutresPlancher(iTravee).w3max.iComb).iName, "000") & ")")
                        Else
                            AddLigneNDC("\TW3\G" & str_ELS(12) & " " & iTravee + 1 & "\g :" & "\T50w\-3,max\= = 0 mm")

                        End If
                        ' The floor beam's w3,max uses the Q limit, matching the apex beam check
                        ' above.
                        If IsSmaller(Abs(.PoutresPlancher(iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                            AddLigneNDC("\T50|w\-3,max\=| < " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(4) & "\i")
                        ElseIf IsEqual(Abs(.PoutresPlancher(iTravee).w3max.Valeur), L / MyBatiment.Parameters.Fv_apex_Q) Then
                            AddLigneNDC("\T50|w\-3,max\=| = " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(4) & "\i")
                        Else
                            AddLigneNDC("\T50|w\-3,max\=| > " & "L/" & MyBatiment.Parameters.Fv_apex_Q & " => " & "\I" & str_ELS(5) & "\i")
                        End If
                        SauteLigneNdC()
                    End If
                Next

            End If

        End With

    End Sub

#End Region

    ''' <summary>
    ''' The members have no explicit values, so they number from 0 in declaration order: AlphaCr is
    ''' 0 and Converge is 7. Inserting or reordering members changes those integers for any code
    ''' that stores or compares them.
    ''' </summary>
    Private Enum enu_AlphaCr As Integer

        ''' <summary>
        ''' Calcul donnant les charges critique élastique FLambement et Mcr
        ''' </summary>
        ''' <remarks></remarks>
        AlphaCr

        ''' <summary>
        ''' Lecture des tables pour pour connaitre l'effet des miniprofilés 
        ''' </summary>
        ''' <remarks></remarks>
        Table

        Comb

        SecondOrder

        ''' <summary>
        ''' Combinaison des imperfections initiales: Déplacement horizontal - rotation du nœud
        ''' </summary>
        ''' <remarks></remarks>
        Imperfection

        ''' <summary>
        ''' Calcul de l'efforts normaux critiques de flambement
        ''' </summary>
        ''' <remarks></remarks>
        AlphaCrMin

        PhiM

        Converge

    End Enum

    ''' <summary>
    ''' Edition d'un texte juridique
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EditionTextJuridique(LangueNdC As String)

        ' The legal text always starts a new page. It neither reads nor changes lSautePage.
        SautePageNdC()

        Dim BlocNote As New Dictionary(Of String, String)
        ' The text comes from the language file chosen by GetNoteLNGFromLangue, section
        ' "#NDCWARNING". CreationBloc fills the dictionary with named blocks.
        Dim cLOF As New cls_LinesOfFile(GetNoteLNGFromLangue(LangueNdC), "#NDCWARNING")

        cLOF.CreationBloc(BlocNote)

        ' The dictionary indexer throws KeyNotFoundException for an absent key. Every block name
        ' used here must therefore be present in that section.
        AddTraitJuridique(BlocNote("WARNING"))

        ' The version decides which set of three blocks follows the warning, and only the
        ' PriroNor branch adds the TEXT block.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            AddTraitJuridique(BlocNote("FIRSTAM"))
            AddTraitJuridique(BlocNote("SECONDAM"))
            AddTraitJuridique(BlocNote("THIRDAM"))
            AddTraitJuridique(BlocNote("TEXT"))

        Else

            AddTraitJuridique(BlocNote("FIRSTCTICM"))
            AddTraitJuridique(BlocNote("SECONDCTICM"))
            AddTraitJuridique(BlocNote("THIRDCTICM"))
        End If

        ' The dictionary is local, so clearing it only empties it before it goes out of scope.
        BlocNote.Clear()

    End Sub

    Private Sub AddTraitJuridique(TexteJuridique As String)
        ' Each block goes straight to MyNote.AddLigneInRapport with a "\TEX" prefix, bypassing
        ' AddLigneNDC.
        MyNote.AddLigneInRapport("\TEX" & TexteJuridique)
    End Sub

End Module
