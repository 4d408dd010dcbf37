' Writes the haunch section of a frame's calculation note into MyNote: a table of rafter haunches
' with one row per beam, a table of apex haunches with one row per span, and a key explaining the
' column symbols. Labels start as English defaults and are then replaced from the "#NDCHAUNCHES"
' block of the language file chosen by Langue. Frame data is read from MyBatiment, and shared word
' labels come from Mots. Every line is emitted through the NdC helper routines, which must be
' called in order: legend, \TABLEAU line, then for each row InitLigneTableauNdC followed by
' exactly seven cells, and finally FinTableauNdC. When MyNote.nbLignes passes 56, the open table
' is closed and restarted on a new page with its legend and header rows repeated.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Partial Module Mod_NoteCalcul
#Region "Déclaration de variables"

    ''' <summary>
    ''' This is the height of every table row, header rows included.
    ''' </summary>
    ''' <summary>
    ''' This is the factor of 100 that turns Longueur into the cm shown in the unit row below.
    ''' </summary>

#End Region

#Region "EditeRenforts"


    ''' <summary>
    ''' iPortique indexes MyBatiment.Portiques, and Langue selects both the language file and the
    ''' element names from ListElementName. Nothing is returned; all output is appended to the note
    ''' through the module's NdC routines.
    ''' </summary>
    Private Sub EditeRenforts(ByVal iPortique As Integer, ByVal Langue As String)
        Dim bHaunches As Boolean = False
        ' Jarrets is scanned across its whole upper bound, and the scan stops at the first flag
        ' that is set.
        For iJarret As Integer = 0 To MyBatiment.Portiques(iPortique).Jarrets.GetUpperBound(0)
            If MyBatiment.Portiques(iPortique).Jarrets(iJarret).lJarret Then
                bHaunches = True
                Exit For
            End If
        Next iJarret
        ' JarretsFaitage holds one entry per span and is read from 0 to Poteaux.Count - 2. For
        ' example, a frame with 3 columns checks apex entries 0 and 1.
        For iFaitage As Integer = 0 To MyBatiment.Portiques(iPortique).Poteaux.Count - 2
            If MyBatiment.Portiques(iPortique).JarretsFaitage(iFaitage).lJarret Then
                bHaunches = True
                Exit For
            End If
        Next iFaitage
        ' Both the rafter haunches and the apex haunches are checked here, so only a frame with no
        ' haunch at all gets no section.
        If Not bHaunches Then Exit Sub

        Dim idxPoteau As Integer
        Dim i As Integer
        Dim NbPoteau As Integer

        Dim NoteFile As cls_LinesOfFile
        Dim Note As String
        Dim Libelles() As String

        ' NbLigneNote starts at -1 so that the first increment gives index 0. Each ReDim Preserve
        ' grows the array by one and keeps the earlier entries, which leaves nine English defaults
        ' at indices 0 to 8.
        Dim NbLigneNote As Integer = -1
        'Définition des données à lire
        NbLigneNote += 1
        ReDim Libelles(NbLigneNote)
        Libelles(0) = "Haunches"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(1) = "Haunch"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(2) = "Total height of hauch / Height of profile"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(3) = "Length of haunch / Length of profile"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(4) = "Rolled profile with haunch"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(5) = "Welded profile without haunch"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(6) = "Haunch at apex"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(7) = "Span"
        NbLigneNote += 1
        ReDim Preserve Libelles(NbLigneNote)
        Libelles(8) = "Length of the left beam"

        Note = GetNoteLNGFromLangue(Langue)

        ' CreationBloc receives the module-level Bloc, and the key lookups below read their text
        ' from it.
        NoteFile = New cls_LinesOfFile(Note, "#NDCHAUNCHES")
        NoteFile.CreationBloc(Bloc)

        ' The keys are read in a fixed order, and any exception is swallowed. If one lookup
        ' throws, the labels read before it keep their translated text and the ones after it keep
        ' their English defaults.
        Try
            Libelles(0) = Bloc.Item("HAUNCHES")
            Libelles(1) = Bloc.Item("HAUNCH")
            Libelles(2) = Bloc.Item("DH")
            Libelles(3) = Bloc.Item("LH")
            Libelles(4) = Bloc.Item("TYPE1")
            Libelles(5) = Bloc.Item("TYPE2")
            Libelles(6) = Bloc.Item("APEXHAUNCH")
            Libelles(7) = Bloc.Item("SPAN")
            Libelles(8) = Bloc.Item("LEFTLENGTH")
        Catch ex As Exception
        End Try
        AddTitreNdC(2, Libelles(0))
        SauteLigneNdC()

        ' vT(0) is a placeholder, because both the sum loop and the cells use indices 1 to 7. The
        ' widths add up to L_TABLE = 18+8+16+8+8+8+8 = 74, so 50 - CInt(74 / 2) = 13 is the left
        ' offset that centres the table on 50. The key lines at the end reuse this same offset.
        Dim vT() As Integer = {0, 18, 8, 16, 8, 8, 8, 8}
        Dim L_TABLE As Integer = 0

        For i = 1 To vT.GetUpperBound(0)
            L_TABLE += vT(i)
        Next i

        ' The legend and the three header rows must fit below the 56-line limit, so a new page is
        ' started when fewer than five lines remain.
        If MyNote.nbLignes + 5.0! > 56.0! Then SautePageNdC()
        AddLegendeTableau(50, Libelles(0) & ".", False)
        AddLigneNDC("\TABLEAU " & 50 - CInt(L_TABLE / 2))
        ' Each of the three header rows declares 7 cells, and exactly seven cells follow each
        ' declaration. The first row is empty, the second holds the column titles, and the third
        ' puts the unit cm under the L column only.
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
        InitLigneTableauNdC(7, HLIGNETABLE)
        ' The order of the title cells must match the order of the data cells in the loop below:
        ' element, L, section, haunch, type, L_h/L, D_h/h.
        AddCellFondTableauNdC(vT(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
        AddCellFondTableauNdC(vT(2), 5, PositionTexteInCell.Centre, "\GL\g")
        AddCellFondTableauNdC(vT(3), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
        AddCellFondTableauNdC(vT(4), 5, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
        AddCellFondTableauNdC(vT(5), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(vT(6), 5, PositionTexteInCell.Centre, "\GL\-h\= / L\g")
        AddCellFondTableauNdC(vT(7), 5, PositionTexteInCell.Centre, "\GD\-h\= / h\g")
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(vT(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(2), 13, PositionTexteInCell.Centre, "\Icm\i")
        AddCellFondTableauNdC(vT(3), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(4), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(5), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(6), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(7), 13, PositionTexteInCell.Centre, String.Empty)
        ' NbPoteau is one less than the column count, and each span gives two beam rows. For
        ' example, 3 columns give NbPoteau = 2, so rows 0 to 3 read Poutres(0..3) and
        ' Jarrets(0..3).
        NbPoteau = MyBatiment.Portiques(iPortique).Poteaux.Count - 1 ' # 18/08/2009 # Interprétation de Nbpoteau avec le nombre d'étages
        For idxPoteau = 0 To 2 * NbPoteau - 1
            InitLigneTableauNdC(7, HLIGNETABLE)
            ' The index NbPoteau + idxPoteau + 1 skips the first Poteaux.Count names in the list.
            ' With 3 columns, row 0 therefore reads name 3.
            AddCellTableauNdC(vT(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(NbPoteau + idxPoteau + 1))
            AddCellTableauNdC(vT(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).Poutres(idxPoteau).Longueur * ALPHACRLIM, enu_TypeVariable.SansDimension, False))
            AddCellTableauNdC(vT(3), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).Poutres(idxPoteau).Section.Etiquette)
            ' The type is shown as TypeJarret + 1, so types 0 and 1 print as 1 and 2, which are
            ' the numbers used in the key. Both ratios are taken on the same beam; for example, Lh
            ' = 1.5 with Longueur = 10 gives 0.15.
            If MyBatiment.Portiques(iPortique).Jarrets(idxPoteau).lJarret Then
                AddCellTableauNdC(vT(4), 15, PositionTexteInCell.Centre, Mots(7))
                AddCellTableauNdC(vT(5), 15, PositionTexteInCell.Centre, CStr(MyBatiment.Portiques(iPortique).Jarrets(idxPoteau).TypeJarret + 1))
                AddCellTableauNdC(vT(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).Jarrets(idxPoteau).Lh / MyBatiment.Portiques(iPortique).Poutres(idxPoteau).Longueur, enu_TypeVariable.SansDimension, False))
                AddCellTableauNdC(vT(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).Jarrets(idxPoteau).Dh / MyBatiment.Portiques(iPortique).Poutres(idxPoteau).Section.H, enu_TypeVariable.SansDimension, False))
            Else
                ' A beam with no haunch still gets all seven cells, with the last three left
                ' empty, so the row stays complete.
                AddCellTableauNdC(vT(4), 15, PositionTexteInCell.Centre, Mots(8))
                AddCellTableauNdC(vT(5), 15, PositionTexteInCell.Centre, "")
                AddCellTableauNdC(vT(6), 15, PositionTexteInCell.Centre, "")
                AddCellTableauNdC(vT(7), 15, PositionTexteInCell.Centre, "")
            End If
            ' The table is only split when rows remain, which avoids leaving a continuation table
            ' holding nothing but headers after the last row. The split closes the table, starts a
            ' new page, checks again for five free lines, and reprints the legend with True and
            ' all three header rows.
            If MyNote.nbLignes > 56 AndAlso idxPoteau < 2 * NbPoteau - 1 Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5.0! > 56.0! Then SautePageNdC()
                AddLegendeTableau(50, Libelles(0) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(L_TABLE / 2))
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 5, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                AddCellFondTableauNdC(vT(2), 5, PositionTexteInCell.Centre, "\GL\g")
                AddCellFondTableauNdC(vT(3), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
                AddCellFondTableauNdC(vT(4), 5, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
                AddCellFondTableauNdC(vT(5), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
                AddCellFondTableauNdC(vT(6), 5, PositionTexteInCell.Centre, "\GL\-h\= / L\g")
                AddCellFondTableauNdC(vT(7), 5, PositionTexteInCell.Centre, "\GD\-h\= / h\g")
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, "\Icm\i")
                AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
            End If

        Next
        ' The apex table is written whenever the method passes the early exit, even if only rafter
        ' haunches are set; in that case every row shows Mots(8).
        FinTableauNdC()
        If MyNote.nbLignes + 5.0! > 56.0! Then SautePageNdC()
        AddLegendeTableau(50, Libelles(6) & ".", False)
        AddLigneNDC("\TABLEAU " & 50 - CInt(L_TABLE / 2))
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
        InitLigneTableauNdC(7, HLIGNETABLE)
        ' The headers follow the first table's layout, but the first column holds the span number,
        ' and the length and its ratio use L_g instead of L.
        AddCellFondTableauNdC(vT(1), 5, PositionTexteInCell.Centre, "\G" & Libelles(7) & "\g")
        AddCellFondTableauNdC(vT(2), 5, PositionTexteInCell.Centre, "\GL\-g\=\g")
        AddCellFondTableauNdC(vT(3), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
        AddCellFondTableauNdC(vT(4), 5, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
        AddCellFondTableauNdC(vT(5), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(vT(6), 5, PositionTexteInCell.Centre, "\GL\-h\= / L\-g\=\g")
        AddCellFondTableauNdC(vT(7), 5, PositionTexteInCell.Centre, "\GD\-h\= / h\g")
        InitLigneTableauNdC(7, HLIGNETABLE)
        AddCellFondTableauNdC(vT(1), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(2), 13, PositionTexteInCell.Centre, "\Icm\i")
        AddCellFondTableauNdC(vT(3), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(4), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(5), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(6), 13, PositionTexteInCell.Centre, String.Empty)
        AddCellFondTableauNdC(vT(7), 13, PositionTexteInCell.Centre, String.Empty)
        ' There is one row per span, and idxPoteau runs over the same JarretsFaitage indices that
        ' the opening scan checked.
        For idxPoteau = 0 To NbPoteau - 1
            InitLigneTableauNdC(7, HLIGNETABLE)
            ' The span number is passed as an Integer and converted to text implicitly, which
            ' Option Strict Off allows.
            AddCellTableauNdC(vT(1), 15, PositionTexteInCell.Centre, idxPoteau + 1)
            ' Poutres(2 * idxPoteau) is the first beam of each pair, so span 2 reads Poutres(2).
            ' The ratio cells below divide by this same beam, and the key names its length with
            ' Libelles(8).
            AddCellTableauNdC(vT(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).Poutres(2 * idxPoteau).Longueur * ALPHACRLIM, enu_TypeVariable.SansDimension, False))
            AddCellTableauNdC(vT(3), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).Poutres(2 * idxPoteau).Section.Etiquette)
            ' The haunch cells are filled the same way as in the first table, but from
            ' JarretsFaitage, with Lh divided by the span's even beam length and Dh divided by
            ' that beam's section height.
            If MyBatiment.Portiques(iPortique).JarretsFaitage(idxPoteau).lJarret Then
                AddCellTableauNdC(vT(4), 15, PositionTexteInCell.Centre, Mots(7))
                AddCellTableauNdC(vT(5), 15, PositionTexteInCell.Centre, CStr(MyBatiment.Portiques(iPortique).JarretsFaitage(idxPoteau).TypeJarret + 1))
                AddCellTableauNdC(vT(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).JarretsFaitage(idxPoteau).Lh / MyBatiment.Portiques(iPortique).Poutres(2 * idxPoteau).Longueur, enu_TypeVariable.SansDimension, False))
                AddCellTableauNdC(vT(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).JarretsFaitage(idxPoteau).Dh / MyBatiment.Portiques(iPortique).Poutres(2 * idxPoteau).Section.H, enu_TypeVariable.SansDimension, False))
            Else
                AddCellTableauNdC(vT(4), 15, PositionTexteInCell.Centre, Mots(8))
                AddCellTableauNdC(vT(5), 15, PositionTexteInCell.Centre, "")
                AddCellTableauNdC(vT(6), 15, PositionTexteInCell.Centre, "")
                AddCellTableauNdC(vT(7), 15, PositionTexteInCell.Centre, "")
            End If
            ' The same split rule as in the first table applies, bounded by NbPoteau - 1, which is
            ' the last span row.
            If MyNote.nbLignes > 56 AndAlso idxPoteau < NbPoteau - 1 Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5.0! > 56.0! Then SautePageNdC()
                AddLegendeTableau(50, Libelles(6) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(L_TABLE / 2))
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 5, PositionTexteInCell.Centre, "\G" & Libelles(7) & "\g")
                AddCellFondTableauNdC(vT(2), 5, PositionTexteInCell.Centre, "\GL\-g\=\g")
                AddCellFondTableauNdC(vT(3), 5, PositionTexteInCell.Centre, "\G" & Mots(4) & "\g")
                AddCellFondTableauNdC(vT(4), 5, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
                AddCellFondTableauNdC(vT(5), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
                AddCellFondTableauNdC(vT(6), 5, PositionTexteInCell.Centre, "\GL\-h\= / L\-g\=\g")
                AddCellFondTableauNdC(vT(7), 5, PositionTexteInCell.Centre, "\GD\-h\= / h\g")
                InitLigneTableauNdC(7, HLIGNETABLE)
                AddCellFondTableauNdC(vT(1), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(2), 7, PositionTexteInCell.Centre, "\Icm\i")
                AddCellFondTableauNdC(vT(3), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(4), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(5), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(6), 7, PositionTexteInCell.Centre, String.Empty)
                AddCellFondTableauNdC(vT(7), 7, PositionTexteInCell.Centre, String.Empty)
            End If

        Next
        ' After the table closes, a key follows at offset 13, with its symbols indented to 18 and
        ' its explanations aligned at 28.
        FinTableauNdC()
        AddLigneNDC("\T" & 50 - CInt(L_TABLE / 2) & "\I" & Mots(5) & " :")
        ' Under Option Strict Off, + between a String and a Single converts the string and adds
        ' the numbers, and + binds tighter than &. CStr(13) + 5.0! therefore yields 18, CStr(0) +
        ' 1.0! yields 1, and CStr(13) + 15.0! yields 28, which produces "\T18\I<Mots(6)> 1
        ' :\T28<Libelles(4)>\i".
        AddLigneNDC("\T" & CStr((50 - CInt(L_TABLE / 2))) + 5.0! & "\I" & Mots(6) & " " & CStr(0) + 1.0! & " :\T" & CStr(50 - CInt(L_TABLE / 2)) + 15.0! & Libelles(4) & "\i")
        ' Type number 2 is paired with Libelles(5), matching TypeJarret = 1 shown as 2 in the
        ' tables.
        AddLigneNDC("\T" & CStr((50 - CInt(L_TABLE / 2))) + 5.0! & "\I" & Mots(6) & " " & CStr(1) + 1.0! & " :\T" & CStr(50 - CInt(L_TABLE / 2)) + 15.0! & Libelles(5) & "\i")
        ' The remaining key lines explain the L_h/L, D_h/h and L_g headers, using the same tab
        ' positions 18 and 28.
        AddLigneNDC("\T" & CStr((50 - CInt(L_TABLE / 2))) + 5.0! & "\IL\-h\=/L : \T" & CStr(50 - CInt(L_TABLE / 2)) + 15.0! & Libelles(3) & "\i")
        AddLigneNDC("\T" & CStr((50 - CInt(L_TABLE / 2))) + 5.0! & "\ID\-h\=/h : \T" & CStr(50 - CInt(L_TABLE / 2)) + 15.0! & Libelles(2) & "\i")
        AddLigneNDC("\T" & CStr((50 - CInt(L_TABLE / 2))) + 5.0! & "\IL\-g\= : \T" & CStr(50 - CInt(L_TABLE / 2)) + 15.0! & Libelles(8) & "\i")

    End Sub
#End Region

End Module
