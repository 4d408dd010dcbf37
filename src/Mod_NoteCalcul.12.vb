' Writes the finite-element model section of a calculation note for one frame (portique) of
' MyBatiment, through the module's NdC output helpers. It first builds the headings, using English
' defaults that are replaced by text from the language file's "#NDCFEMODELLING" block. It then
' writes the section title, a node-numbering image with a node table, an element-numbering image
' with an element table, and the calculation parameters. Every table row begins with
' InitLigneTableauNdC and is followed by its cells. Pagination depends on MyNote.nbLignes against
' a 56-line limit: a table that overflows is closed, a new page is started, and the legend and
' three header rows are written again before the rows continue.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Collections.Generic
Imports Microsoft.Win32

Partial Module Mod_NoteCalcul

#Region "Déclarations"
	'Const tabulation

	'Objets globaux pour le fichier des textes



#End Region

#Region "Edition du Modèle EF"
    ''' <summary>
    ''' Emits the whole section for the frame at index iPortique, taking its headings from the text
    ''' file for Langue. It reads node and bar data from that frame's ModeleEF and the global
    ''' parameters from MyBatiment.Parameters. It returns nothing; all output goes into the note
    ''' through the NdC helper calls.
    ''' </summary>
    Private Sub EditeModeleEF(ByVal iPortique As Integer, ByVal Langue As String)

		' Ensembles holds the table column widths, with index 0 unused and set to 0. Largeur is
		' the sum of widths 1..n and is used to centre the table. i, j, k and l are separate loop
		' counters for the width sums and the row loops.
		Dim i, j, k, l As Integer, Ensembles() As Integer, Largeur As Integer
		Dim Titres() As String
		Dim nbTitres As Integer, filename As String
		Dim fs As cls_LinesOfFile

		' Starting at -1 makes the first increment give index 0, so each following ReDim Preserve
		' grows Titres by one slot and Titres(n) matches nbTitres.
		nbTitres = -1

		'***********************************************
		' REMPLISSAGE DU TABLEAU DES TITRES
		'***********************************************
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		' These English strings are only fallbacks, and each is overwritten below when its key is
		' found in the language block.
		Titres(0) = "Finite Element Modelling"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(1) = "Numbering of nodes"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(2) = "Numbering of elements"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(3) = "Coordinates of nodes - Stiffness of support nodes"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(4) = "Properties of bar elements"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(5) = "No."
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(6) = "Element"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(7) = "Node"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(8) = "Origin"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(9) = "End"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(10) = "Area"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(11) = "Inertia"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(12) = "Spring"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(13) = "Rotation"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(14) = "Fixed"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(15) = "Continue"
		nbTitres = nbTitres + 1
		ReDim Preserve Titres(nbTitres)
		Titres(16) = "Calculation parameters"
        nbTitres = nbTitres + 1
        ReDim Preserve Titres(nbTitres)
        Titres(17) = "Number max of iterations"
        nbTitres = nbTitres + 1
        ReDim Preserve Titres(nbTitres)
        Titres(18) = "Calculation tolerance"
        nbTitres = nbTitres + 1
        ReDim Preserve Titres(nbTitres)
        Titres(19) = "Number of sections"

        '************************************************
        ' RECUPERATION DU FICHIER DES TEXTES
        '************************************************
        filename = GetNoteLNGFromLangue(Langue)
        ' Opens the language file named for Langue and selects the "#NDCFEMODELLING" block, whose
        ' key/value lines fill Bloc in the next call.
        fs = New cls_LinesOfFile(filename, "#NDCFEMODELLING")
        ' creation du bloc des textes
        fs.CreationBloc(Bloc)

        ' remise en place des éléments du tableau avec ceux du fichier des textes
        Try
            ' Assignments run in order, so if one key lookup throws, the titles before it already
            ' hold the language text and the rest keep their English defaults.
            Titres(0) = Bloc.Item("TITLE")
            Titres(1) = Bloc.Item("NODENO")
            Titres(2) = Bloc.Item("ELEMENTNO")
            Titres(3) = Bloc.Item("COORDINATES")
            Titres(4) = Bloc.Item("ELEMENTSPRO")
            Titres(5) = Bloc.Item("NO")
            Titres(6) = Bloc.Item("ELEMENT")
            Titres(7) = Bloc.Item("NODE")
            Titres(8) = Bloc.Item("ORIGIN")
            Titres(9) = Bloc.Item("EXTREME")
            Titres(10) = Bloc.Item("AREA")
            Titres(11) = Bloc.Item("INERTIA")
            Titres(12) = Bloc.Item("SPRING")
            Titres(13) = Bloc.Item("ROTATION")
            Titres(14) = Bloc.Item("FIXED")
            Titres(15) = Bloc.Item("CONTINUE")
            Titres(16) = Bloc.Item("PARAMETERS")
            Titres(17) = Bloc.Item("NBITERMAX")
            Titres(18) = Bloc.Item("TOLERANCE")
            Titres(19) = Bloc.Item("NBSECTIONS")
        Catch ex As Exception
            ' The error is only reported; the method goes on and writes the note with the mix of
            ' translated and default titles described above.
            MsgBox("Error in reading the language file " & filename, MsgBoxStyle.Critical)
        End Try

		'***********************************************
		' TITRE
		'***********************************************

		AddTitreNdC(2, Titres(0))
        ' The blank line separates the section title from the node-numbering image.
        SauteLigneNdC()

        '***********************************************
        '  NUMEROTATION DES NOEUDS
        '***********************************************
        AddImageNdC("NODENO", (80), (20), True, Titres(1), CStr(iPortique))

        ' The blank line separates the image from the node table that follows.
        SauteLigneNdC()

        '***********************************************
        '  Liste des noeuds du modele EF
        '***********************************************
        ReDim Ensembles(6)

        ' Six columns: number, Y, Z, spring Y, spring Z and rotational spring. Width sum
        ' 6+8+8+10+10+10 = 52.
        Ensembles(0) = 0
        Ensembles(1) = 6
        Ensembles(2) = 8
        Ensembles(3) = 8
        Ensembles(4) = 10
        Ensembles(5) = 10
        Ensembles(6) = 10

        Largeur = 0
        ' Sums only indices 1..6, so the zero at index 0 does not count.
        For i = 1 To Ensembles.GetUpperBound(0)
            Largeur = Largeur + Ensembles(i)
        Next i

        If (MyNote.nbLignes + 5 > 56) Then
            SautePageNdC()
        End If

        AddLegendeTableau(50, Titres(3) & ".", False)
        ' The table's left offset is 50 minus half its width, which centres it on position 50; for
        ' width 52 this is 50 - 26 = 24, written as "24".
        AddLigneNDC("\TABLEAU " & Format(50 - CInt(Largeur / 2), "00"))

        ' First header row: only the last column has a label, "Spring", so that column reads
        ' "Spring / Rotation" over the next row.
        InitLigneTableauNdC(6, HLIGNETABLE)
        AddCellFondTableauNdC(Ensembles(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(6), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")

        InitLigneTableauNdC(6, HLIGNETABLE)
        ' Second header row: column names, where the spring columns combine Titres(12) with the
        ' axis letter.
        AddCellFondTableauNdC(Ensembles(1), 5, PositionTexteInCell.Centre, "\G" & Titres(5) & "\g")
        AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\GY\g")
        AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\GZ\g")
        AddCellFondTableauNdC(Ensembles(4), 5, PositionTexteInCell.Centre, "\G" & Titres(12) & " Y\g")
        AddCellFondTableauNdC(Ensembles(5), 5, PositionTexteInCell.Centre, "\G" & Titres(12) & " Z\g")
        AddCellFondTableauNdC(Ensembles(6), 5, PositionTexteInCell.Centre, "\G" & Titres(13) & "\g")
        InitLigneTableauNdC(6, HLIGNETABLE)
        ' Third header row: "Node" under "No." and the unit of each column.
        AddCellFondTableauNdC(Ensembles(1), 13, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
        AddCellFondTableauNdC(Ensembles(2), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(Ensembles(3), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(Ensembles(4), 13, PositionTexteInCell.Centre, "\IkN/m\i")
        AddCellFondTableauNdC(Ensembles(5), 13, PositionTexteInCell.Centre, "\IkN/m\i")
        AddCellFondTableauNdC(Ensembles(6), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")

        With MyBatiment.Portiques.Item(iPortique).ModeleEF
            ' One row per node, numbered from 1. When nbNodes is 0, the table contains only its
            ' header rows.
            For j = 1 To .nbNodes

                InitLigneTableauNdC(6, HLIGNETABLE)
                AddCellTableauNdC(Ensembles(1), 15, PositionTexteInCell.Centre, j)
                ' NOEUDS.X goes in the Y column and NOEUDS.Y in the Z column, each multiplied by
                ' 1000 to match the mm heading, so 2.5 prints as 2500.
                AddCellTableauNdC(Ensembles(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(.NOEUDS.X(j) * 1000, enu_TypeVariable.SansDimension, False))
                AddCellTableauNdC(Ensembles(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(.NOEUDS.Y(j) * 1000, enu_TypeVariable.SansDimension, False))
                ' A RESN value of -1 marks a blocked direction: adding 1 and comparing to 0 with
                ' IsEqual tests for -1, and the cell shows the "Fixed" text instead of a
                ' stiffness.
                If IsEqual(.NOEUDS.RESN(1, j) + 1.0#, 0.0#) Then
                    AddCellTableauNdC(Ensembles(4), 15, PositionTexteInCell.Centre, Titres(14))
                Else
                    ' Other values are divided by 1000 to match the kN/m heading, so 25000 prints
                    ' as 25.
                    AddCellTableauNdC(Ensembles(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(.NOEUDS.RESN(1, j) / 1000, enu_TypeVariable.SansDimension, False))
                End If
                ' Same -1 test for the second spring direction, in the Z column.
                If IsEqual(.NOEUDS.RESN(2, j) + 1.0#, 0.0#) Then
                    AddCellTableauNdC(Ensembles(5), 15, PositionTexteInCell.Centre, Titres(14))
                Else
                    AddCellTableauNdC(Ensembles(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(.NOEUDS.RESN(2, j) / 1000, enu_TypeVariable.SansDimension, False))
                End If
                ' Same test for the rotational restraint, whose value is shown in kN.m/rad.
                If IsEqual(.NOEUDS.RESN(3, j) + 1.0#, 0.0#) Then
                    AddCellTableauNdC(Ensembles(6), 15, PositionTexteInCell.Centre, Titres(14))
                Else
                    AddCellTableauNdC(Ensembles(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(.NOEUDS.RESN(3, j) / 1000, enu_TypeVariable.SansDimension, False))
                End If

                ' A page break happens only while more nodes remain (j < nbNodes), so the last row
                ' never leaves an empty continued table on a new page.
                If (MyNote.nbLignes > 56.0# AndAlso (j < .nbNodes)) Then
                    ' The open table must be closed before the page break, and the break must come
                    ' before the legend, so that the table restarts cleanly on the new page.
                    FinTableauNdC()
                    SautePageNdC()
                    ' This repeats the room check used before the first legend, now applied on the
                    ' fresh page.
                    If (MyNote.nbLignes + 5 > 56) Then
                        SautePageNdC()
                    End If
                    ' The third argument is True here and False for the first legend, so the
                    ' repeated legend is marked differently from the first one.
                    AddLegendeTableau(50, Titres(3) & ".", True)
                    ' The centring offset is the same as for the first part, so every page of the
                    ' table lines up.
                    AddLigneNDC("\TABLEAU " & Format(50 - CInt(Largeur / 2), "00"))
                    InitLigneTableauNdC(6, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(2), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(3), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(4), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(5), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(6), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")

                    InitLigneTableauNdC(6, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 5, PositionTexteInCell.Centre, "\G" & Titres(5) & "\g")
                    AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\GY\g")
                    AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\GZ\g")
                    AddCellFondTableauNdC(Ensembles(4), 5, PositionTexteInCell.Centre, "\G" & Titres(12) & " Y\g")
                    AddCellFondTableauNdC(Ensembles(5), 5, PositionTexteInCell.Centre, "\G" & Titres(12) & " Z\g")
                    AddCellFondTableauNdC(Ensembles(6), 5, PositionTexteInCell.Centre, "\G" & Titres(13) & "\g")
                    InitLigneTableauNdC(6, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 13, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
                    AddCellFondTableauNdC(Ensembles(2), 13, PositionTexteInCell.Centre, "\Imm\i")
                    AddCellFondTableauNdC(Ensembles(3), 13, PositionTexteInCell.Centre, "\Imm\i")
                    AddCellFondTableauNdC(Ensembles(4), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Ensembles(5), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Ensembles(6), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")

                End If
            Next j
        End With

        ' Closes the node table after the last row, or after the headers alone when there are no
        ' nodes.
        FinTableauNdC()

        ' The blank line separates the node table from the element-numbering image.
        SauteLigneNdC()

        '***********************************************
        '  NUMEROTATION DES ELEMENTS
        '***********************************************
        AddImageNdC("ELEMENTNO", (80), (20), True, Titres(2), CStr(iPortique))


        ' The blank line separates the element-numbering image from the element table.
        SauteLigneNdC()
        '***********************************************
        ' Liste des poutres du modéle EF
        '***********************************************
        ReDim Ensembles(7)

        ' Seven columns: number, origin node, end node, area, inertia, origin spring and end
        ' spring. Width sum 10+10+10+12*4 = 78, so the offset below is 50 - 39 = 11.
        Ensembles(0) = 0
        Ensembles(1) = 10
        Ensembles(2) = 10
        Ensembles(3) = 10
        Ensembles(4) = 12
        Ensembles(5) = 12
        Ensembles(6) = 12
        Ensembles(7) = 12

        Largeur = 0
        ' Width sum for the element table, again skipping index 0.
        For k = 1 To Ensembles.GetUpperBound(0)
            Largeur = Largeur + Ensembles(k)
        Next k

        ' The same five-line room check used for the node table.
        If (MyNote.nbLignes + 5 > 56) Then
            SautePageNdC()
        End If

        AddLegendeTableau(50, Titres(4) & ".", False)
        AddLigneNDC("\TABLEAU " & Format(50 - CInt(Largeur / 2), "00"))

        ' First header row: "Spring" appears over both end-spring columns.
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(Ensembles(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(Ensembles(6), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")
        AddCellFondTableauNdC(Ensembles(7), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")

        ' Second header row: "Node" over both node columns; area, inertia, origin and end over the
        ' rest.
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(Ensembles(1), 5, PositionTexteInCell.Centre, "\G" & Titres(5) & "\g")
        AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
        AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
        AddCellFondTableauNdC(Ensembles(4), 5, PositionTexteInCell.Centre, "\G" & Titres(10) & "\g")
        AddCellFondTableauNdC(Ensembles(5), 5, PositionTexteInCell.Centre, "\G" & Titres(11) & "\g")
        AddCellFondTableauNdC(Ensembles(6), 5, PositionTexteInCell.Centre, "\G" & Titres(8) & "\g")
        AddCellFondTableauNdC(Ensembles(7), 5, PositionTexteInCell.Centre, "\G" & Titres(9) & "\g")

        ' Third header row: "Element", then Origin/End under the two "Node" headings, then the
        ' units.
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(Ensembles(1), 13, PositionTexteInCell.Centre, "\G" & Titres(6) & "\g")
        AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\G" & Titres(8) & "\g")
        AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\G" & Titres(9) & "\g")
        AddCellFondTableauNdC(Ensembles(4), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
        AddCellFondTableauNdC(Ensembles(5), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
        AddCellFondTableauNdC(Ensembles(6), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")
        AddCellFondTableauNdC(Ensembles(7), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")

        With MyBatiment.Portiques.Item(iPortique).ModeleEF
            ' One row per bar element. When nbElem is 0, only the headers are written.
            For l = 1 To .nbElem
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellTableauNdC(Ensembles(1), 15, PositionTexteInCell.Centre, l)
                ' JEXB(1, l) and JEXB(2, l) are printed as the bar's origin and end node numbers.
                AddCellTableauNdC(Ensembles(2), 15, PositionTexteInCell.Centre, .BARRES.JEXB(1, l))
                AddCellTableauNdC(Ensembles(3), 15, PositionTexteInCell.Centre, .BARRES.JEXB(2, l))
                ' The area is multiplied by 10,000 for the cm² heading, so 0.0053 prints as
                ' "53.0".
                AddCellTableauNdC(Ensembles(4), 15, PositionTexteInCell.Centre, Format(.BARRES.SECT(l) * 10000, "0.0"))
                ' The inertia is multiplied by 10^8 for the cm⁴ heading, so 0.0000231 prints as
                ' "2310.0".
                AddCellTableauNdC(Ensembles(5), 15, PositionTexteInCell.Centre, Format(.BARRES.XIN(l) * 100000000, "0.0"))

                ' A RESB value of -1 at the origin end prints the "Continue" text; any other value
                ' is divided by 1000 and formatted to one decimal.
                If IsEqual(.BARRES.RESB(1, l) + 1.0#, 0.0#) Then
                    AddCellTableauNdC(Ensembles(6), 15, PositionTexteInCell.Centre, Titres(15))
                Else
                    AddCellTableauNdC(Ensembles(6), 15, PositionTexteInCell.Centre, Format(.BARRES.RESB(1, l) / 1000, "0.0"))
                End If

                ' Same -1 test for the end of the bar.
                If IsEqual(.BARRES.RESB(2, l) + 1.0#, 0.0#) Then
                    AddCellTableauNdC(Ensembles(7), 15, PositionTexteInCell.Centre, Titres(15))
                Else
                    AddCellTableauNdC(Ensembles(7), 15, PositionTexteInCell.Centre, Format(.BARRES.RESB(2, l) / 1000, "0.0"))
                End If

                ' Same break rule as the node table: only while elements remain, followed by the
                ' legend and all three header rows again.
                If (MyNote.nbLignes > 56.0# AndAlso (l < .nbElem)) Then
                    FinTableauNdC()
                    SautePageNdC()
                    If (MyNote.nbLignes + 5 > 56) Then
                        SautePageNdC()
                    End If

                    AddLegendeTableau(50, Titres(4) & ".", True)
                    AddLigneNDC("\TABLEAU " & Format(50 - CInt(Largeur / 2), "00"))

                    InitLigneTableauNdC(7, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(2), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(3), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(4), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(5), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(Ensembles(6), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")
                    AddCellFondTableauNdC(Ensembles(7), 7, PositionTexteInCell.Centre, "\G" & Titres(12) & "\g")

                    InitLigneTableauNdC(7, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 5, PositionTexteInCell.Centre, "\G" & Titres(5) & "\g")
                    AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
                    AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\G" & Titres(7) & "\g")
                    AddCellFondTableauNdC(Ensembles(4), 5, PositionTexteInCell.Centre, "\G" & Titres(10) & "\g")
                    AddCellFondTableauNdC(Ensembles(5), 5, PositionTexteInCell.Centre, "\G" & Titres(11) & "\g")
                    AddCellFondTableauNdC(Ensembles(6), 5, PositionTexteInCell.Centre, "\G" & Titres(8) & "\g")
                    AddCellFondTableauNdC(Ensembles(7), 5, PositionTexteInCell.Centre, "\G" & Titres(9) & "\g")

                    InitLigneTableauNdC(7, HLIGNETABLE)
                    AddCellFondTableauNdC(Ensembles(1), 13, PositionTexteInCell.Centre, "\G" & Titres(6) & "\g")
                    AddCellFondTableauNdC(Ensembles(2), 5, PositionTexteInCell.Centre, "\G" & Titres(8) & "\g")
                    AddCellFondTableauNdC(Ensembles(3), 5, PositionTexteInCell.Centre, "\G" & Titres(9) & "\g")
                    AddCellFondTableauNdC(Ensembles(4), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
                    AddCellFondTableauNdC(Ensembles(5), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
                    AddCellFondTableauNdC(Ensembles(6), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")
                    AddCellFondTableauNdC(Ensembles(7), 13, PositionTexteInCell.Centre, "\IkN.m/rad\i")
                End If
            Next
        End With

        ' Closes the element table after its last row.
        FinTableauNdC()

        '***********************************************
        '  PARAMETRES DE CALCUL
        '***********************************************
        AddTitreNdC(3, Titres(16))
        ' The blank line separates the parameters heading from the first parameter.
        SauteLigneNdC()

        ' TABW2 indents the label and \T50 tabs to position 50, so all three parameter values line
        ' up in one column.
        AddLigneNDC(TABW2 & Titres(19) & " :\T50" & MyBatiment.Parameters.nbSections)
        SauteLigneNdC()

        ' The maximum number of iterations, printed as stored.
        AddLigneNDC(TABW2 & Titres(17) & " :\T50" & MyBatiment.Parameters.nbIterMax)
        SauteLigneNdC()

        ' The tolerance goes through GetStringWithUnit without a dimension, while the two counts
        ' above are concatenated directly.
        AddLigneNDC(TABW2 & Titres(18) & " :\T50" & GetStringWithUnit(MyBatiment.Parameters.tolerance2D, enu_TypeVariable.SansDimension, False))
        ' A trailing blank line closes the section.
        SauteLigneNdC()


    End Sub


#End Region

End Module
