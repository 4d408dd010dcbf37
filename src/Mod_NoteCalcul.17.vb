' Writes the displacement section of the calculation note for one portal frame, as up to three
' tables: displacements under elementary load cases, under ULS combinations and under SLS
' combinations. Labels start as English defaults and are then replaced by entries from the
' #NDCDISPLACEMENTS block of the language file for the requested language. The detail level in
' InfoPORTAL.DetailNDC and the frame's NoteCalculPerso flags decide which tables are written. They
' also decide whether rows cover only the key nodes of the columns and ridge columns, or every
' node of the finite-element model. Each row's values come from the frame's DeplacementNode and
' are written through EditeDeplacements_Element, between header rows built here and a
' FinTableauNdC call that closes each table. Page breaks depend on the module flag lSautePage and
' on the line count held in MyNote.
#Region "Imports"

Imports System
Imports System.IO
Imports VB = Microsoft.VisualBasic

Imports Microsoft.Office.Interop        'Microsoft Word 16.0 Object Library
Imports Microsoft.Office.Core
Imports System.Windows.Forms

Imports Elnevik_Modal2D_NET

#End Region 'Imports

Partial Module Mod_NoteCalcul

#Region "Notes de calcul spécifiques à chaque portique"

#Region "Déplacements des portiques"
    ''' <summary>Ajoute à la note de calcul les déplacements des portiques</summary>
    ''' <param name="iPortique"> indice de tableau du portique considéré</param>
    ''' <param name="Langue">langue dans laquelle on édite les notes de calcul</param>
    Private Sub EditeDeplacements(ByVal iPortique As Integer, ByVal Langue As String)

        ' Used only to add up the column widths.
        Dim i As Integer

        'Libellés par défaut
        '___________________

        Dim nbLibelles As Integer = -1
        ' Libelles grows one slot per label, so its indices 0 to 17 line up with the translated
        ' keys read below. A new label needs both a default line here and a matching read at the
        ' same index.
        Dim Libelles() As String

        ' The first ReDim has no Preserve and creates a one-slot array. Each later line raises
        ' nbLibelles by one and keeps the earlier entries.
        nbLibelles += 1 : ReDim Libelles(nbLibelles) : Libelles(nbLibelles) = "Displacements of nodes"                  'Libelles(0)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Case"                           'Libelles(1)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Elementary load cases"          'Libelles(2)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "ULS combinations"               'Libelles(3)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "SLS combinations"               'Libelles(4)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "under"                          'Libelles(5)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Comb."                          'Libelles(6)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "ULS"                            'Libelles(7)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "SLS"                            'Libelles(8)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Node"                           'Libelles(9)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Displacement of columns"        'Libelles(10)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Vertical displacement at apex"  'Libelles(11)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Span"                           'Libelles(12)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Column"                         'Libelles(13)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Note"                           'Libelles(14)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Length of the span"             'Libelles(15)
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Load case"                      'Libelles(16)
        ' After this line nbLibelles is 17, which is the highest index used on Libelles anywhere
        ' in the method.
        nbLibelles += 1 : ReDim Preserve Libelles(nbLibelles) : Libelles(nbLibelles) = "Deformed shape"                 'Libelles(17)

        ' The language selects the file that holds the translated labels. The file name is kept so
        ' that the error message can name it.
        Dim NomFichierMessage As String = GetNoteLNGFromLangue(Langue)
        ' Targets the section of that file headed #NDCDISPLACEMENTS. CreationBloc then loads its
        ' keys into the module-level Bloc dictionary.
        Dim MyLng As New cls_LinesOfFile(NomFichierMessage, "#NDCDISPLACEMENTS")

        'Remplit un dictionnaire avec les clés du bloc
        MyLng.CreationBloc(Bloc)
        ' The reads run in order. If one of them throws, labels already read stay translated and
        ' the rest keep the English defaults set above.
        Try
            Libelles(0) = Bloc.Item("DISPLACEMENTS")               'Libelles(0)  'Déplacements
            Libelles(1) = Bloc.Item("CASE")                        'Libelles(1)
            Libelles(2) = Bloc.Item("ELEMENTARY")                  'Libelles(2)
            Libelles(3) = Bloc.Item("ULSCOMB")                     'Libelles(3)
            Libelles(4) = Bloc.Item("SLSCOMB")                     'Libelles(4)
            Libelles(5) = Bloc.Item("UNDER")                       'Libelles(5)    'sous
            Libelles(6) = Bloc.Item("COMB")                        'Libelles(6)
            Libelles(7) = Bloc.Item("ULS")                         'Libelles(7)
            Libelles(8) = Bloc.Item("SLS")                         'Libelles(8)
            Libelles(9) = Bloc.Item("NODE")                        'Libelles(9)
            Libelles(10) = Bloc.Item("COLUMNS")                    'Libelles(10)
            Libelles(11) = Bloc.Item("APEX")                       'Libelles(11)
            Libelles(12) = Bloc.Item("SPAN")                       'Libelles(12)
            Libelles(13) = Bloc.Item("COLUMN")                     'Libelles(13)
            Libelles(14) = Bloc.Item("NOTE")                       'Libelles(14)
            Libelles(15) = Bloc.Item("SPANLENGTH")                 'Libelles(15)
            Libelles(16) = Bloc.Item("LOADCASE")                   'Libelles(16)
            Libelles(17) = Bloc.Item("DEFORMEDSHAPE")              'Libelles(17)

        Catch ex As Exception
            ' Only a message is shown. The method goes on and writes the note with whatever labels
            ' are set.
            MsgBox("Error in reading the language file " & NomFichierMessage, MsgBoxStyle.Critical)
        Finally
            ' Bloc is shared module state. It is emptied here whether or not the reads succeeded,
            ' so no keys from this block remain when the next block is loaded.
            Bloc.Clear()
        End Try

        'Déplacement des poteaux
        '_______________________ 

        If Not (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_ULS)) _
                OrElse MyBatiment.Portiques(iPortique).nbCombinaisonsELU() <= 0 _
                Then

            ' The three nested tests leave the method only when all three tables are off: ULS
            ' disabled or without combinations, load cases disabled, and SLS disabled or without
            ' combinations.
            If Not (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                    OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_LoadCases)) _
                    Then

                ' Under Detaillee the load-case test above is already satisfied, so at that level
                ' the method never leaves here and at least the section title is written.
                If Not (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                        OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_SLS)) _
                        OrElse MyBatiment.Portiques(iPortique).nbCombinaisonsELS() <= 0 _
                        Then

                    ' Nothing at all is written in this case, and lSautePage stays as it was.
                    Exit Sub
                End If
            End If
        End If

        ' lSautePage is shared with other note sections. Once any section sets it, the next
        ' section that checks it starts on a new page, and setting it here does the same for
        ' whatever follows this one.
        If lSautePage Then SautePageNdC()
        lSautePage = True

        ' Level-2 title for the whole displacement section. Each of the three tables below gets
        ' its own level-3 subtitle.
        AddTitreNdC(2, Libelles(0))
        SauteLigneNdC()

        Dim iPoteau As Integer
        ' Index 0 is not used. Indices 1 to 3 are passed to DeplacementNode and then printed in
        ' the DX, DY and RZ columns.
        Dim aDX(3) As Double                    'default lower limit = 0
        ' Set to True before the rows of each case and handed to EditeDeplacements_Element
        ' together with the table legend and the header labels.
        Dim lAddEnteteTableau As Boolean

        ' Sens holds nbCasSEISME for a seismic load case and 1 otherwise. Only whether it equals 1
        ' matters: that ends the combination loop after one pass.
        Dim nbCasElem, Sens As Integer
        ' Scale factor passed to DeplacementNode. It is MyBatiment.Seisme.q for seismic cases and
        ' combinations, and 1.0 otherwise.
        Dim Multiplicateur As Double
        ' In the all-nodes branches this holds a finite-element node number running from 1 to
        ' ModeleEF.nbNodes.
        Dim Barycentre As Integer

        ' 1-based index of the result case within the current result type. It counts every result
        ' case, shown or hidden, so it stays aligned with the results DeplacementNode reads.
        Dim iCas As Integer
        ' Counts only the cases that are actually displayed. When it equals nbCasElem, the current
        ' case is flagged as the last of the table.
        Dim TailleCas As Integer
        ' Index into CasCharges.
        Dim iCasChargeElement As Integer
        ' Index into CombinaisonsELU or CombinaisonsELS, despite its name.
        Dim i_CasChargeElem As Integer

        With MyBatiment.Portiques(iPortique)

            'Ajout des en-têtes de tableaux
            '______________________________
            Dim LargeurCells() As Integer = {0, 14, 10, 10, 10, 10}
            ' Element 0 of LargeurCells is a placeholder, so cell numbers start at 1. Columns 1 to
            ' 5 add up to 14 + 10 + 10 + 10 + 10 = 54.
            Dim LargeurTableau As Integer = 0

            For i = 1 To LargeurCells.GetUpperBound(0)
                LargeurTableau += LargeurCells(i)
            Next i

            ' In Personalisee mode the count covers only the cases chosen for display, which
            ' TailleCas is compared against. Other modes compare against the full count.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                nbCasElem = .nbCasChargesElementairesAffiches
            Else
                nbCasElem = .nbCasChargesElementaires
            End If

            ' Under Detaillee the load-case table is written whatever the count. Otherwise it
            ' needs its flag and at least one case. The Select below also limits it to the
            ' Detaillee and Personalisee levels, so other levels write nothing here even with the
            ' flag set.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                    OrElse (MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_LoadCases AndAlso nbCasElem > 0) Then

                Select Case InfoPORTAL.DetailNDC

                    Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                        ' With the default labels the subtitle reads "Displacements of nodes under
                        ' Elementary load cases".
                        AddTitreNdC(3, Libelles(0) & " " & Libelles(5) & " " & Libelles(2))
                        SauteLigneNdC()

                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                        AddLegendeTableau(50, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", False)
                        ' Indents the table so that its middle sits on column 50: 50 − CInt(54 /
                        ' 2) = 23, written as "\TABLEAU 23".
                        AddLigneNDC("\TABLEAU " & VB.Format(50 - CInt(LargeurTableau / 2), "00"))
                        ' Three header rows follow: an empty row, the column titles (case, node,
                        ' DX, DY, RZ) and a units row (mm, mm, rad).
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(LargeurCells(1), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(2), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(3), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(4), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(5), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(LargeurCells(1), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
                        AddCellFondTableauNdC(LargeurCells(2), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(9) & "\g")
                        AddCellFondTableauNdC(LargeurCells(3), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDX\g")
                        AddCellFondTableauNdC(LargeurCells(4), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDY\g")
                        AddCellFondTableauNdC(LargeurCells(5), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GRZ\g")

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(LargeurCells(1), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(2), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(3), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                        AddCellFondTableauNdC(LargeurCells(4), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                        AddCellFondTableauNdC(LargeurCells(5), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Irad\i")

                        ' Both counters restart for each table, because each table reads a
                        ' separate result type with its own case numbering.
                        iCas = 0
                        TailleCas = 0

                        For iCasChargeElement = 0 To .CasCharges.Count - 1

                            ' An inactive load case gets no result index, so iCas is not advanced
                            ' for it.
                            If .CasCharges(iCasChargeElement).lActive Then

                                ' Seismic cases are scaled by Seisme.q and may expand into several
                                ' result cases; any other case gives exactly one result case with
                                ' factor 1.0.
                                If .CasCharges(iCasChargeElement).Type = Enu_TypeCasCharges.Seisme Then
                                    Sens = .nbCasSEISME
                                    Multiplicateur = MyBatiment.Seisme.q
                                Else
                                    Sens = 1
                                    Multiplicateur = 1.0
                                End If

                                ' For a non-seismic case the test below passes on the first
                                ' combination and Sens = 1 ends the loop, so the case is printed
                                ' once. A seismic case instead yields one result case per active
                                ' seismic ULS combination, each with its own iCas, unless
                                ' nbCasSEISME is 1.
                                For i_CasChargeElem = 0 To .CombinaisonsELU.Count - 1

                                    If .CasCharges(iCasChargeElement).Type <> Enu_TypeCasCharges.Seisme OrElse _
                                                (.CombinaisonsELU(i_CasChargeElem).lActive AndAlso _
                                                 .CombinaisonsELU(i_CasChargeElem).TypeCombSEISME <> Enu_TypeCombSEISME.pasSEIME) Then

                                        ' The result index advances before the display test, so
                                        ' hidden cases still use up their slot.
                                        iCas += 1
                                        lAddEnteteTableau = True

                                        ' Outside Personalisee every case is shown. In
                                        ' Personalisee a case is shown only if its lDisplayResults
                                        ' flag is set.
                                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee _
                                                OrElse .CasCharges(iCasChargeElement).lDisplayResults Then

                                            TailleCas += 1
                                            ' Detaillee prints only the key nodes. The all-nodes
                                            ' branch is reached only in Personalisee mode with
                                            ' lOnlyMaxValues cleared.
                                            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                                                    OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso .NoteCalculPerso.lOnlyMaxValues) Then

                                                'Edition des déplacements des poteaux ------>>>>>>
                                                For iPoteau = 0 To (.Poteaux.Count - 1)

                                                    ' Each row opens a new table line. DeplacementNode
                                                    ' then reads the first-order result, without
                                                    ' imperfection, at the column's key node
                                                    ' NoeudsClef(1) for result case iCas.
                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    .DeplacementNode(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, .Poteaux.Item(iPoteau).NoeudsClef(1), Multiplicateur, aDX(1), aDX(2), aDX(3), False)

                                                    ' Seismic rows add the ULS combination they come
                                                    ' from. With the default labels, Notation N and
                                                    ' iName 7 give "N(ULS007)". The column rows never
                                                    ' close the case, since ridge rows follow.
                                                    If .CasCharges(iCasChargeElement).Type = Enu_TypeCasCharges.Seisme Then
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .Poteaux.Item(iPoteau).NoeudsClef(1), _
                                                                                  .CasCharges(iCasChargeElement).Notation & "(" & Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000") & ")", _
                                                                                  False, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)

                                                    Else
                                                        ' Non-seismic rows show the load case notation
                                                        ' alone.
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .Poteaux.Item(iPoteau).NoeudsClef(1), _
                                                                                  .CasCharges(iCasChargeElement).Notation, _
                                                                                  False, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)
                                                    End If
                                                Next
                                                '<<------- Edition des déplacements des poteaux

                                                '------>>>>>> Edition des déplacements des poteaux de faitage
                                                For iPoteau = 0 To (.Poteaux.Count - 2)

                                                    ' Ridge columns run from index 0 to Poteaux.Count −
                                                    ' 2, one fewer than the columns. For example, 3
                                                    ' columns give ridge indices 0 and 1.
                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    .DeplacementNode(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, .PoteauxFaitage(iPoteau).NoeudsClef(1), Multiplicateur, aDX(1), aDX(2), aDX(3), False)

                                                    If .CasCharges(iCasChargeElement).Type = Enu_TypeCasCharges.Seisme Then
                                                        ' The row for ridge index Poteaux.Count − 2 is
                                                        ' flagged as the last row of the case.
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .PoteauxFaitage(iPoteau).NoeudsClef(1), _
                                                                                  .CasCharges(iCasChargeElement).Notation & "(" & Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000") & ")", _
                                                                                  iPoteau = (.Poteaux.Count - 2), TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)
                                                    Else
                                                        ' Same call as above without the combination suffix.
                                                        ' The last-row flag again falls on ridge index
                                                        ' Poteaux.Count − 2.
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .PoteauxFaitage(iPoteau).NoeudsClef(1), _
                                                                                  .CasCharges(iCasChargeElement).Notation, _
                                                                                  iPoteau = (.Poteaux.Count - 2), TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)
                                                    End If
                                                Next
                                                '<<------- Edition des déplacements des poteaux de faitage

                                            Else
                                                ' Every model node from 1 to nbNodes is printed, and
                                                ' the row for node nbNodes closes the case.
                                                For Barycentre = 1 To .ModeleEF.nbNodes

                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    ' Same read as in the key-node branch, at every
                                                    ' model node in turn.
                                                    .DeplacementNode(Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, Barycentre, Multiplicateur, aDX(1), aDX(2), aDX(3), False)

                                                    If .CasCharges(iCasChargeElement).Type = Enu_TypeCasCharges.Seisme Then
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, Barycentre, _
                                                                                  .CasCharges(iCasChargeElement).Notation & "(" & Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000") & ")", _
                                                                                  Barycentre = .ModeleEF.nbNodes, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)

                                                    Else
                                                        EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, Barycentre, _
                                                                                  .CasCharges(iCasChargeElement).Notation, _
                                                                                  Barycentre = .ModeleEF.nbNodes, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(2) & ".", Libelles(1), Libelles(9), lAddEnteteTableau)
                                                    End If
                                                Next

                                            End If
                                        End If

                                        ' For a single-pass case this leaves the combination loop
                                        ' as soon as its rows are written.
                                        If Sens = 1 Then Exit For

                                    End If
                                Next
                            End If
                        Next iCasChargeElement

                        ' Closes the load-case table once every case has been handled.
                        FinTableauNdC()

                End Select
            End If

            'Déplacements à l'ELU
            '____________________
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                ' Same choice as for load cases: only the displayed ULS combinations in
                ' Personalisee mode, all of them otherwise.
                nbCasElem = .nbCombinaisonsELUAffichees
            Else
                nbCasElem = .nbCombinaisonsELU
            End If

            ' With no ULS combination to show, control jumps to LblELS, so neither title nor table
            ' is written for the ULS part.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_ULS Then
                If nbCasElem <= 0 Then GoTo LblELS

                Select Case InfoPORTAL.DetailNDC
                    Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                        AddTitreNdC(3, Libelles(0) & " " & Libelles(5) & " " & Libelles(3))
                        SauteLigneNdC()

                        ' Same page check as for the load-case table.
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                        AddLegendeTableau(50, Libelles(0) & " " & Libelles(5) & " " & Libelles(3) & ".", False)
                        ' Same indent of 23 as the first table, since the widths are shared.
                        AddLigneNDC("\TABLEAU " & VB.Format(50 - CInt(LargeurTableau / 2), "00"))
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(LargeurCells(1), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(2), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(3), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(4), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(5), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        ' Column one is headed with the "Comb." label instead of "Case".
                        AddCellFondTableauNdC(LargeurCells(1), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(6) & "\g")
                        AddCellFondTableauNdC(LargeurCells(2), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(9) & "\g")
                        AddCellFondTableauNdC(LargeurCells(3), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDX\g")
                        AddCellFondTableauNdC(LargeurCells(4), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDY\g")
                        AddCellFondTableauNdC(LargeurCells(5), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GRZ\g")

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(LargeurCells(1), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(2), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                        AddCellFondTableauNdC(LargeurCells(3), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                        AddCellFondTableauNdC(LargeurCells(4), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                        AddCellFondTableauNdC(LargeurCells(5), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Irad\i")

                        ' ULS combinations have their own result numbering, starting again at 1.
                        iCas = 0
                        TailleCas = 0
                        ' Loop variable over the imperfection variants.
                        Dim iImperfection As Enu_TypeImperfections
                        ' Holds the row label for the current combination and imperfection pass.
                        Dim sLegendeImperfection As String = String.Empty

                        For i_CasChargeElem = 0 To .CombinaisonsELU.Count - 1

                            ' Only active combinations receive a result index.
                            If .CombinaisonsELU(i_CasChargeElem).lActive Then
                                iCas += 1
                                ' Seismic combinations are scaled by Seisme.q, all others by 1.
                                If .CombinaisonsELU(i_CasChargeElem).TypeCombSEISME <> Enu_TypeCombSEISME.pasSEIME Then
                                    Multiplicateur = MyBatiment.Seisme.q
                                Else
                                    Multiplicateur = 1.0
                                End If

                                ' Hidden combinations in Personalisee mode keep their iCas but
                                ' write nothing.
                                If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee _
                                        OrElse .CombinaisonsELU(i_CasChargeElem).lDisplayResults Then

                                    ' TailleCas counts combinations, not imperfection passes. So
                                    ' every pass of the last displayed combination carries the
                                    ' same last-case flag.
                                    TailleCas += 1

                                    ' A combination without imperfection gets only the Sans pass.
                                    ' One with imperfection skips Sans and gets a pass for each
                                    ' remaining value of the range, PlusPhi and MoinsPhi among
                                    ' them, all reading the same iCas.
                                    For iImperfection = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi
                                        If (Not .CombinaisonsELU(i_CasChargeElem).lImperfection AndAlso iImperfection = Enu_TypeImperfections.Sans) _
                                                OrElse (.CombinaisonsELU(i_CasChargeElem).lImperfection AndAlso iImperfection <> Enu_TypeImperfections.Sans) Then

                                            ' With iName 12 the label is "ULS012", followed by the
                                            ' + or − marker for the PlusPhi and MoinsPhi passes.
                                            Select Case iImperfection
                                                Case Enu_TypeImperfections.Sans
                                                    sLegendeImperfection = Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000")

                                                Case Enu_TypeImperfections.PlusPhi
                                                    sLegendeImperfection = Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000") & " (\S+f\s)"

                                                Case Enu_TypeImperfections.MoinsPhi
                                                    sLegendeImperfection = Libelles(7) & VB.Format(.CombinaisonsELU(i_CasChargeElem).iName, "000") & " (\S-f\s)"
                                            End Select

                                            ' Re-armed for each imperfection pass, so every pass
                                            ' starts its own group of rows.
                                            lAddEnteteTableau = True

                                            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                                                OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lOnlyMaxValues) Then
                                                'Edition des déplacements des poteaux ------>>>>>>
                                                For iPoteau = 0 To (.Poteaux.Count - 1)

                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    ' ULS rows read results with the combination's own
                                                    ' TypeAnalyse and the current imperfection.
                                                    ' Load-case and SLS rows always read first-order
                                                    ' results without imperfection.
                                                    .DeplacementNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i_CasChargeElem).TypeAnalyse, iImperfection, iCas, .Poteaux.Item(iPoteau).NoeudsClef(1), Multiplicateur, aDX(1), aDX(2), aDX(3), False)

                                                    EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .Poteaux.Item(iPoteau).NoeudsClef(1), _
                                                                              sLegendeImperfection, False, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(3) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)

                                                Next
                                                '<<------- Edition des déplacements des poteaux

                                                '------>>>>>> Edition des déplacements des poteaux de faitage
                                                For iPoteau = 0 To (.Poteaux.Count - 2)

                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    ' Same read at the ridge column key nodes, for
                                                    ' indices 0 to Poteaux.Count − 2.
                                                    .DeplacementNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i_CasChargeElem).TypeAnalyse, iImperfection, iCas, .PoteauxFaitage(iPoteau).NoeudsClef(1), Multiplicateur, aDX(1), aDX(2), aDX(3), False)


                                                    ' The row for the last ridge index closes this
                                                    ' combination pass.
                                                    EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .PoteauxFaitage(iPoteau).NoeudsClef(1), _
                                                                              sLegendeImperfection, iPoteau = (.Poteaux.Count - 2), TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(3) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)

                                                Next
                                                '<<------- Edition des déplacements des poteaux de faitage
                                            Else
                                                ' All model nodes, with node nbNodes closing the
                                                ' pass.
                                                For Barycentre = 1 To .ModeleEF.nbNodes

                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    ' Same read as in the key-node branch, at every
                                                    ' model node.
                                                    .DeplacementNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i_CasChargeElem).TypeAnalyse, iImperfection, iCas, Barycentre, Multiplicateur, aDX(1), aDX(2), aDX(3), False)


                                                    EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, Barycentre, sLegendeImperfection, Barycentre = .ModeleEF.nbNodes, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(3) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)

                                                Next
                                            End If
                                        End If
                                    Next iImperfection
                                End If
                            End If
                        Next
                        ' Closes the ULS table after all combinations and passes.
                        FinTableauNdC()
                End Select
            End If

' Reached either by falling through after the ULS table or by the jump taken when no ULS
' combination is displayed.
LblELS:
            'Déplacements à l'ELS
            '____________________
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                ' This count marks the last printed SLS combination. The table is printed only
                ' when this count is greater than zero.
                nbCasElem = .nbCombinaisonsELSAffichees
            Else
                ' Outside Personalisee mode every SLS combination counts.
                nbCasElem = .nbCombinaisonsELS
            End If

            ' The SLS table needs both its enabling condition and a positive count. Otherwise
            ' nothing more is written and the method ends.
            If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse MyBatiment.Portiques(iPortique).NoteCalculPerso.lDisplacements_SLS Then
                If nbCasElem > 0 Then

                    Select Case InfoPORTAL.DetailNDC
                        Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                            AddTitreNdC(3, Libelles(0) & " " & Libelles(5) & " " & Libelles(4))
                            SauteLigneNdC()

                            ' Same page check as the other tables, keeping the title and header
                            ' rows together.
                            If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                            AddLegendeTableau(50, Libelles(0) & " " & Libelles(5) & " " & Libelles(4) & ".", False)
                            AddLigneNDC("\TABLEAU " & VB.Format(50 - CInt(LargeurTableau / 2), "00"))
                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellFondTableauNdC(LargeurCells(1), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(2), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(3), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(4), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(5), 7, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)

                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellFondTableauNdC(LargeurCells(1), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(6) & "\g")
                            AddCellFondTableauNdC(LargeurCells(2), 5, Mod_Declarations.PositionTexteInCell.Centre, "\G" & Libelles(9) & "\g")
                            AddCellFondTableauNdC(LargeurCells(3), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDX\g")
                            AddCellFondTableauNdC(LargeurCells(4), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GDY\g")
                            AddCellFondTableauNdC(LargeurCells(5), 5, Mod_Declarations.PositionTexteInCell.Centre, "\GRZ\g")

                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellFondTableauNdC(LargeurCells(1), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(2), 13, Mod_Declarations.PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(LargeurCells(3), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                            AddCellFondTableauNdC(LargeurCells(4), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Imm\i")
                            AddCellFondTableauNdC(LargeurCells(5), 13, Mod_Declarations.PositionTexteInCell.Centre, "\Irad\i")

                            ' SLS combinations are numbered from 1 on their own.
                            iCas = 0
                            TailleCas = 0

                            ' Unlike the load-case loop there is no seismic expansion here: each
                            ' active combination gives one result case.
                            For i_CasChargeElem = 0 To .CombinaisonsELS.Count - 1

                                ' Only active combinations receive a result index.
                                If .CombinaisonsELS(i_CasChargeElem).lActive Then
                                    iCas += 1

                                    ' Set for every active combination, even one that is not
                                    ' displayed.
                                    lAddEnteteTableau = True

                                    ' Hidden combinations in Personalisee mode keep their iCas but
                                    ' produce no rows.
                                    If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee _
                                            OrElse .CombinaisonsELS(i_CasChargeElem).lDisplayResults Then

                                        ' Counted only for displayed combinations, so it can be
                                        ' compared with nbCasElem.
                                        TailleCas += 1

                                        ' As in the other tables, Detaillee prints key nodes only.
                                        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee _
                                                OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lOnlyMaxValues) Then

                                            'Edition des déplacements des poteaux ------>>>>>>
                                            For iPoteau = 0 To (.Poteaux.Count - 1)

                                                InitLigneTableauNdC(5, HLIGNETABLE)
                                                ' SLS displacements are read unscaled (factor 1.0),
                                                ' first-order and without imperfection, whatever the
                                                ' combination.
                                                .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, .Poteaux.Item(iPoteau).NoeudsClef(1), 1.0, aDX(1), aDX(2), aDX(3), False)


                                                ' With the default labels, iName 3 gives "SLS003".
                                                EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .Poteaux.Item(iPoteau).NoeudsClef(1), _
                                                                          Libelles(8) & VB.Format(.CombinaisonsELS(i_CasChargeElem).iName, "000"), False, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(4) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)
                                            Next
                                            '<<------- Edition des déplacements des poteaux

                                            '------>>>>>> Edition des déplacements des poteaux de faitage
                                            For iPoteau = 0 To (.Poteaux.Count - 2)

                                                InitLigneTableauNdC(5, HLIGNETABLE)
                                                ' The integer 1 passed here is the same unit factor
                                                ' as the 1.0 used above.
                                                .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, .PoteauxFaitage(iPoteau).NoeudsClef(1), 1, aDX(1), aDX(2), aDX(3), False)


                                                ' The row for ridge index Poteaux.Count − 2 closes
                                                ' the combination.
                                                EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, .PoteauxFaitage(iPoteau).NoeudsClef(1), _
                                                                          Libelles(8) & VB.Format(.CombinaisonsELS(i_CasChargeElem).iName, "000"), iPoteau = (.Poteaux.Count - 2), TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(4) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)
                                            Next

                                            '<<------- Edition des déplacements des poteaux de faitage
                                        Else
                                            ' Every model node from 1 to nbNodes is printed.
                                            For Barycentre = 1 To .ModeleEF.nbNodes

                                                InitLigneTableauNdC(5, HLIGNETABLE)
                                                ' Same unscaled first-order read as the key-node
                                                ' branch, at every model node.
                                                .DeplacementNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, iCas, Barycentre, 1, aDX(1), aDX(2), aDX(3), False)


                                                ' The row for node nbNodes closes the combination.
                                                EditeDeplacements_Element(iPortique, iCas, LargeurCells, aDX, Barycentre, _
                                                                          Libelles(8) & VB.Format(.CombinaisonsELS(i_CasChargeElem).iName, "000"), Barycentre = .ModeleEF.nbNodes, TailleCas = nbCasElem, Libelles(0) & " " & Libelles(5) & " " & Libelles(4) & ".", Libelles(6), Libelles(9), lAddEnteteTableau)

                                            Next
                                        End If
                                    End If
                                End If
                            Next
                            '<<------- Edition des déplacements  des poteaux
                            FinTableauNdC()
                    End Select
                End If
            End If
        End With
    End Sub
#End Region 'Edition des déplacements des portiques

#End Region 'Notes de calcul spécifiques à chaque portique 

End Module
