' Writes one portal frame's data into a save file. Combinations and report-sheet settings go out
' as "KEY = value" text lines appended to a shared list; finite-element and element results go out
' through a BinaryWriter. The binary writers pass one lOK flag along and stop writing at the first
' failure. In the binary stream, what is written later depends on flags and active sets written
' earlier, so a reader has to follow the same order and the same conditions.
Imports System.IO
Imports CTICM_Modal2D_Net

Partial Public Class Cls_Portique

    'Effets du 1er ordre
    'Effets du 2er ordre


    Sub SavePortique_Combinaisons(ByVal iPortique As Integer, ByRef Lines As List(Of String))

        ' Writes the ULS block and then the SLS block in the same layout. Each block has a header
        ' carrying the 1-based frame number, a count, NAME/COEF lines for user-defined
        ' combinations, an ACTIVE line and a blank separator line.
        Dim sLine As String
        Dim i As Integer
        Dim j As Integer

        '----------
        'ULS
        '----------

        Lines.Add("#PORTALFRAME " & (iPortique + 1) & " ULS COMBINATIONS")
        ' The count includes automatic combinations, and every index written is the combination's
        ' 1-based position in the full list, so the numbering of NAME/COEF lines can have gaps.
        Lines.Add("NBULSCOMBINATIONS    = " & CombinaisonsELU.Count)
        For i = 0 To CombinaisonsELU.Count - 1

            With CombinaisonsELU(i)

                ' Automatic combinations get no NAME or COEF line. For example, with three
                ' combinations where the first is automatic, only "ULS 2 ..." and "ULS 3 ..."
                ' lines appear, yet NBULSCOMBINATIONS is 3.
                If Not .lAutoCombination Then

                    Lines.Add("ULS " & i + 1 & " NAME           = " & .iName)

                    sLine = String.Empty
                    ' Each coefficient is prefixed with a space, so coefficients 1.35 and 1.5 give
                    ' "COEF           = 1.35 1.5". An empty array has upper bound -1, which skips
                    ' the loop and leaves the line ending at "=".
                    For j = 0 To .Coefficients.GetUpperBound(0)
                        sLine = sLine & " " & .Coefficients(j)
                    Next

                    Lines.Add("ULS " & i + 1 & " COEF           =" & sLine)

                End If

            End With

        Next

        ' Automatic combinations count here too. If only the second and third are active, the line
        ' reads "ULS ACTIVE       = 2 3", and with none active it ends at "=".
        sLine = "ULS ACTIVE       ="
        For i = 0 To CombinaisonsELU.Count - 1
            If CombinaisonsELU(i).lActive Then sLine = sLine & " " & (i + 1)
        Next
        Lines.Add(sLine)

        Lines.Add(String.Empty)

        '----------
        'SLS
        '----------

        Lines.Add("#PORTALFRAME " & (iPortique + 1) & " SLS COMBINATIONS")
        ' Same layout as the ULS block, built from CombinaisonsELS.
        Lines.Add("NBSLSCOMBINATIONS    = " & CombinaisonsELS.Count)
        For i = 0 To CombinaisonsELS.Count - 1

            With CombinaisonsELS(i)

                If Not .lAutoCombination Then

                    Lines.Add("SLS " & i + 1 & " NAME           = " & .iName)

                    sLine = String.Empty
                    For j = 0 To .Coefficients.GetUpperBound(0)
                        sLine = sLine & " " & .Coefficients(j)
                    Next

                    Lines.Add("SLS " & i + 1 & " COEF           =" & sLine)

                End If

            End With

        Next

        sLine = "SLS ACTIVE       ="
        For i = 0 To CombinaisonsELS.Count - 1
            If CombinaisonsELS(i).lActive Then sLine = sLine & " " & (i + 1)
        Next

        Lines.Add(sLine)

        Lines.Add(String.Empty)

    End Sub

    Sub SavePortique_NoteCalculPerso(ByVal iPortique As Integer, ByRef Lines As List(Of String))

        ' Writes the report-sheet choices as one 0/1 line per section flag. Display lists of load
        ' cases, combinations and selected elements are written in between, as space-separated
        ' 1-based indices.
        Dim i As Integer
        Dim sLine As String

        sLine = String.Empty

        Lines.Add("#PORTALFRAME " & (iPortique + 1) & " SHEET")
        ' In VB, CInt(True) is -1, so negating it writes 1 for True and 0 for False.
        Lines.Add("BUILDING        = " & -CInt(NoteCalculPerso.lBuilding))
        Lines.Add("PARAMETERS      = " & -CInt(NoteCalculPerso.lParameters))
        Lines.Add("PORTALFRAME     = " & -CInt(NoteCalculPerso.lPortalFrame))
        Lines.Add("PSECTIONS       = " & -CInt(NoteCalculPerso.lPortalFrame_Sections))
        Lines.Add("PHAUNCHES       = " & -CInt(NoteCalculPerso.lPortalFrame_Haunches))
        Lines.Add("PSUPPORTS       = " & -CInt(NoteCalculPerso.lPortalFrame_Supports))
        Lines.Add("PRESTRAINTS     = " & -CInt(NoteCalculPerso.lPortalFrame_Restraints))
        Lines.Add("PLOADS          = " & -CInt(NoteCalculPerso.lPortalFrame_Loads))
        Lines.Add("PLCASES         = " & -CInt(NoteCalculPerso.lPortalFrame_LoadCases))
        Lines.Add("PULS            = " & -CInt(NoteCalculPerso.lPortalFrame_ULS))
        Lines.Add("PSLS            = " & -CInt(NoteCalculPerso.lPortalFrame_SLS))
        Lines.Add("PFEMODEL        = " & -CInt(NoteCalculPerso.lPortalFrame_FEModel))
        Lines.Add("ANALYSIS        = " & -CInt(NoteCalculPerso.lAnalysisResults))
        Lines.Add("MODAL           = " & -CInt(NoteCalculPerso.lModalAnalysis))
        Lines.Add("CRITICAL        = " & -CInt(NoteCalculPerso.lCriticalFactors))
        Lines.Add("REACTIONS       = " & -CInt(NoteCalculPerso.lReactions))
        Lines.Add("RLOADCASES      = " & -CInt(NoteCalculPerso.lReactions_LoadCases))
        Lines.Add("RULS            = " & -CInt(NoteCalculPerso.lReactions_ULS))
        Lines.Add("RSLS            = " & -CInt(NoteCalculPerso.lReactions_SLS))
        Lines.Add("RONLY           = " & -CInt(NoteCalculPerso.lOnlyMaxValues))
        Lines.Add("DISP            = " & -CInt(NoteCalculPerso.lDisplacements))
        Lines.Add("DLOADCASES      = " & -CInt(NoteCalculPerso.lDisplacements_LoadCases))
        Lines.Add("DULS            = " & -CInt(NoteCalculPerso.lDisplacements_ULS))
        Lines.Add("DSLS            = " & -CInt(NoteCalculPerso.lDisplacements_SLS))
        Lines.Add("FORCES          = " & -CInt(NoteCalculPerso.lInternalForces))
        Lines.Add("FLOADCASES      = " & -CInt(NoteCalculPerso.lInternalForces_LoadCases))
        Lines.Add("FULS            = " & -CInt(NoteCalculPerso.lInternalForces_ULS))
        Lines.Add("FSLS            = " & -CInt(NoteCalculPerso.lInternalForces_SLS))

        sLine = "CASE DISPLAY     ="
        ' Only items with lDisplayResults set are listed. Each list covers the whole collection,
        ' automatic combinations included, so its indices match the ACTIVE lines.
        For i = 0 To CasCharges.Count - 1
            If CasCharges(i).lDisplayResults Then sLine = sLine & " " & (i + 1)
        Next
        Lines.Add(sLine)

        sLine = "ULS DISPLAY      ="
        For i = 0 To CombinaisonsELU.Count - 1
            If CombinaisonsELU(i).lDisplayResults Then sLine = sLine & " " & (i + 1)
        Next
        Lines.Add(sLine)

        sLine = "SLS DISPLAY      ="
        For i = 0 To CombinaisonsELS.Count - 1
            If CombinaisonsELS(i).lDisplayResults Then sLine = sLine & " " & (i + 1)
        Next
        Lines.Add(sLine)

        Lines.Add("VRESULTS        = " & -CInt(NoteCalculPerso.lVerificationResults))
        Lines.Add("VULS            = " & -CInt(NoteCalculPerso.lVerification_ULS))

        sLine = "ELEMENTS         ="
        ' ELEMENTS sits between VULS and VSLS, so a reader must expect it there. An empty array
        ' (upper bound -1) writes the bare "ELEMENTS         =".
        For i = 0 To ElementsSelectionnes.GetUpperBound(0)
            If ElementsSelectionnes(i).lSelected Then sLine = sLine & " " & (i + 1)
        Next
        Lines.Add(sLine)

        Lines.Add("VSLS            = " & -CInt(NoteCalculPerso.lVerification_SLS))

        Lines.Add(String.Empty)

    End Sub

    Sub SavePortique_ResultsEF(ByVal BinaryStream As BinaryWriter, _
                               ByRef lOK As Boolean)

        ' Writes the first-order results, then per-combination critical factors and three flags,
        ' then only the optional result blocks those flags call for. Every step runs only while
        ' lOK is still True.
        Dim i As Integer

        'Résultats du calcul du 1er ordre
        '--------------------------------

        ResultatsEF_1erOrdre.SaveResultsFE(BinaryStream, lOK)
        ' SaveResultsFE sets lOK itself. After it fails, no other write in this method takes
        ' place.
        If lOK Then

            Try

                'Taux Cr des combinaisons ELU
                For i = 0 To CombinaisonsELU.Count - 1
                    ' Only active ULS combinations write this triple, so a reader needs the ACTIVE
                    ' list from the text section to know how many triples follow.
                    If CombinaisonsELU(i).lActive Then
                        BinaryStream.Write(CombinaisonsELU(i).AlphaCr)
                        BinaryStream.Write(CombinaisonsELU(i).lAlphaCrConverge)
                        BinaryStream.Write(CombinaisonsELU(i).PhiM)
                    End If
                Next

                ' All three flags are written before any optional block, so a reader can decide
                ' from them which blocks follow.
                BinaryStream.Write(l1erOrdre_AvecPhi)

                'Résultats du calcul à l'ordre 2
                '-------------------------------

                BinaryStream.Write(l2ndOrdre_SansPhi)
                BinaryStream.Write(l2ndOrdre_AvecPhi)

            Catch ex As Exception
                ' A failed write is reported only through lOK, and because lOK is False the blocks
                ' below are not written.
                lOK = False
            End Try

        End If

        ' Blocks follow in a fixed order: first order +Phi, first order -Phi, second order, second
        ' order +Phi, second order -Phi. Each is present only if its flag is True.
        If lOK AndAlso l1erOrdre_AvecPhi Then ResultatsEF_1erOrdre_PlusPhi.SaveResultsFE(BinaryStream, lOK)
        If lOK AndAlso l1erOrdre_AvecPhi Then ResultatsEF_1erOrdre_MoinsPhi.SaveResultsFE(BinaryStream, lOK)

        If lOK AndAlso l2ndOrdre_SansPhi Then ResultatsEF_2ndOrdre.SaveResultsFE(BinaryStream, lOK)
        If lOK AndAlso l2ndOrdre_AvecPhi Then ResultatsEF_2ndOrdre_PlusPhi.SaveResultsFE(BinaryStream, lOK)
        If lOK AndAlso l2ndOrdre_AvecPhi Then ResultatsEF_2ndOrdre_MoinsPhi.SaveResultsFE(BinaryStream, lOK)

    End Sub

    Sub SavePortique_ResultsEL(ByVal BinaryStream As BinaryWriter, ByVal lAcrotere As Boolean, ByRef lOK As Boolean)

        ' Writes element results in a fixed order: all columns, all beams, then ridge posts and
        ' floor beams at their positions, then both parapets if asked. It stops at the first
        ' SaveResults that clears lOK.
        Dim iElement As Integer

        For iElement = 0 To Poteaux.Count - 1
            Call Poteaux(iElement).SaveResults(BinaryStream, Me, lOK)
            If Not lOK Then Exit For
        Next

        If lOK Then
            For iElement = 0 To Poutres.Count - 1
                Call Poutres(iElement).SaveResults(BinaryStream, Me, lOK)
                If Not lOK Then Exit For
            Next
        End If

        If lOK Then
            ' Positions run from 0 to one fewer than the column count, so 4 columns check
            ' positions 0 to 2. Only positions whose ElementEnTravee matches write anything, so a
            ' reader must replay the same test.
            For iElement = 0 To Poteaux.Count - 2
                If ElementEnTravee(iElement) = enu_ElementEnTravee.PoteauFaitage Then
                    Call PoteauxFaitage(iElement).SaveResults(BinaryStream, Me, lOK)
                End If
                If Not lOK Then Exit For
            Next
        End If

        If lOK Then
            For iElement = 0 To Poteaux.Count - 2
                If ElementEnTravee(iElement) = enu_ElementEnTravee.PoutrePlancher Then
                    Call PoutresPlancher(iElement).SaveResults(BinaryStream, Me, lOK)
                End If
                If Not lOK Then Exit For
            Next
        End If

        ' The left parapet is written before the right one, and the right one is written only if
        ' the left one succeeded.
        If lAcrotere Then
            If lOK Then
                Call AcrotereGauche.SaveResults(BinaryStream, Me, lOK)
                If lOK Then Call AcrotereDroite.SaveResults(BinaryStream, Me, lOK)
            End If
        End If

    End Sub

End Class
