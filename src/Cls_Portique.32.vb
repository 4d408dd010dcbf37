' Loads a frame's saved analysis results from a binary stream into this object, reading fields in
' exactly the order they were written. OpenPortique_ResultsFE reads the finite-element result sets
' and per-combination values, and recomputes the maximum diagram values after each set.
' OpenPortique_ResultsEL then reads the per-element results: columns, beams, per-span ridge
' columns and floor beams, then optionally the two parapets. Both methods share the ByRef lOK
' flag: once it is false, every later read is skipped, and exceptions are turned into lOK = False
' instead of being propagated. Unless lBatch is set, each step calls UpdateProgressBar and
' Wait_Secondes(1).
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP
Imports Elnevik_Analys2D_PTP
Imports System.IO
Imports PortalPlus.Mod_Outils


Partial Public Class Cls_Portique

    ' Vérifier si l_1erOrdre_AvecPhi est calculé
    ' Vérifier si l_2ndOrdre_SansPhi est calculé

    ' Résultats Eléments Finis

    ' Valeurs maximales


#Region "Lecture de fichiers binaires"
    ' ***************************************************************************
    ' RESULTATS EF ET ELEMENTS (TOUTES BARRES)
#Region "RESULTATS EF ET ELEMENTS (TOUTES BARRES)"

    ''' <summary>
    ''' Lecture des résultats éléments finis (binaire)
    ''' </summary>
    Public Sub OpenPortique_ResultsFE(ByRef BinaryStream As BinaryReader, ByRef lOK As Boolean, dProgress As Integer, minProgress As Integer, Message As String, lBatch As Boolean)

        ' The outer Try covers any read inside the numbered result blocks, so a truncated or
        ' mismatched stream ends with lOK = False instead of an exception to the caller.
        Try

            If lOK Then
                ' 1) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_1erOrdre.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    ' Progress moves in twelfths of dProgress, for example minProgress 0 and
                    ' dProgress 100 give CInt(8.33) = 8 here. Skipped optional blocks also skip
                    ' their steps, so the bar reaches minProgress + dProgress only when every
                    ' optional result set is present.
                    UpdateProgressBar(Message, CInt(minProgress + dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' The maxima are cleared once, before the elementary-case search. The later
                ' FindMaxDiagrams calls run without a reset.
                Nmax = 0
                Tmax = 0
                Mmax = 0
                Umax = 0
                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 2 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If

            ' This block runs only after the first-order set was read. Its values sit in the
            ' stream between that set and the optional sets.
            If lOK Then
                ' The local Try turns a failed read here into lOK = False, which skips every later
                ' block.
                Try
                    ' Récupération de certains boudeen pour récupérer les résultats associés (ajout 19 06 2016)
                    For i As Integer = 0 To CombinaisonsELU.Count - 1
                        ' Values are stored only for active combinations, so the number of reads
                        ' depends on lActive. The active flags must therefore match those in force
                        ' when the stream was written, or every following field is misaligned.
                        If CombinaisonsELU.Item(i).lActive Then
                            CombinaisonsELU.Item(i).AlphaCr = BinaryStream.ReadDouble()
                            CombinaisonsELU.Item(i).lAlphaCrConverge = BinaryStream.ReadBoolean()
                            CombinaisonsELU.Item(i).PhiM = BinaryStream.ReadDouble
                        End If
                    Next
                    ' These three flags, read from the stream, decide which of the optional result
                    ' sets follow below and in what order they are read.
                    l1erOrdre_AvecPhi = BinaryStream.ReadBoolean()
                    l2ndOrdre_SansPhi = BinaryStream.ReadBoolean
                    l2ndOrdre_AvecPhi = BinaryStream.ReadBoolean
                Catch ex As Exception
                    lOK = False
                End Try
            End If


            ' The ELU and ELS maxima are found from the first-order results and the combination
            ' data just read.
            If lOK Then
                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)
                FindMaxDiagrams(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans)

            End If

            ' The first-order +phi and -phi sets are both gated by l1erOrdre_AvecPhi and are
            ' always read in this order, plus first.
            If lOK And l1erOrdre_AvecPhi Then
                ' 3) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_1erOrdre_PlusPhi.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 3 * dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.PlusPhi)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 4 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If

            If lOK And l1erOrdre_AvecPhi Then
                ' 4) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_1erOrdre_MoinsPhi.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 5 * dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.MoinsPhi)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 6 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If


            ' The second-order set without imperfection depends only on l2ndOrdre_SansPhi. If it
            ' is false while l2ndOrdre_AvecPhi is true, the stream goes straight to the
            ' second-order +phi set.
            If lOK And l2ndOrdre_SansPhi Then
                ' 5) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_2ndOrdre.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 7 * dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.Sans)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 8 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If


            ' The second-order +phi and -phi sets share the l2ndOrdre_AvecPhi flag and are read
            ' plus first, then minus.
            If lOK And l2ndOrdre_AvecPhi Then
                ' 6) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_2ndOrdre_PlusPhi.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 9 * dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.PlusPhi)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 10 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If

            If lOK And l2ndOrdre_AvecPhi Then
                ' 7) Résultats Analyse structure de type "méthode des élements finis"
                ResultatsEF_2ndOrdre_MoinsPhi.OpenResultsFE(BinaryStream, lOK)

                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 11 * dProgress / 12))
                    Wait_Secondes(1)
                End If

                ' trouver les maxi:
                FindMaxDiagrams(Enu_TypeResultats.ELU, Enu_TypeAnalyses.SecondOrder, Enu_TypeImperfections.MoinsPhi)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + 12 * dProgress / 12))
                    Wait_Secondes(1)
                End If
            End If

        Catch ex As Exception
            lOK = False
        End Try

    End Sub

    ''' <summary>
    ''' Lecture des résultats des éléments (binaire)
    ''' </summary>
    Public Sub OpenPortique_ResultsEL(ByRef BinaryStream As BinaryReader, lAcrotere As Boolean, ByRef lOK As Boolean, dProgress As Integer, minProgress As Integer, Message As String, lBatch As Boolean)

        ' The total element count, which depends on whether parapets are included, is the
        ' denominator for every progress step below. For example, 3 columns, 2 beams and a total
        ' of 5 with dProgress 100 give 20 after the first column.
        Dim nbElementsTotal As Integer = nbElements(lAcrotere)

        Try

            ' Columns are read first, then beams, then span elements, then parapets. This sequence
            ' is the stream layout, so reordering these loops breaks reading.
            For i As Integer = 0 To Poteaux.Count - 1

                Poteaux.Item(i).OpenResults(BinaryStream, lOK)
                If Not lBatch Then
                    UpdateProgressBar(Message, CInt(minProgress + (i + 1) * dProgress / (nbElementsTotal)))
                    Wait_Secondes(1)
                End If

                ' The loop stops on the first failed element, so no element reads from a stream
                ' position that is already wrong.
                If Not lOK Then Exit For
            Next

            If lOK Then
                For i As Integer = 0 To Poutres.Count - 1
                    Poutres.Item(i).OpenResults(BinaryStream, lOK)
                    If Not lBatch Then
                        ' The beam progress is offset by the column count, so the bar continues
                        ' from where the column loop stopped.
                        UpdateProgressBar(Message, CInt(minProgress + (Poteaux.Count + i + 1) * dProgress / (nbElementsTotal)))
                        Wait_Secondes(1)
                    End If
                    If Not lOK Then Exit For
                Next
            End If

            Dim jEnTravee As Integer = 0
            If lOK Then
                ' The loop runs once per span between adjacent columns, from 0 to Poteaux.Count -
                ' 2. A frame with fewer than two columns has no spans and reads nothing here.
                For i As Integer = 0 To Poteaux.Count - 2
                    ' Only spans whose element type is PoteauFaitage have a ridge-column entry in
                    ' the stream. PoteauxFaitage is indexed by span, not by a running count.
                    If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        PoteauxFaitage(i).OpenResults(BinaryStream, lOK)
                        jEnTravee += 1
                        If Not lBatch Then
                            ' jEnTravee counts only the ridge columns actually read, so progress
                            ' advances only for those.
                            UpdateProgressBar(Message, CInt(minProgress + (Poteaux.Count + Poutres.Count + jEnTravee) * dProgress / (nbElementsTotal)))
                            Wait_Secondes(1)
                        End If
                    End If

                    If Not lOK Then Exit For
                Next
            End If

            Dim PoutreEnTravee As Integer = 0
            If lOK Then
                For i As Integer = 0 To Poteaux.Count - 2
                    ' Floor beams follow the same per-span rule. A span contributes a stream entry
                    ' only when its type is PoutrePlancher.
                    If Me.ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                        PoutresPlancher(i).OpenResults(BinaryStream, lOK)
                        PoutreEnTravee += 1
                        If Not lBatch Then
                            ' The offset uses nbPoteauxFaitage for the ridge columns before adding
                            ' the floor beams read so far.
                            UpdateProgressBar(Message, CInt(minProgress + (Poteaux.Count + Poutres.Count + Me.nbPoteauxFaitage + PoutreEnTravee) * dProgress / (nbElementsTotal)))
                            Wait_Secondes(1)
                        End If
                    End If
                    If Not lOK Then Exit For
                Next
            End If


            If lOK Then
                ' Lecture des résultats "Acrotere"
                If lAcrotere Then
                    ' The left parapet comes before the right one. The right one is read only if
                    ' the left one succeeded.
                    AcrotereGauche.OpenResults(BinaryStream, lOK)
                    If Not lBatch Then
                        UpdateProgressBar(Message, CInt(minProgress + (nbElementsTotal - 1) * dProgress / (nbElementsTotal)))
                        Wait_Secondes(1)
                    End If

                    If lOK Then
                        AcrotereDroite.OpenResults(BinaryStream, lOK)
                    End If
                    If Not lBatch Then
                        ' This last update uses nbElementsTotal / nbElementsTotal, which places
                        ' the bar at minProgress + dProgress.
                        UpdateProgressBar(Message, CInt(minProgress + (nbElementsTotal) * dProgress / (nbElementsTotal)))
                        Wait_Secondes(1)
                    End If
                End If
            End If

        Catch ex As Exception
            lOK = False
        End Try

    End Sub

#End Region

#End Region


End Class
