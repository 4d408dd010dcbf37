' Writes the critical load factor and support reaction sections of a frame's calculation note
' through the shared note helpers (AddLigneNDC, the table cell routines, SautePageNdC) and the
' line counter MyNote.nbLignes, which both routines compare against 56 to break pages.
' EditeAlphaCr scans the active ULS combinations of one frame for the smallest αcr,
' non-convergence and global imperfection. It then prints a summary and a table laid out in blocks
' of at most eight combination columns. EditeReactions_Element writes one row of a reactions
' table. When the page overflows it closes the table, starts a new page and rewrites the legend
' and headers. Through its ByRef flag lNewLine it tells the caller whether the next row opens a
' fresh table.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module Mod_NoteCalcul

    '-----------------
    'Constantes propres à ce module
    '-----------------


    ' Constante

    ' Langue

    'Détermine si la page a déjà été entamée par un autre calcul


    '--------------------------------------------------------------------------
    'Effectue la mise en page des valeurs du facteur critique de charge αcr
    '--------------------------------------------------------------------------
    Private Sub EditeAlphaCr(ByVal iPortique As Integer, ByVal Langue As String)
        '----------------------------------------------------------------------

        '----------
        'Déclaration des variables
        '----------

        'Scalaires
        Dim alphaCrMin As Double
        ' Position in CombinaisonsELU of the smallest αcr, used to print that combination's name
        ' in the summary line.
        Dim iCombiMin As Integer
        Dim lPremierAlphaCr, lAttentionAlphaCrDepasseLimite, lImperfection As Boolean
        Dim iCombi As Integer
        Dim ligneLim As Integer
        Dim NBcase As Integer

        'Objets
        Dim LangageNote As cls_LinesOfFile
        Dim inFile As String   ' Name of the file

        'Tableaux Statiques
        Dim Titre() As String
        ' Starts at -1 so the first increment gives index 0; each label then gets the next slot
        ' with ReDim Preserve.
        Dim nbTitre As Integer = -1
        Dim Objet As Cls_Portique

        'Tableaux dynamiques
        Dim WTab2() As Integer

        'Variables Index
        Dim index As Integer
        Dim iDebut As Integer
        Dim iCol As Integer
        Dim i, ii As Double

        '----------
        'Libellés utilisés 
        '----------

        'Titre
        nbTitre = nbTitre + 1
        ' The English texts are defaults, replaced below by the language file entries when those
        ' can be read.
        ReDim Titre(nbTitre)
        Titre(0) = "Critical load factors"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(1) = "Critical load factors and Mean rotations of columns"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(2) = "Comb."
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(3) = "2nd order analysis"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(4) = "Global imperfection"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(5) = "Minimum critical load factor"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(6) = "Mean rotation of columns (1st order analysis without imperfection)"
        nbTitre = nbTitre + 1
        ReDim Preserve Titre(nbTitre)
        Titre(7) = "The calculation of # does not converge"


        ' Read language file
        inFile = GetNoteLNGFromLangue(Langue)
        ' Opens the language file at the #NDCALPHACR section; CreationBloc fills the shared Bloc
        ' with the labels keyed by name.
        LangageNote = New cls_LinesOfFile(inFile, "#NDCALPHACR") 'Ouverture du fichier langue  
        LangageNote.CreationBloc(Bloc)
        ' A missing key raises an exception. The labels already assigned keep their translation
        ' and the rest keep their English default, so the note is still written.
        Try
            Titre(0) = Bloc.Item("ALPHACR")
            Titre(1) = Bloc.Item("TABLE")
            Titre(2) = Bloc.Item("COMB")
            Titre(3) = Bloc.Item("SECONDORDER")
            Titre(4) = Bloc.Item("IMPERFECTION")
            Titre(5) = Bloc.Item("ALPHACRMIN")
            Titre(6) = Bloc.Item("PHIM")
            Titre(7) = Bloc.Item("CONVERGE")
        Catch ex As Exception
            MsgBox("Error in reading the language file " & inFile, MsgBoxStyle.Critical)
        End Try

        Objet = MyBatiment.Portiques(iPortique)

        ' With no ULS combination nothing is written, and lSautePage is left unchanged.
        If Objet.nbCombinaisonsELU > 0 Then 'Si des suivis existent

            NBcase = Objet.nbCombinaisonsELU

            'Saute une page si nécessaire
            If lSautePage Then
                ' lSautePage is True once an earlier section has written on the page. Setting it
                ' afterwards makes the next section start on a new page.
                SautePageNdC()
            End If
            lSautePage = True
            'Titre
            AddTitreNdC(2, Titre(0))

            SauteLigneNdC() 'Saute une ligne 

            ' Propriétés de Alpha Cr pour chaque combinaison
            '-----------------------------------------------

            lPremierAlphaCr = True 'Flag du premier Alpha Cr au moyen duquel rechercher l'alpha critique minimal
            lImperfection = False 'Détermine si les imperfections globales ont été prises en compte et doivent apparaître en bas de page
            lAttentionAlphaCrDepasseLimite = False  'Détermine si une valeur de l'alpha cr n'a pas convergé
            For iCombi = 0 To Objet.CombinaisonsELU.Count - 1
                If Objet.CombinaisonsELU(iCombi).lActive Then
                    'Identification du alphacrmin
                    If lPremierAlphaCr OrElse Objet.CombinaisonsELU(iCombi).AlphaCr < alphaCrMin Then
                        alphaCrMin = Objet.CombinaisonsELU(iCombi).AlphaCr
                        iCombiMin = iCombi
                        lPremierAlphaCr = False
                    End If
                    ' Si la valeur de l'alpha cr n'a pas convergé et est inférieure à la limite, on fait noter que la valeur de alpha cr n'a pas convergé. 
                    If Objet.CombinaisonsELU(iCombi).lAlphaCrConverge = False AndAlso IsSmaller(Objet.CombinaisonsELU(iCombi).AlphaCr, ALPHACRLIM) Then lAttentionAlphaCrDepasseLimite = True
                    If Objet.CombinaisonsELU(iCombi).lImperfection Then lImperfection = True
                End If
            Next iCombi

            ' A minimum above ALPHACRLIM is not shown as a number, only as "> limit" without a
            ' combination name.
            If IsSmallerOrEqual(alphaCrMin, ALPHACRLIM) Then
                AddLigneNDC(TABW3 & Titre(5) & " :\T50\Sa\s\-cr,min\= = " & Format(alphaCrMin, "0.00") & " (" & Titre(2) & " " & Mots(10) & Format(Objet.CombinaisonsELU(iCombiMin).iName, "000") & ")")
            Else
                AddLigneNDC(TABW3 & Titre(5) & " :\T50\Sa\s\-cr,min\= > " & ALPHACRLIM)
            End If
            If lImperfection Then
                SauteLigneNdC()
                ' The imperfection is printed as H divided by the rounded inverse of PhiEC3; for
                ' example, PhiEC3 = 0.005 prints "H / 200".
                AddLigneNDC(TABW3 & Titre(4) & " (5.3.2.3.a - EN 1993-1-1) :\T50H / " & Format(1 / Objet.PhiEC3, "0"))
            End If
            SauteLigneNdC()

            ' Index 0 is never used. Index 1 is the 20-wide row label column and indexes 2 to 9
            ' are the eight 8-wide combination columns.
            WTab2 = {0, 20, 8, 8, 8, 8, 8, 8, 8, 8}
            'Largeur du tableau
            For iCol = 1 To UBound(WTab2)
                ligneLim = ligneLim + WTab2(iCol)
            Next
            'Titre du tableau
            AddLegendeTableau(50, Titre(1), False) 'Écriture de la légende

            iDebut = 0
            index = 0

            ' Each ii pass prints one table of up to eight combinations. For example, NBcase = 19
            ' gives Ceiling(2.375) = 3 tables of 8, 8 and 3 columns.
            For ii = 0 To Ceiling(NBcase / 8) - 1

                'Saute une page si nécessaire
                If MyNote.nbLignes + 3 > 56 Then SautePageNdC()

                'Largeur du tableau
                ligneLim = 0
                ' Width of this block: the label column plus one column per combination. For
                ' example, 3 combinations give 20 + 3×8 = 44, so the table starts at column 50 -
                ' 22 = 28 and is centred on 50.
                For i = 1 To Min(NBcase - ii * 8, 8) + 1
                    ligneLim = ligneLim + WTab2(i)
                Next i

                AddLigneNDC("\TABLEAU " & Format(50 - CInt(ligneLim / 2), "00")) 'Ecriture de la commande

                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNEENTETETABLE) 'Saute une ligne

                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G" & Titre(2) & "\g")

                ' Every row restarts from iDebut and skips inactive combinations, so all rows of a
                ' block line up on the same combinations. The loops require at least NBcase active
                ' entries in CombinaisonsELU.
                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1
                    Do While Not Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop
                    AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Mots(10) & Format(Objet.CombinaisonsELU(index).iName, "000"))
                    index = index + 1
                Next i
                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNETABLE)
                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G\Sa\s\-cr\=\g")

                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1

                    Do Until Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop

                    ' αcr is only given for non-seismic combinations; seismic ones show "-".
                    ' Values above ALPHACRLIM print as ">limit", and a trailing "*" marks a value
                    ' that did not converge.
                    If Objet.CombinaisonsELU(index).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                        If Objet.CombinaisonsELU(index).lAlphaCrConverge = True Then
                            If IsSmallerOrEqual(Objet.CombinaisonsELU(index).AlphaCr, ALPHACRLIM) Then
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Format(Objet.CombinaisonsELU(index).AlphaCr, "0.00"))
                            Else
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, ">" & ALPHACRLIM)
                            End If
                        Else
                            If IsSmallerOrEqual(Objet.CombinaisonsELU(index).AlphaCr, ALPHACRLIM) Then
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Format(Objet.CombinaisonsELU(index).AlphaCr, "0.00") & "*")
                            Else
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, ">" & ALPHACRLIM & "*")
                            End If
                        End If
                    Else
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, "-")
                    End If

                    index = index + 1

                Next i

                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNETABLE)
                ' The mean rotation is multiplied by 1000 to match the "x 10³" in the row label,
                ' so 0.00245 prints as 2.45.
                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G\Sf\s\-m\=\g x 10\+3\=")
                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1
                    Do Until Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop
                    If Objet.CombinaisonsELU(index).TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Format(Objet.CombinaisonsELU(index).PhiM * 1000, "0.00"))
                    Else
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, "-")
                    End If
                    index = index + 1
                Next i

                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNETABLE)
                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G\Sq\s\g")
                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1
                    Do Until Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop
                    ' θ is the reverse case: only seismic combinations get a value, computed as
                    ' 1/αcr. For example, αcr = 12.5 gives 0.080, and above ALPHACRLIM the cell
                    ' shows "<" followed by 1/ALPHACRLIM.
                    If Objet.CombinaisonsELU(index).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                        If Objet.CombinaisonsELU(index).lAlphaCrConverge Then
                            If IsSmallerOrEqual(Objet.CombinaisonsELU(index).AlphaCr, ALPHACRLIM) Then
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Format(1 / Objet.CombinaisonsELU(index).AlphaCr, "0.000"))
                            Else
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, "<" & 1 / ALPHACRLIM)
                            End If
                        Else
                            If IsSmallerOrEqual(Objet.CombinaisonsELU(index).AlphaCr, ALPHACRLIM) Then
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Format(1 / Objet.CombinaisonsELU(index).AlphaCr, "0.000") & "*")
                            Else
                                AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, "<" & 1 / ALPHACRLIM & "*")
                            End If
                        End If
                    Else
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, "-")
                    End If
                    index = index + 1
                Next i

                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNETABLE)
                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G" & Titre(3) & "\g")
                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1
                    Do Until Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop
                    ' Mots(7) or Mots(8) is written depending on whether the combination uses a
                    ' second order analysis.
                    If Objet.CombinaisonsELU(index).TypeAnalyse = Enu_TypeAnalyses.SecondOrder Then
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Mots(7))
                    Else
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Mots(8))
                    End If
                    index = index + 1
                Next i

                InitLigneTableauNdC(1 + Min(NBcase - ii * 8, 8), HLIGNETABLE)
                AddCellFondTableauNdC(WTab2(1), 15, PositionTexteInCell.Centre, "\G" & Titre(4) & "\g")
                index = iDebut
                For i = 0 To Min(NBcase - ii * 8, 8) - 1
                    Do Until Objet.CombinaisonsELU(index).lActive
                        index = index + 1
                    Loop
                    If Objet.CombinaisonsELU(index).lImperfection Then
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Mots(7))
                    Else
                        AddCellTableauNdC(WTab2(2 + i), 15, PositionTexteInCell.Centre, Mots(8))
                    End If
                    index = index + 1
                Next i

                ' The next block continues after the last combination used in this one, including
                ' any inactive entries skipped on the way.
                iDebut = index
                FinTableauNdC()

            Next ii


            SauteLigneNdC() 'Saute une ligne    
            AddLigneNDC("\TW3" & "\I" & Mots(5) & "\i: \Sf\s\-m\= - " & Titre(6))
            ' The footnote explaining "*" is only added when a non-converged αcr below the limit
            ' was found. The "#" in the translated text is replaced by the αcr symbol.
            If lAttentionAlphaCrDepasseLimite Then AddLigneNDC("\T20\+(*)\= " & Titre(7).Replace("#", "\Sa\s\-cr\="))

        End If

        Objet = Nothing

    End Sub

    ''' <summary>
    ''' Writes one support row (case name, support, horizontal and vertical reactions, moment) into
    ''' a table already opened by the caller. It reopens the table on a new page when the note
    ''' passes 56 lines.
    ''' </summary>
    Private Sub EditeReactions_Element(ByVal iPortique As Integer, ByVal wTab2() As Integer, ByVal R() As Double, ByVal CaseName As String, ByVal SautCond1 As Boolean, ByVal SautCond2 As Boolean, ByVal nbAppui As Integer, ByVal Legende As String, ByVal str_Case As String, ByVal str_Support As String, ByRef lNewLine As Boolean)

        '-----------------
        'Déclaration des variables
        '-----------------
        Dim i As Integer
        Dim ligneLim As Integer

        '-----------------
        'Code 
        '-----------------

        'Largeur du tableau
        ligneLim = 0
        ' The full width of the five columns, needed only to centre the table again after a page
        ' break.
        For i = 1 To UBound(wTab2)
            ligneLim = ligneLim + wTab2(i)
        Next i

        ' The first row after a new case or a page break carries the case name and resets the
        ' flag. Later rows leave the first cell blank. The style code passed with the cell differs
        ' between the overflow-or-both-conditions case and the normal case.
        If lNewLine Then

            lNewLine = False
            If MyNote.nbLignes > 56 OrElse (SautCond1 AndAlso SautCond2) Then

                AddCellTableauNdC(wTab2(1), 15, PositionTexteInCell.Centre, CaseName)

            Else

                AddCellTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, CaseName)

            End If

        Else

            If MyNote.nbLignes > 56 OrElse (SautCond1 AndAlso SautCond2) Then

                AddCellTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)

            Else

                AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)

            End If

        End If

        ' Supports are labelled "S" followed by their number.
        AddCellTableauNdC(wTab2(2), 15, PositionTexteInCell.Centre, "S" & nbAppui)

        ' R(1) to R(3) are divided by 1000 to match the kN and kN.m units printed in the header;
        ' R(0) is not read.
        AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(R(1) / 1000, enu_TypeVariable.SansDimension, False))
        AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(R(2) / 1000, enu_TypeVariable.SansDimension, False))
        AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(R(3) / 1000, enu_TypeVariable.SansDimension, False))

        ' An overflow only triggers a break when SautCond1 is False. lNewLine is set so the
        ' caller's next row repeats the case name at the top of the new table.
        If MyNote.nbLignes > 56 AndAlso Not SautCond1 Then
            lNewLine = True
            FinTableauNdC()
            'Saut de page 
            SautePageNdC()
            ' A second break is taken if fewer than five lines remain after the first break, which
            ' keeps the legend and headers together.
            If MyNote.nbLignes + 5 > 56 Then SautePageNdC() 'Saut de page dans le cadre du traitement de la suite du tableau

            AddLegendeTableau(50, Legende, True)
            ' Centres the reopened table on column 50. For example, a total width of 60 gives a
            ' start column of 20.
            AddLigneNDC("\TABLEAU " & Format(50 - ligneLim / 2, "00")) 'Ecriture de la commande

            ' Three header rows follow: an empty top row, the column titles, and a units row with
            ' kN, kN and kN.m under the reaction columns.
            InitLigneTableauNdC(5, HLIGNETABLE) 'Saute une ligne
            AddCellFondTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(3), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(4), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(5), 7, PositionTexteInCell.Centre, String.Empty)

            InitLigneTableauNdC(5, HLIGNETABLE) 'Saute une ligne
            AddCellFondTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, "\G" & str_Case & "\g")
            AddCellFondTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, "\G" & str_Support & "\g")
            AddCellFondTableauNdC(wTab2(3), 5, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
            AddCellFondTableauNdC(wTab2(4), 5, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
            AddCellFondTableauNdC(wTab2(5), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

            'Unités
            InitLigneTableauNdC(5, HLIGNETABLE) 'Saute une ligne
            AddCellFondTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(3), 13, PositionTexteInCell.Centre, "\IkN\i")
            AddCellFondTableauNdC(wTab2(4), 13, PositionTexteInCell.Centre, "\IkN\i")
            AddCellFondTableauNdC(wTab2(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")
        End If

    End Sub

End Module
