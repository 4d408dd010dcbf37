' Writes sections of the calculation note for a portal frame, and loads the labels for its
' serviceability part. EditeMethodeGeneraleElement prints an element's general-method stability
' check, and EditeLimitationDeplacements prints the storey drift check of each column. Both read
' results already stored in MyBatiment and pick label text from the str and Mots arrays, so those
' must be filled before they run. Each appends to the note in call order through AddTitreNdC,
' AddLigneNDC and SauteLigneNdC. GestionLangueSLS fills str_ELS and uses the module-level Bloc as
' scratch storage, which it empties again before returning.
Option Explicit On

Imports System.Xml.Serialization
Imports System.Environment
Partial Module Mod_NoteCalcul

#Region "Modification l'affichage de la note de calcul"

#Region "Traduction"

    ''' <summary>
    ''' Prints the general-method check stored in MyElement.CriteresELU.MethodeGenerale as a level-3
    ''' heading followed by a chain of threshold tests. Each test either ends the section with a
    ''' conclusion label or passes on to the next one: alpha_ult,k first, then alpha_cr,op, then the
    ''' slenderness lambda_op,r, and finally gamma_op. iPortique selects the portal whose ELU
    ''' combinations give the combination name in the heading.
    ''' </summary>
    Private Sub EditeMethodeGeneraleElement(iPortique As Integer, MyElement As Cls_Element, Titre As String)

        ' Holds the imperfection suffix for the heading. It stays empty for Sans and for any
        ' TypeImperfection value not listed in the Select Case.
        Dim s As String = String.Empty
        With MyElement.CriteresELU.MethodeGenerale
            '==============================================================

            If .lMethodeGenerale Then

                Select Case .TypeImperfection
                    Case Enu_TypeImperfections.Sans : s = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : s = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : s = ", -ϕ"
                End Select

                ' The heading shows the combination's iName padded to three digits. For example,
                ' iName 7 with PlusPhi gives "...007, +ϕ) :".
                AddTitreNdC(3, Titre & " " & "(" & Mots(13) & " " & Mots(10) & Format(MyBatiment.Portiques(iPortique).CombinaisonsELU(.iComb).iName, "000") & s & ")" & " :")
                AddLigneNDC(TABW3 & str(8) & ":" & "\T50x = " & Format(.x_cr, "0.000") & " m")
                ' Forces are divided by kUnitForce(0), and moments also by kUnitLongueur(0),
                ' before being printed with fixed kN and kN.m labels.
                AddLigneNDC("\T50N\-Ed\= = " & Format(.NEd_cr / kUnitForce(0), "0.000") & " kN")
                AddLigneNDC("\T50N\-Rk\= = " & Format(.NRk_cr / kUnitForce(0), "0.000") & " kN")
                AddLigneNDC("\T50M\-Ed\= = " & Format(.MEd_cr / kUnitForce(0) / kUnitLongueur(0), "0.000") & " kN.m")
                AddLigneNDC("\T50M\-Rk\= = " & Format(.MRk_cr / kUnitForce(0) / kUnitLongueur(0), "0.000") & " kN.m")
                SauteLigneNdC()
                '------------------------------------------------
                If IsSmaller(.alpha_ultk, 1.0) Then
                    AddLigneNDC(TABW3 & str(64) & ":")
                    AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "ult,k\= = " & Format(.alpha_ultk, "0.000") & " < 1" & ChrW(&H2009) & " => " & str(70))

                ElseIf IsEqual(.alpha_ultk, 1.0) Then
                    AddLigneNDC(TABW3 & str(64) & ":")
                    AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "ult,k\= = 1")
                Else
                    AddLigneNDC(TABW3 & str(64) & ":")
                    AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "ult,k\= = " & Format(.alpha_ultk, "0.000") & " > 1")
                End If
                '-------------------------------------------
                SauteLigneNdC()
                ' The rest of the check is printed only when alpha_ult,k is at least 1. Below 1,
                ' the section stops here apart from the final blank line.
                If IsGreaterOrEqual(.alpha_ultk, 1.0) Then
                    If IsSmaller(.alphacr_op, 1.0) Then
                        AddLigneNDC(TABW3 & str(65) & ":")
                        AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "cr,op\= = " & Format(.alphacr_op, "0.000") & " < 1 => " & str(70))
                    ElseIf IsGreater(.alphacr_op, Mod_Declarations.Constants.ALPHACROPMAX) Then
                        AddLigneNDC(TABW3 & str(65) & ":")
                        AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "cr,op\= = " & Format(.alphacr_op, "0.000") & " > " & Mod_Declarations.Constants.ALPHACROPMAX & " => " & str(15))
                    Else
                        If IsEqual(.alphacr_op, 1.0) Then
                            AddLigneNDC(TABW3 & str(65) & ":")
                            AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "cr,op\= = 1")
                        Else
                            AddLigneNDC(TABW3 & str(65) & ":")
                            AddLigneNDC("\T50" & Symbole_Alpha & "\s\-" & "cr,op\= = " & Format(.alphacr_op, "0.000") & " > 1")
                        End If
                        '------------------------------------------------

                        SauteLigneNdC()
                        ' A slenderness of at most 0.2 ends the check with str(15). For example,
                        ' 0.150 prints "0.150 < 0.2 => " followed by str(15).
                        If IsEqual(.lambdar_op, 0.2) Then
                            AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= =" & Format(0.2, "0.0") & " => " & str(15))

                        ElseIf IsSmaller(.lambdar_op, 0.2) Then
                            AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= = " & Format(.lambdar_op, "0.000") & " < " & Format(0.2, "0.0") & " => " & str(15))
                        Else

                            ' The detailed buckling and lateral-torsional block appears only at
                            ' the Detaillee or Personalisee detail level. The gamma_op conclusion
                            ' further down is printed at every level once the slenderness exceeds
                            ' 0.2.
                            If (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee) OrElse
                                (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee) Then
                                AddLigneNDC("\TW3\G" & str(32) & " " & str(62) & "\g")
                                SauteLigneNdC()
                                AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= = " & Format(.lambdar_op, "0.000") & " > " & Format(0.2, "0.0"))
                                '-------------
                                SauteLigneNdC()
                                ' Out-of-plane buckling: the curve, then alpha_z, Phi_z and chi_z.
                                ' The chi_z line has no label of its own and sits under the Phi_z
                                ' line.
                                AddLigneNDC(TABW3 & str(30) & ":" & "\T50" & str_BucklingCurves(.FlambementHorsPlan.BucklingCurvez))
                                AddLigneNDC(TABW3 & str(31) & ":" & "\T50" & Symbole_Alpha & "\s\-" & "z\= = " & Format(.FlambementHorsPlan.alphaz, "0.000"))
                                AddLigneNDC(TABW3 & str(32) & ":" & "\T50" & Symbole_Phi & "\s\-" & "z\= = " & Format(.FlambementHorsPlan.Phiz, "0.000"))
                                AddLigneNDC("\T50" & Symbole_Khi & "\s\-" & "z\= = " & Format(.FlambementHorsPlan.khiz, "0.000"))
                                SauteLigneNdC()
                                AddLigneNDC("\TW3\G" & str(32) & " " & str(63) & "\g")
                                '-------------
                                SauteLigneNdC()
                                ' Compares the same slenderness with lambda_LT,0. The curve or
                                ' beta_LT, alpha_LT and Phi_LT appear only when it is greater,
                                ' while chi_LT is printed in all three cases.
                                If IsEqual(.lambdar_op, .Deversement.lambdarLT0) Then
                                    AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= = " &
                                                Symbole_Lambda & "\s\-" & "LT,0\= = " &
                                                Format(.Deversement.lambdarLT0, "0.0"))
                                ElseIf IsSmaller(.lambdar_op, .Deversement.lambdarLT0) Then
                                    AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= = " & Format(.lambdar_op, "0.000") & " < " &
                                                Symbole_Lambda & "\s\-" & "LT,0\= = " &
                                                Format(.Deversement.lambdarLT0, "0.0"))
                                Else
                                    AddLigneNDC(TABW3 & str(28) & ":" & "\T50" & Symbole_Lambda & "\s\-" & "op,r\= = " & Format(.lambdar_op, "0.000") & " > " &
                                                Symbole_Lambda & "\s\-" & "LT,0\= = " &
                                                Format(.Deversement.lambdarLT0, "0.0"))

                                    ' Under Eurocode the lateral-torsional buckling curve is
                                    ' shown. Under any other standard the beta_LT factor is shown
                                    ' instead.
                                    If MyBatiment.Parameters.Standard = enu_Reglements.Eurocode Then
                                        AddLigneNDC(TABW3 & str(38) & ":" & "\T50" & str_BucklingCurves(.Deversement.BucklingCurveLT))
                                    Else
                                        AddLigneNDC(TABW3 & str(41) & " " & Symbole_Beta & "\s\-" & "LT\= : " & "\T50" & Symbole_Beta & "\s\-" & "LT\= = " & Format(.Deversement.betaLT, "0.000"))
                                    End If
                                    AddLigneNDC(TABW3 & str(31) & ":" & "\T50" & Symbole_Alpha & "\s\-" & "LT\= = " & Format(.Deversement.alphaLT, "0.000"))
                                    AddLigneNDC(TABW3 & str(32) & ":" & "\T50" & Symbole_Phi & "\s\-" & "LT\= = " & Format(.Deversement.PhiLT, "0.000"))

                                End If
                                AddLigneNDC("\T50" & Symbole_Khi & "\s\-" & "LT\= = " & Format(.Deversement.khiLT, "0.000"))
                                SauteLigneNdC()
                            End If

                            '------------------------------------------------
                            If IsEqual(.Gammaop, 1.0) Then
                                AddLigneNDC(TABW3 & str(34) & ":" & "\T50 " & Symbole_Gamma & "\s\-" & "op\= = " & Format(.Gammaop, "0.000") & " = 1 => " & "\I" & str(12) & "\i")
                            ElseIf IsSmaller(.Gammaop, 1.0) Then
                                AddLigneNDC(TABW3 & str(34) & ":" & "\T50 " & Symbole_Gamma & "\s\-" & "op\= = " & Format(.Gammaop, "0.000") & " < 1 => " & "\I" & str(12) & "\i")
                            Else
                                AddLigneNDC(TABW3 & str(34) & ":" & "\T50 " & Symbole_Gamma & "\s\-" & "op\= = " & Format(.Gammaop, "0.000") & " > 1 => " & "\I" & str(13) & "\i")
                            End If
                        End If
                    End If
                End If
            Else
                ' When the general method does not apply, only the plain title and the str(67)
                ' line are written.
                AddTitreNdC(3, Titre)
                AddLigneNDC(TABW3 & str(67))
            End If

            ' Both branches end with one blank line, which separates this element from whatever is
            ' appended next.
            SauteLigneNdC()

        End With
    End Sub

    ''' <summary>
    ''' Prints the drift limitation check for every column of portal iPortique and every storey
    ''' segment stored in its DeplacementEtages. Each segment gets its height, its largest drift
    ''' with the governing combination, and a verdict.
    ''' </summary>
    Private Sub EditeLimitationDeplacements(iPortique As Integer)

        AddTitreNdC(2, str(75))
        ' Columns are numbered from 1 in the headings. A portal with no columns produces only the
        ' level-2 heading.
        For iPoteau As Integer = 0 To MyBatiment.Portiques(iPortique).Poteaux.Count - 1
            AddTitreNdC(3, str(76) & " " & (iPoteau + 1) & " :")
            For iSegment As Integer = 0 To MyBatiment.Portiques(iPortique).Poteaux(iPoteau).DeplacementEtages.Count - 1

                With MyBatiment.Portiques(iPortique).Poteaux(iPoteau).DeplacementEtages(iSegment)
                    AddLigneNDC(TABW3 & str(77) & " :" & "\T50h = " & GetStringWithUnit(.h, enu_TypeVariable.Longueur, True))
                    ' The combination number is printed next to dr.Valeur so the reader can locate
                    ' the governing load case.
                    AddLigneNDC(TABW3 & str(78) & " :" & "\T50d\-r,max\= = " & GetStringWithUnit(.dr.Valeur, enu_TypeVariable.Longueur, True) & " (" & Mots(13) & " " & Mots(10) & Format(.dr.iComb, 0) & ")")

                    ' The verdict compares nu·dr with Coef_LimitationDrift·h through their ratio,
                    ' with nu chosen by whether the standard is EurocodeANFrance. For example, nu
                    ' = 0.5, dr = 0.02 m, coefficient 0.005 and h = 4 m give 0.01 / 0.02 = 0.5,
                    ' which is below 1, so str(12) is printed.
                    If (IsEqual(1.0, CDbl((MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * .dr.Valeur) / (MyBatiment.Seisme.Coef_LimitationDrift * .h)))) Then
                        AddLigneNDC(TABW3 & str(34) & ":" & "\T50" & ChrW(&H2009) & "d\-r,max\=" & Symbole_Nu & "\s = " & GetStringWithUnit(MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * .dr.Valeur, enu_TypeVariable.Longueur, True) & " = " & Format(MyBatiment.Seisme.Coef_LimitationDrift, "0.0000") & "h = " & GetStringWithUnit(MyBatiment.Seisme.Coef_LimitationDrift * .h, enu_TypeVariable.Longueur, True) & " => " & "\I" & str(12) & "\i")
                    ElseIf IsSmaller(CDbl((MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * .dr.Valeur) / (MyBatiment.Seisme.Coef_LimitationDrift * .h)), 1.0) Then
                        AddLigneNDC(TABW3 & str(34) & ":" & "\T50" & ChrW(&H2009) & "d\-r,max\=" & Symbole_Nu & "\s = " & GetStringWithUnit(MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * .dr.Valeur, enu_TypeVariable.Longueur, True) & " < " & Format(MyBatiment.Seisme.Coef_LimitationDrift, "0.0000") & "h = " & GetStringWithUnit(MyBatiment.Seisme.Coef_LimitationDrift * .h, enu_TypeVariable.Longueur, True) & " => " & "\I" & str(12) & "\i")
                    Else
                        ' Every ratio that is neither equal to nor smaller than 1 lands here with
                        ' the str(13) conclusion.
                        AddLigneNDC(TABW3 & str(34) & ":" & "\T50" & ChrW(&H2009) & "d\-r,max\=" & Symbole_Nu & "\s = " & GetStringWithUnit(MyBatiment.Seisme.nu(MyBatiment.Parameters.Standard = enu_Reglements.EurocodeANFrance) * .dr.Valeur, enu_TypeVariable.Longueur, True) & " > " & Format(MyBatiment.Seisme.Coef_LimitationDrift, "0.0000") & "h = " & GetStringWithUnit(MyBatiment.Seisme.Coef_LimitationDrift * .h, enu_TypeVariable.Longueur, True) & " => " & "\I" & str(13) & "\i")
                    End If
                End With
            Next

        Next

    End Sub

    ''' <summary>
    ''' Fills str_ELS with English defaults and then overwrites them from the #NDCSLS block of the
    ''' language file found for Langue.
    ''' </summary>
    Private Sub GestionLangueSLS(Langue As String)
        Dim FichierLangue As cls_LinesOfFile
        Dim Nom_fichier_LNG As String
        Dim n As Integer = -1

        ' n starts at -1, so each line grows the array by one slot at the index it assigns. The
        ' first ReDim has no Preserve, so any earlier str_ELS content is discarded.
        n += 1 : ReDim str_ELS(n) : str_ELS(0) = "Synthesis of verifications"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(1) = "Horizontal displacement"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(2) = "Vertical displacement under G+Q"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(3) = "Vertical displacement under Q only"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(4) = "Satisfied"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(5) = "Not satisfied"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(6) = "Criterion"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(7) = "Horizontal deflection at the top of columns"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(8) = "Column"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(9) = "SLS"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(10) = "Node"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(11) = "Vertical displacement at the apex"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(12) = "Span"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(13) = "Combination"
        n += 1 : ReDim Preserve str_ELS(n) : str_ELS(14) = "Vertical deflection of floor beams"

        Nom_fichier_LNG = GetNoteLNGFromLangue(Langue)

        ' CreationBloc loads the file's #NDCSLS entries into the shared Bloc, keyed by the names
        ' read below.
        FichierLangue = New cls_LinesOfFile(Nom_fichier_LNG, "#NDCSLS")
        FichierLangue.CreationBloc(Bloc)

        ' If any lookup throws, the exception is swallowed. Entries assigned before the failing
        ' key keep their translated text, and the remaining ones keep the English defaults.
        Try
            str_ELS(0) = Bloc.Item("SYNTHESIS")
            str_ELS(1) = Bloc.Item("HORIZONTALDISP")
            str_ELS(2) = Bloc.Item("VERTICALDISPGQ")
            str_ELS(3) = Bloc.Item("VERTICALDISPQ")
            str_ELS(4) = Bloc.Item("SATISFIED")
            str_ELS(5) = Bloc.Item("NOTSATISFIED")
            str_ELS(6) = Bloc.Item("CRITERION")
            str_ELS(7) = Bloc.Item("COLUMNS")
            str_ELS(8) = Bloc.Item("COLUMN")
            str_ELS(9) = Bloc.Item("SLS")
            str_ELS(10) = Bloc.Item("NODE")
            str_ELS(11) = Bloc.Item("APEX")
            str_ELS(12) = Bloc.Item("SPAN")
            str_ELS(13) = Bloc.Item("COMBINATION")
            str_ELS(14) = Bloc.Item("VERTICALFLOOR")

        Catch ex As Exception

        Finally
            ' Bloc is module-level, so it is cleared whether or not the lookups succeed, and the
            ' next block load starts from an empty collection.
            Bloc.Clear()
        End Try

    End Sub

#End Region

#End Region

End Module
