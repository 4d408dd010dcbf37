' Writes the "sections" chapter of a portal frame's calculation note through the module's note
' helpers (AddImageNdC, AddLegendeTableau, InitLigneTableauNdC, AddCellTableauNdC, FinTableauNdC,
' SautePageNdC). The single routine loads its localized labels, inserts the frame picture, then
' emits four tables in a fixed order: element sections, steel grades, mechanical properties of the
' distinct sections, and the masses of those sections with a grand total. Each table follows the
' same pattern of a centring offset, a page check, three header rows, one data row per item, and a
' repeat of the legend and headers whenever the page line count passes 56. The properties table
' builds a de-duplicated list of sections with their summed lengths, and the mass table is read
' from that list, so the two must keep this order. All table layout depends on the shared MyNote
' line counter being advanced by the helper calls.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Module Mod_NoteCalcul

#Region "Edite Section"
    ''' <summary>
    ''' Builds the whole sections chapter for frame iPortique in the given language. Every table
    ''' walks the frame's elements by index, from 0 to nbElements(MyBatiment.lAcrotere) - 1, and
    ''' obtains each element through DetermineElement. The two de-duplication passes in the
    ''' properties table fill MyTempSection and TempSectionLength, which the mass table then reads
    ''' without recomputing them.
    ''' </summary>
    Private Sub EditeSections(ByVal iPortique As Integer, ByVal Langue As String)
        Dim MyFic1 As cls_LinesOfFile
        Dim sFile As String
        Dim fFy As Double
        Dim iNbElement As Integer
        ' Starts at -1 so that the first increment gives index 0; each later increment followed by
        ' ReDim Preserve grows StrName by one slot, ending with 13 entries, 0 to 12.
        Dim i As Integer = -1
        Dim jTronc As Integer
        Dim bFind As Boolean

        Dim MyTempSection As List(Of cls_Section)
        Dim TempSectionLength As List(Of Double)
        Dim Elem As Cls_Element

        ' English default labels, kept whenever the language file cannot supply a replacement.
        i += 1
        Dim StrName(i) As String
        StrName(0) = "Sections of elements - Steel grades"
        i += 1
        ReDim Preserve StrName(i)
        StrName(1) = "Plan of the portal frame"
        i += 1
        ReDim Preserve StrName(i)
        StrName(2) = "Steel"
        i += 1
        ReDim Preserve StrName(i)
        StrName(3) = "Mechanical properties of sections"
        i += 1
        ReDim Preserve StrName(i)
        StrName(4) = "Informations about masses of profiles"
        i += 1
        ReDim Preserve StrName(i)
        StrName(5) = "Mass"
        i += 1
        ReDim Preserve StrName(i)
        StrName(6) = "Total masses"
        i += 1
        ReDim Preserve StrName(i)
        StrName(7) = "The mass of haunches is not taken into account"
        i += 1
        ReDim Preserve StrName(i)
        StrName(8) = "Sections of elements"
        i += 1
        ReDim Preserve StrName(i)
        StrName(9) = "Steel grades"
        i += 1
        ReDim Preserve StrName(i)
        StrName(10) = "Steel grade"
        i += 1
        ReDim Preserve StrName(i)
        StrName(11) = "Reduction curve"
        i += 1
        ReDim Preserve StrName(i)
        StrName(12) = "Quality"


        'Lit de la langue à utiliser
        sFile = GetNoteLNGFromLangue(Langue)
        ' Opens the note language file chosen from Langue and targets its "#NDCSECTIONS" block,
        ' which holds the labels for this chapter.
        MyFic1 = New cls_LinesOfFile(sFile, "#NDCSECTIONS")

        ' Fills the module-level Bloc with the key/label pairs of that block; the lookups below
        ' read from it.
        MyFic1.CreationBloc(Bloc)

        ' The labels are replaced in order, so if one lookup throws, the labels before it are
        ' already localized and those after it keep their English defaults; the note is still
        ' generated after the message.
        Try
            StrName(0) = Bloc("TITLE")
            StrName(1) = Bloc("PLAN")
            StrName(2) = Bloc("STEEL")
            StrName(3) = Bloc("PROPERTIES")
            StrName(4) = Bloc("MASSES")
            StrName(5) = Bloc("MASS")
            StrName(6) = Bloc("TOTALMASSES")
            StrName(7) = Bloc("HAUNCHES")
            StrName(8) = Bloc("SECTIONS")
            StrName(9) = Bloc("GRADES")
            StrName(10) = Bloc("GRADE")
            StrName(11) = Bloc("CURVE")
            StrName(12) = Bloc("QUALITY")
        Catch ex As Exception
            ' Shows the path of the language file that failed, then continues with whatever labels
            ' are in StrName at that point.
            MsgBox("Error in reading the language file " & sFile, MsgBoxStyle.Critical)
        End Try

        ' The frame drawing is captioned with the localized "plan" label followed by the frame's
        ' name; the frame index is passed as a string.
        AddImageNdC("FRAMEI", 80, 20, True, StrName(1) & " " & NomPortique(iPortique), CStr(iPortique))

        SauteLigneNdC()
        AddTitreNdC(2, StrName(0))
        SauteLigneNdC()

        Dim j As Integer, k As Integer, l As Integer, m As Integer, n As Integer, c As Integer, if1 As Integer, if2 As Integer, z As Integer, stot1 As Integer
        '
        '****************************** TABLEAU 1 a 6 : LIGNES
        '
        Dim ILargeurColonne1(0 To 8) As Integer

        ' Widths of the eight columns of the section and grade tables; slot 0 is unused because
        ' the loops and the cells start at 1.
        ILargeurColonne1(0) = 0
        ILargeurColonne1(1) = 18
        ILargeurColonne1(2) = 16
        ILargeurColonne1(3) = 10
        ILargeurColonne1(4) = 10
        ILargeurColonne1(5) = 10
        ILargeurColonne1(6) = 8
        ILargeurColonne1(7) = 8
        ILargeurColonne1(8) = 8

        ' Total width 18+16+10+10+10+8+8+8 = 88, so the table is offset by 50 - CInt(88/2) = 6,
        ' which centres it on a width of 100.
        stot1 = 0
        For j = 1 To ILargeurColonne1.GetUpperBound(0)
            stot1 = stot1 + ILargeurColonne1(j)
        Next j

        ' If the legend and the three header rows cannot fit under the 56-line page limit, the
        ' table starts on a new page so its header is not separated from its rows.
        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

        AddLegendeTableau(50, StrName(8) & ".")
        ' The "\TABLEAU" directive with the computed offset opens the table that FinTableauNdC
        ' closes after the loop.
        AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

        ' First of three shaded header rows (style codes 7, 5 and 13), repeated exactly inside the
        ' loop after a page break; a change here must also be made there.
        InitLigneTableauNdC(8, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(7), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(8), 7, PositionTexteInCell.Centre, String.Empty)

        ' Symbol row: the element-name and section-label columns use the words from Mots(3) and
        ' Mots(4); the rest are geometric symbols.
        InitLigneTableauNdC(8, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(2), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(3), 5, PositionTexteInCell.Centre, "\GL\g")
        AddCellFondTableauNdC(ILargeurColonne1(4), 5, PositionTexteInCell.Centre, "\Gh\g")
        AddCellFondTableauNdC(ILargeurColonne1(5), 5, PositionTexteInCell.Centre, "\Gb\-f\=\g")
        AddCellFondTableauNdC(ILargeurColonne1(6), 5, PositionTexteInCell.Centre, "\Gt\-f\=\g")
        AddCellFondTableauNdC(ILargeurColonne1(7), 5, PositionTexteInCell.Centre, "\Gt\-w\=\g")
        AddCellFondTableauNdC(ILargeurColonne1(8), 5, PositionTexteInCell.Centre, "\Gr\g")

        ' Unit row; the mm units match the dimensions scaled by 1000 in the data rows.
        InitLigneTableauNdC(8, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(2), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(3), 13, PositionTexteInCell.Centre, "\Icm\i")
        AddCellFondTableauNdC(ILargeurColonne1(4), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(ILargeurColonne1(5), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(ILargeurColonne1(6), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(ILargeurColonne1(7), 13, PositionTexteInCell.Centre, "\Imm\i")
        AddCellFondTableauNdC(ILargeurColonne1(8), 13, PositionTexteInCell.Centre, "\Imm\i")

        ' Cleared before the loop; DetermineElement is relied on to supply the element for each
        ' index.
        Elem = Nothing

        ' One row per element of the frame, in element index order; the element names come from
        ' ListElementName(Langue) at the same index.
        For m = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
            MyBatiment.Portiques(iPortique).DetermineElement(m, Elem, jTronc)
            InitLigneTableauNdC(8, HLIGNETABLE)
            AddCellTableauNdC(ILargeurColonne1(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(m))
            AddCellTableauNdC(ILargeurColonne1(2), 15, PositionTexteInCell.Centre, Elem.Section.Etiquette)
            ' The length is scaled by ALPHACRLIM before display, unlike the mass table, which uses
            ' Elem.Longueur unscaled.
            AddCellTableauNdC(ILargeurColonne1(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Longueur * ALPHACRLIM, enu_TypeVariable.SansDimension))
            ' Section dimensions are multiplied by 1000 for the mm columns, for example H = 0.3
            ' gives 300.
            AddCellTableauNdC(ILargeurColonne1(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.H * 1000, enu_TypeVariable.SansDimension))
            AddCellTableauNdC(ILargeurColonne1(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Bf * 1000, enu_TypeVariable.SansDimension))
            AddCellTableauNdC(ILargeurColonne1(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Tf * 1000, enu_TypeVariable.SansDimension))
            AddCellTableauNdC(ILargeurColonne1(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Tw * 1000, enu_TypeVariable.SansDimension))
            AddCellTableauNdC(ILargeurColonne1(8), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.R * 1000, enu_TypeVariable.SansDimension))

            ' Breaks only when more rows remain, so a table whose last row overflows is not
            ' followed by an empty continuation with only headers.
            If MyNote.nbLignes > 56 AndAlso m < (MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1) Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                ' The continuation legend is called with True, and the three header rows are
                ' rebuilt identically before the next element row.
                AddLegendeTableau(50, StrName(8) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

                InitLigneTableauNdC(8, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(7), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(8), 7, PositionTexteInCell.Centre, String.Empty)

                InitLigneTableauNdC(8, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(2), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(3), 5, PositionTexteInCell.Centre, "\GL\g")
                AddCellFondTableauNdC(ILargeurColonne1(4), 5, PositionTexteInCell.Centre, "\Gh\g")
                AddCellFondTableauNdC(ILargeurColonne1(5), 5, PositionTexteInCell.Centre, "\Gb\-f\=\g")
                AddCellFondTableauNdC(ILargeurColonne1(6), 5, PositionTexteInCell.Centre, "\Gt\-f\=\g")
                AddCellFondTableauNdC(ILargeurColonne1(7), 5, PositionTexteInCell.Centre, "\Gt\-w\=\g")
                AddCellFondTableauNdC(ILargeurColonne1(8), 5, PositionTexteInCell.Centre, "\Gr\g")

                InitLigneTableauNdC(8, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(2), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                AddCellFondTableauNdC(ILargeurColonne1(4), 13, PositionTexteInCell.Centre, "\Imm\i")
                AddCellFondTableauNdC(ILargeurColonne1(5), 13, PositionTexteInCell.Centre, "\Imm\i")
                AddCellFondTableauNdC(ILargeurColonne1(6), 13, PositionTexteInCell.Centre, "\Imm\i")
                AddCellFondTableauNdC(ILargeurColonne1(7), 13, PositionTexteInCell.Centre, "\Imm\i")
                AddCellFondTableauNdC(ILargeurColonne1(8), 13, PositionTexteInCell.Centre, "\Imm\i")
            End If
        Next m

        ' Closes the last (or only) part of the sections table.
        FinTableauNdC()
        '
        '******************************* TABLEAU 2
        '
        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

        ' The grade table reuses stot1 = 88 from the sections table, so it starts at the same
        ' offset of 6 even though its six columns total 80.
        AddLegendeTableau(50, StrName(9) & ".")
        AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

        ' Six cells per row: columns 4 and 5 of the width array are merged into one cell of 20 for
        ' the reduction curve.
        InitLigneTableauNdC(6, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(7), 7, PositionTexteInCell.Centre, String.Empty)

        InitLigneTableauNdC(6, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(2), 5, PositionTexteInCell.Centre, "\G" & StrName(10) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(3), 5, PositionTexteInCell.Centre, "\G" & StrName(12) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 5, PositionTexteInCell.Centre, "\G" & StrName(11) & "\g")
        AddCellFondTableauNdC(ILargeurColonne1(6), 5, PositionTexteInCell.Centre, "\Gf\-y\=\g")
        AddCellFondTableauNdC(ILargeurColonne1(7), 5, PositionTexteInCell.Centre, "\G\Se\s\g")

        InitLigneTableauNdC(6, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne1(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(2), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(3), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne1(6), 13, PositionTexteInCell.Centre, "\IN/mm\+2\=\i")
        AddCellFondTableauNdC(ILargeurColonne1(7), 13, PositionTexteInCell.Centre, String.Empty)

        For k = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
            MyBatiment.Portiques(iPortique).DetermineElement(k, Elem, jTronc)
            InitLigneTableauNdC(6, HLIGNETABLE)
            AddCellTableauNdC(ILargeurColonne1(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(k))
            ' For a user-defined steel (lUser True) the grade, quality and reduction-curve cells
            ' are left empty; the yield strength and its ratio below are printed in both cases.
            If Not Elem.Section.AcierNew.lUser Then
                AddCellTableauNdC(ILargeurColonne1(2), 15, PositionTexteInCell.Centre, Elem.Section.AcierNew.Nuance)
            Else
                AddCellTableauNdC(ILargeurColonne1(2), 15, PositionTexteInCell.Centre, String.Empty)
            End If

            If Not Elem.Section.AcierNew.lUser Then
                AddCellTableauNdC(ILargeurColonne1(3), 15, PositionTexteInCell.Centre, Elem.Section.AcierNew.Qualite)
            Else
                AddCellTableauNdC(ILargeurColonne1(3), 15, PositionTexteInCell.Centre, String.Empty)
            End If

            If Not Elem.Section.AcierNew.lUser Then
                AddCellTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 15, PositionTexteInCell.Centre, Elem.Section.AcierNew.Reduction)
            Else
                AddCellTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 15, PositionTexteInCell.Centre, String.Empty)
            End If

            ' LimiteFy is divided by 1,000,000 for the N/mm² column, so 355000000 is shown as 355.
            fFy = Elem.Section.LimiteFy
            ' Format "0" rounds to a whole number of N/mm².
            AddCellTableauNdC(ILargeurColonne1(6), 15, PositionTexteInCell.Centre, Format(fFy / 1000000.0, "0"))
            ' Ratio sqrt(235e6 / fy): fy = 355e6 gives sqrt(0.662) ≈ 0.814 and fy = 235e6 gives 1.
            ' A zero fy makes the Double division infinite rather than raising an error.
            AddCellTableauNdC(ILargeurColonne1(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(Math.Sqrt(235000000.0 / fFy), enu_TypeVariable.SansDimension))

            ' Same page-break rule as the sections table: break only when the line count passes 56
            ' and elements remain.
            If MyNote.nbLignes > 56 AndAlso k < MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1 Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                AddLegendeTableau(50, StrName(9) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

                InitLigneTableauNdC(6, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(7), 7, PositionTexteInCell.Centre, String.Empty)

                InitLigneTableauNdC(6, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(2), 5, PositionTexteInCell.Centre, "\G" & StrName(10) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(3), 5, PositionTexteInCell.Centre, "\G" & StrName(12) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 5, PositionTexteInCell.Centre, "\G" & StrName(11) & "\g")
                AddCellFondTableauNdC(ILargeurColonne1(6), 5, PositionTexteInCell.Centre, "\Gf\-y\=\g")
                AddCellFondTableauNdC(ILargeurColonne1(7), 5, PositionTexteInCell.Centre, "\G\Se\s\g")

                InitLigneTableauNdC(6, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonne1(1), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(2), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(3), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(4) + ILargeurColonne1(5), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonne1(6), 13, PositionTexteInCell.Centre, "\IN/mm\+2\=\i")
                AddCellFondTableauNdC(ILargeurColonne1(7), 13, PositionTexteInCell.Centre, String.Empty)
            End If
        Next k

        ' Closes the grade table.
        FinTableauNdC()
        '
        '******************************* TABLEAU 4 : CARACTERISTIQUES MECANIQUES DES SECTIONS
        '
        Dim ILargeurColonne2(0 To 12) As Integer

        ' Twelve property columns: 16 for the label, ten of 7, and 8 for the last.
        ILargeurColonne2(0) = 0
        ILargeurColonne2(1) = 16
        ILargeurColonne2(2) = 7
        ILargeurColonne2(3) = 7
        ILargeurColonne2(4) = 7
        ILargeurColonne2(5) = 7
        ILargeurColonne2(6) = 7
        ILargeurColonne2(7) = 7
        ILargeurColonne2(8) = 7
        ILargeurColonne2(9) = 7
        ILargeurColonne2(10) = 7
        ILargeurColonne2(11) = 7
        ILargeurColonne2(12) = 8

        ' Total width 16 + 10*7 + 8 = 94, so the offset is 50 - CInt(47) = 3.
        stot1 = 0
        For j = 1 To ILargeurColonne2.GetUpperBound(0)
            stot1 = stot1 + ILargeurColonne2(j)
        Next j

        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

        AddLegendeTableau(50, StrName(3) & ".")
        AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

        InitLigneTableauNdC(12, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne2(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(7), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(8), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(9), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(10), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(11), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(12), 7, PositionTexteInCell.Centre, String.Empty)

        InitLigneTableauNdC(12, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne2(1), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
        AddCellFondTableauNdC(ILargeurColonne2(2), 5, PositionTexteInCell.Centre, "\GA\g")
        AddCellFondTableauNdC(ILargeurColonne2(3), 5, PositionTexteInCell.Centre, "\GA\-v,y\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(4), 5, PositionTexteInCell.Centre, "\GA\-v,z\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(5), 5, PositionTexteInCell.Centre, "\GI\-y\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(6), 5, PositionTexteInCell.Centre, "\GI\-z\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(7), 5, PositionTexteInCell.Centre, "\GW\-el,y\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(8), 5, PositionTexteInCell.Centre, "\GW\-el,z\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(9), 5, PositionTexteInCell.Centre, "\GW\-pl,y\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(10), 5, PositionTexteInCell.Centre, "\GW\-pl,z\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(11), 5, PositionTexteInCell.Centre, "\GI\-t\=\g")
        AddCellFondTableauNdC(ILargeurColonne2(12), 5, PositionTexteInCell.Centre, "\GI\-w\=\g")

        InitLigneTableauNdC(12, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonne2(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonne2(2), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(3), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(4), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(5), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(6), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(7), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(8), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(9), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(10), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(11), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
        AddCellFondTableauNdC(ILargeurColonne2(12), 13, PositionTexteInCell.Centre, "1000 \Icm\+6\=\i")

        ' MyTempSection holds one copy of each distinct section, and TempSectionLength holds the
        ' summed element length at the same index; the mass table reads both.
        MyTempSection = New List(Of cls_Section)
        TempSectionLength = New List(Of Double)

        ' on compte le nombre d'élément
        MyTempSection.Clear()

        ' First pass: counts the distinct sections, using IsTheSameSection as the equality test,
        ' so the page-break test in the second pass knows whether rows remain.
        For z = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1

            MyBatiment.Portiques(iPortique).DetermineElement(z, Elem, jTronc)
            bFind = False

            ' Linear search over the sections already kept; stops at the first match.
            For n = 0 To MyTempSection.Count - 1
                'Test si la section est deja presente
                If MyTempSection(n).IsTheSameSection(Elem.Section) Then
                    bFind = True
                    Exit For
                End If
            Next n

            If Not bFind Then
                ' Il faut ajouter la section
                MyTempSection.Add(New cls_Section(Elem.Section))
            End If
        Next z

        ' Number of distinct sections, which is also the number of rows the properties table will
        ' have.
        iNbElement = MyTempSection.Count

        ' Both lists are emptied so the second pass can rebuild them in element order while
        ' summing lengths.
        MyTempSection.Clear()
        TempSectionLength.Clear()

        ' Second pass: for each element, adds its length to the matching stored section or, if
        ' none matches, stores the section and prints its property row. A row is written only once
        ' per section, at the first element that uses it.
        For if2 = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1

            MyBatiment.Portiques(iPortique).DetermineElement(if2, Elem, jTronc)
            bFind = False

            ' Unlike the first pass, this search does not exit on a match, and the length is added
            ' to every stored entry judged the same.
            For if1 = 0 To MyTempSection.Count - 1
                'Test si la section est deja presente
                If MyTempSection(if1).IsTheSameSection(Elem.Section) Then
                    TempSectionLength(if1) += Elem.Longueur
                    bFind = True
                End If
            Next if1

            ' A new section: its initial length is this element's length, at the same index as its
            ' copy in MyTempSection.
            If Not bFind Then
                ' Il faut ajouter la section
                MyTempSection.Add(New cls_Section(Elem.Section))
                TempSectionLength.Add(Elem.Longueur)

                InitLigneTableauNdC(12, HLIGNETABLE)
                AddCellTableauNdC(ILargeurColonne2(1), 15, PositionTexteInCell.Centre, Elem.Section.Etiquette)       ' Type
                ' Area × 10,000 for the cm² column, for example A = 0.0054 gives 54.
                AddCellTableauNdC(ILargeurColonne2(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.A * 10000, enu_TypeVariable.SansDimension))        ' Section
                AddCellTableauNdC(ILargeurColonne2(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Avy * 10000, enu_TypeVariable.SansDimension))      ' Av,y
                ' The shear area in z depends on the project's Eta parameter, passed from
                ' MyBatiment.Parameters.
                AddCellTableauNdC(ILargeurColonne2(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Avz(MyBatiment.Parameters.Eta) * 10000, enu_TypeVariable.SansDimension))      ' Av,z
                ' Second moments are multiplied by 1e8 for cm⁴, for example 8.356e-5 gives 8356;
                ' the section moduli below use 1e6 for cm³.
                AddCellTableauNdC(ILargeurColonne2(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Iyy * 100000000, enu_TypeVariable.SansDimension))      ' Iy
                AddCellTableauNdC(ILargeurColonne2(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Izz * 100000000, enu_TypeVariable.SansDimension))      ' Iz
                AddCellTableauNdC(ILargeurColonne2(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Wely * 1000000, enu_TypeVariable.SansDimension))       ' Wel,y
                AddCellTableauNdC(ILargeurColonne2(8), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Welz * 1000000, enu_TypeVariable.SansDimension))       ' Wel,z
                AddCellTableauNdC(ILargeurColonne2(9), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Wply * 1000000, enu_TypeVariable.SansDimension))       ' Wpl,y
                AddCellTableauNdC(ILargeurColonne2(10), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.Wplz * 1000000, enu_TypeVariable.SansDimension))      ' Wpl,z
                AddCellTableauNdC(ILargeurColonne2(11), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.IT * 100000000, enu_TypeVariable.SansDimension))     ' It
                ' Warping constant × 1e9, which is 1e12 (for cm⁶) divided by 1000, matching the
                ' "1000 cm⁶" unit in the header.
                AddCellTableauNdC(ILargeurColonne2(12), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Section.IW * 1000000000, enu_TypeVariable.SansDimension))    ' Iw

                ' MyTempSection.Count below iNbElement means distinct sections remain to be
                ' printed, which plays the role of the "not last row" test used by the other
                ' tables.
                If MyNote.nbLignes > 56 AndAlso MyTempSection.Count < iNbElement Then
                    FinTableauNdC()
                    SautePageNdC()
                    If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                    AddLegendeTableau(50, StrName(3) & ".", True)
                    AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

                    InitLigneTableauNdC(12, HLIGNETABLE)
                    AddCellFondTableauNdC(ILargeurColonne2(1), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(2), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(3), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(4), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(5), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(6), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(7), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(8), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(9), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(10), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(11), 7, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(12), 7, PositionTexteInCell.Centre, String.Empty)

                    InitLigneTableauNdC(12, HLIGNETABLE)
                    AddCellFondTableauNdC(ILargeurColonne2(1), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
                    AddCellFondTableauNdC(ILargeurColonne2(2), 5, PositionTexteInCell.Centre, "\GA\g")
                    AddCellFondTableauNdC(ILargeurColonne2(3), 5, PositionTexteInCell.Centre, "\GA\-v,y\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(4), 5, PositionTexteInCell.Centre, "\GA\-v,z\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(5), 5, PositionTexteInCell.Centre, "\GI\-y\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(6), 5, PositionTexteInCell.Centre, "\GI\-z\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(7), 5, PositionTexteInCell.Centre, "\GW\-el,y\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(8), 5, PositionTexteInCell.Centre, "\GW\-el,z\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(9), 5, PositionTexteInCell.Centre, "\GW\-pl,y\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(10), 5, PositionTexteInCell.Centre, "\GW\-pl,z\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(11), 5, PositionTexteInCell.Centre, "\GI\-t\=\g")
                    AddCellFondTableauNdC(ILargeurColonne2(12), 5, PositionTexteInCell.Centre, "\GI\-w\=\g")

                    InitLigneTableauNdC(12, HLIGNETABLE)
                    AddCellFondTableauNdC(ILargeurColonne2(1), 13, PositionTexteInCell.Centre, String.Empty)
                    AddCellFondTableauNdC(ILargeurColonne2(2), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(3), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(4), 13, PositionTexteInCell.Centre, "\Icm\+2\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(5), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(6), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(7), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(8), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(9), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(10), 13, PositionTexteInCell.Centre, "\Icm\+3\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(11), 13, PositionTexteInCell.Centre, "\Icm\+4\=\i")
                    AddCellFondTableauNdC(ILargeurColonne2(12), 13, PositionTexteInCell.Centre, "1000 \Icm\+6\=\i")
                End If
            End If
        Next if2

        ' Closes the properties table; MyTempSection and TempSectionLength now hold the data for
        ' the mass table.
        FinTableauNdC()


        '
        '******************************* TABLEAU 5 : MASSES DES PROFILS
        '
        Dim ILargeurColonneAdditionelle(0 To 3) As Integer
        ' Three columns: section label, total length, and mass.
        ILargeurColonneAdditionelle(0) = 0
        ILargeurColonneAdditionelle(1) = 16
        ILargeurColonneAdditionelle(2) = 10
        ILargeurColonneAdditionelle(3) = 10

        ' Total width 16+10+10 = 36, so the offset is 50 - CInt(18) = 32.
        stot1 = 0
        For j = 1 To ILargeurColonneAdditionelle.GetUpperBound(0)
            stot1 = stot1 + ILargeurColonneAdditionelle(j)
        Next j

        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

        AddLegendeTableau(50, StrName(4) & ".")
        AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 7, PositionTexteInCell.Centre, String.Empty)

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 5, PositionTexteInCell.Centre, "\GL\g")
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 5, PositionTexteInCell.Centre, "\G" & StrName(5) & "\g")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 13, PositionTexteInCell.Centre, "\Im\i")
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 13, PositionTexteInCell.Centre, "\Ikg\i")

        ' Despite its name, this accumulates the masses of all rows in kg, for the total row.
        Dim fLengthTemp As Double = 0
        ' One row per distinct section, in the order the sections first appeared in the elements.
        For c = 0 To TempSectionLength.Count - 1
            InitLigneTableauNdC(3, HLIGNETABLE)
            AddCellTableauNdC(ILargeurColonneAdditionelle(1), 15, PositionTexteInCell.Centre, MyTempSection(c).Etiquette)
            AddCellTableauNdC(ILargeurColonneAdditionelle(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(TempSectionLength(c), enu_TypeVariable.SansDimension))
            ' Mass = summed length × area × 7850; for example 6 m of a section with A = 0.0054
            ' gives 6 × 0.0054 × 7850 = 254.34 kg. The same product is recomputed for the cell on
            ' the next line.
            fLengthTemp += TempSectionLength(c) * MyTempSection(c).A * 7850
            AddCellTableauNdC(ILargeurColonneAdditionelle(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(TempSectionLength(c) * MyTempSection(c).A * 7850, enu_TypeVariable.SansDimension))

            ' Breaks only if rows remain; the header is rebuilt with the continuation legend.
            If MyNote.nbLignes > 56 AndAlso c < (TempSectionLength.Count - 1) Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                AddLegendeTableau(50, StrName(4) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(stot1 / 2))

                InitLigneTableauNdC(3, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 7, PositionTexteInCell.Centre, String.Empty)

                InitLigneTableauNdC(3, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 5, PositionTexteInCell.Centre, "\GL\g")
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 5, PositionTexteInCell.Centre, "\G" & StrName(5) & "\g")

                InitLigneTableauNdC(3, HLIGNETABLE)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(1), 13, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(2), 13, PositionTexteInCell.Centre, "\Im\i")
                AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 13, PositionTexteInCell.Centre, "\Ikg\i")
            End If
        Next c

        ' The total row has two cells: the label spans the first two widths (26), and the summed
        ' mass sits under the mass column.
        InitLigneTableauNdC(2, HLIGNETABLE)
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(1) + ILargeurColonneAdditionelle(2), 15, PositionTexteInCell.Centre, "\G" & StrName(6) & "\g")
        AddCellFondTableauNdC(ILargeurColonneAdditionelle(3), 15, PositionTexteInCell.Centre, "\G" & GetStringWithUnit(fLengthTemp, enu_TypeVariable.SansDimension) & "\g")

        ' The table is closed before the footnote so the note line is written outside it.
        FinTableauNdC()
        ' Italic footnote at the mass table's offset (32), made of Mots(5) and the localized text
        ' that haunch masses are not included in the totals.
        AddLigneNDC("\T" & 50 - CInt(stot1 / 2) & "\I" & Mots(5) & ": " & StrName(7) & "\i")

    End Sub

#End Region
End Module
