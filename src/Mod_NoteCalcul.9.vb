' Writes the user-defined loads chapter of one frame's calculation note, in the requested
' language, by appending titles, lines and tables to the shared note through the AddTitreNdC,
' AddLigneNDC, table-cell and page-break helpers. Labels start as English defaults and are then
' overwritten from the "#NDCLOADS" block of the language file. The routine first prints one
' summary table of the frame's User-type load cases. For each of those cases it then prints an
' optional member-weight table, a concentrated-load table and a distributed-load table, read
' element by element. Page breaks are decided by comparing MyNote.nbLignes with 56, and a table
' that spills over a page is closed and reopened with its legend and headers repeated.
Option Strict Off
Option Explicit On

Imports PortalPlus.Cls_Espace
Imports Elnevik_Analys2D_PTP.Cls_ModeleCADRE
Imports Elnevik_Analys2D_PTP
Imports Elnevik_Analys2D_PTP.Enumerations



''' <summary>
''' The routine reads module-level state (MyBatiment, MyNote, Bloc, Mots, AlphaCRLim, TABW2,
''' HLIGNETABLE) and works only by appending to the note, so its effect depends on how many lines
''' the note already holds when it is called.
''' </summary>
Module Mod_NoteCalcul

#Region "Écriture Note de Calcul (Description paramètres utilisateur)"

    '***********************************************************************************************************
    'Sub-routine     : EditeChargesUser
    'Description     : description of the user defined loads
    'Enrgs           : iportique : numero du portique Cadre
    '                              Langue : "FR" or "ENG"
    'Sorties         : 
    'Common Variables: 
    'Creation date   : 14/08/2018
    '***********************************************************************************************************
    Private Sub EditeChargesUser(ByVal iPortique As Integer, ByVal Langue As String)

        ' MyNoteLng reads the language file. The three Taillecel arrays hold the column widths of
        ' the three table layouts: 6 columns for the summary, 9 for concentrated loads, and 10 or
        ' 11 for distributed loads. Index 0 is set to 0 and left out of every width sum, so index
        ' k is column k.
        Dim MyNoteLng As cls_LinesOfFile, sOpenLng As String
        ' Itab and nbConcentrees/nbReparties work as a pair in each load table. One holds how many
        ' rows the current element will produce for the table, and the other is the running row
        ' number. Together they let each row know whether it is the first, a middle or the last
        ' row of that element's group.
        Dim Itab, nbConcentrees, nbReparties As Integer
        Dim iElement As Integer
        Dim Libelles() As String
        Dim Tailletotale, Tailletotale2 As Integer, Taillecel() As Integer, Taillecel1() As Integer, Taillecel2() As Integer
        ' i runs over the frame's whole CasCharges list, not only the User cases. nbCasUserDefined
        ' counts the User cases reached so far, and nbTotalCasUser holds their total. iElmtChgConc
        ' indexes the concentrated loads of one element.
        Dim i As Integer, j As Integer, k As Integer, l As Integer, nbCasUserDefined As Integer, nbTotalCasUser As Integer, iElmtChgConc As Integer
        ' MyElement is refilled by DetermineElement for each element index before its load lists
        ' are read. ChargeDone is reused as the found flag of each existence scan and is reset
        ' before every scan.
        Dim MyElement As Cls_Element, n As Integer, ChargeDone As Boolean


        ' Libelles grows one slot at a time with ReDim Preserve, so iType ends at 28 and the array
        ' has 29 entries. Each label sits at a fixed index, and the key lookups after the language
        ' file is read write to those same indices.
        Dim iType As Integer = -1
        'Titre
        iType += 1
        ReDim Libelles(iType)
        Libelles(0) = "User-defnied load cases"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(1) = "Load case"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(2) = "Members weight"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(3) = "Members weight is not taken into account"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(4) = "No load is defined by User"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(5) = "Concentrated loads"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(6) = "Distributed loads"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(7) = "Notation"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(8) = "Description"

        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(9) = "Permanent loads"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(10) = "Position"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(11) = "superior flange"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(12) = "inferior flange"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(13) = "left flange"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(14) = "right flange"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(15) = "gravity centre"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(16) = "System"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(17) = "global"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(18) = "local"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(19) = "projected"

        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(20) = "Active"

        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(21) = "distance from the left end"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(22) = "No."

        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(23) = "No concentrated load is defined"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(24) = "No distributed load is defined"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(25) = "Snow load cases"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(26) = "Wind load cases"
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(27) = "see the snow calculation sheet "
        iType += 1
        ReDim Preserve Libelles(iType)
        Libelles(28) = "see the wind calculation sheet "

        'update of the note of calculation
        sOpenLng = GetNoteLNGFromLangue(Langue)


        ' The reader is opened on the "#NDCLOADS" section of that file. CreationBloc fills Bloc
        ' with the keyed texts that the Try block reads into the label array.
        MyNoteLng = New cls_LinesOfFile(sOpenLng, "#NDCLOADS")

        MyNoteLng.CreationBloc(Bloc)
        ' The lookups run in order. If one key throws, the labels already read keep the file's
        ' text and all later ones keep the English defaults set above.
        Try

            Libelles(0) = Bloc.Item("LOADS")
            Libelles(1) = Bloc.Item("LOADCASE")
            Libelles(2) = Bloc.Item("WEIGHT")
            Libelles(3) = Bloc.Item("NOWEIGHT")
            Libelles(4) = Bloc.Item("ANY")
            Libelles(5) = Bloc.Item("CONCENTRATED")
            Libelles(6) = Bloc.Item("DISTRIBUTED")
            Libelles(7) = Bloc.Item("NOTATION")
            Libelles(8) = Bloc.Item("DESCRIPTION")

            Libelles(9) = Bloc.Item("PERMANENT")
            Libelles(10) = Bloc.Item("POSITION")
            Libelles(11) = Bloc.Item("SUPFLANGE")
            Libelles(12) = Bloc.Item("INFFLANGE")
            Libelles(13) = Bloc.Item("LEFTFLANGE")
            Libelles(14) = Bloc.Item("RIGHTFLANGE")
            Libelles(15) = Bloc.Item("GRAVITY")
            Libelles(16) = Bloc.Item("SYSTEM")
            Libelles(17) = Bloc.Item("GLOBAL")
            Libelles(18) = Bloc.Item("LOCAL")
            Libelles(19) = Bloc.Item("PROJECTED")
            Libelles(20) = Bloc.Item("ACTIVE")
            Libelles(21) = Bloc.Item("LEFTEND")
            Libelles(22) = Bloc.Item("LOADNO")
            Libelles(23) = Bloc.Item("NOCONCENTRATED")
            Libelles(24) = Bloc.Item("NODISTRIBUTED")
            Libelles(25) = Bloc.Item("SNOW")
            Libelles(26) = Bloc.Item("WIND")
            Libelles(27) = Bloc.Item("SEESNOW")
            Libelles(28) = Bloc.Item("SEEWIND")
        Catch ex As Exception

            ' After the message the routine is not aborted. The chapter is still written with
            ' whatever mix of file texts and defaults the array holds.
            MsgBox("Error in reading the language file " & sOpenLng, MsgBoxStyle.Critical)
        End Try

        ' Level-2 title for the whole chapter, followed by one blank line.
        AddTitreNdC(2, Libelles(0))
        SauteLigneNdC()


        'description des cas spécifiques
        ReDim Taillecel(6) : Taillecel(0) = 0 : Taillecel(1) = 14 : Taillecel(2) = 10 : Taillecel(3) = 25 : Taillecel(4) = 8 : Taillecel(5) = 8 : Taillecel(6) = 8

        ' Summary table width: 14 + 10 + 25 + 8 + 8 + 8 = 73 units. The total is used only to
        ' centre the table and its continuations.
        Tailletotale = 0

        For i = 1 To UBound(Taillecel)
            Tailletotale += Taillecel(i)
        Next

        '###############################################################################################################################
        '################## Affichage des descriptions des cas de charges #################################################################################
        '###############################################################################################################################

        nbTotalCasUser = 0
        ' The User cases are counted before any row is written. The split test in the row loop
        ' uses this total so that it never opens a continuation table after the last User case.
        For i = 0 To MyBatiment.Portiques(iPortique).CasCharges.Count - 1

            If MyBatiment.Portiques(iPortique).CasCharges(i).Type = Enu_TypeCasCharges.User Then
                nbTotalCasUser += 1
            End If
        Next i

        ' The element reference starts out empty. Every use below comes after a DetermineElement
        ' call for the current index has filled it.
        MyElement = Nothing
        ChargeDone = False
        ' A table is moved to a new page when fewer than five lines remain for its legend and
        ' headers. For example, at 52 lines, 52 + 5 = 57 > 56, so SautePageNdC runs first. The
        ' same five-line margin is checked before every table in this routine.
        If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
        End If

        ' The legend's last argument is False for the first part of a table. The identical legend
        ' is written with True when the table continues after a page break.
        AddLegendeTableau(50, Libelles(0) & ".", False)
        ' The table's left position is 50 minus half its width. With 73 units, CInt(36.5) uses
        ' banker's rounding to even and gives 36, so the table starts at 14.
        AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale / 2))
        ' Header row of six shaded cells: case number, notation, description, and three factor
        ' columns. These are filled below from Psi0, Psi1 and Psi2.
        InitLigneTableauNdC(6, HLIGNETABLE)

        AddCellFondTableauNdC(Taillecel(1), 15, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
        AddCellFondTableauNdC(Taillecel(2), 15, PositionTexteInCell.Centre, "\G" & Libelles(7) & "\g")
        AddCellFondTableauNdC(Taillecel(3), 15, PositionTexteInCell.Centre, "\G" & Libelles(8) & "\g")
        AddCellFondTableauNdC(Taillecel(4), 15, PositionTexteInCell.Centre, "\G\Sy\s\-0\=\g")
        AddCellFondTableauNdC(Taillecel(5), 15, PositionTexteInCell.Centre, "\G\Sy\s\-1\=\g")
        AddCellFondTableauNdC(Taillecel(6), 15, PositionTexteInCell.Centre, "\G\Sy\s\-2\=\g")

        nbCasUserDefined = 0

        ' Second pass over the list writes one row per User-type case, in list order. Cases of
        ' other types are skipped silently.
        For i = 0 To MyBatiment.Portiques(iPortique).CasCharges.Count - 1
            If MyBatiment.Portiques(iPortique).CasCharges(i).Type = Enu_TypeCasCharges.User Then

                nbCasUserDefined += 1

                InitLigneTableauNdC(6, HLIGNETABLE)
                ' The printed number is the case's position in the full list plus one. For
                ' example, the list [User, non-User, User] gives rows numbered 1 and 3, matching
                ' the titles of the per-case sections further down.
                AddCellTableauNdC(Taillecel(1), 15, PositionTexteInCell.Centre, i + 1)
                AddCellTableauNdC(Taillecel(2), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).CasCharges(i).Notation)
                ' The first User case is labelled with the permanent-loads text instead of its own
                ' Description. Only later cases show their Description.
                If nbCasUserDefined = 1 Then
                    AddCellTableauNdC(Taillecel(3), 15, PositionTexteInCell.Centre, Libelles(9))
                Else
                    AddCellTableauNdC(Taillecel(3), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).CasCharges(i).Description)
                End If
                ' Factor values are printed only for the second and later User cases, as
                ' dimensionless values through GetStringWithUnit. The first User case gets three
                ' empty cells to keep the row complete.
                If (nbCasUserDefined) > 1 Then
                    AddCellTableauNdC(Taillecel(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).CasCharges(i).Psi0, enu_TypeVariable.SansDimension, False))
                    AddCellTableauNdC(Taillecel(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).CasCharges(i).Psi1, enu_TypeVariable.SansDimension, False))
                    AddCellTableauNdC(Taillecel(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).CasCharges(i).Psi2, enu_TypeVariable.SansDimension, False))

                Else
                    AddCellTableauNdC(Taillecel(4), 15, PositionTexteInCell.Centre, "")
                    AddCellTableauNdC(Taillecel(5), 15, PositionTexteInCell.Centre, "")
                    AddCellTableauNdC(Taillecel(6), 15, PositionTexteInCell.Centre, "")
                End If
                ' The note is checked after each row. Once it has passed 56 lines and more User
                ' cases remain, the table is closed, a page is started, and the legend and both
                ' header groups are written again. The last row never triggers a split; it is
                ' followed only by FinTableauNdC.
                If MyNote.nbLignes > 56 Then
                    If nbCasUserDefined < nbTotalCasUser Then
                        FinTableauNdC()
                        SautePageNdC()
                        ' The line count is tested again right after the page break, with the same
                        ' five-line margin used before the first part of the table.
                        If MyNote.nbLignes + 5 > 56 Then
                            SautePageNdC()
                        End If

                        AddLegendeTableau(50, Libelles(0) & ".", True)
                        AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale / 2))
                        InitLigneTableauNdC(6, HLIGNETABLE)

                        AddCellFondTableauNdC(Taillecel(1), 15, PositionTexteInCell.Centre, "\G" & Libelles(1) & "\g")
                        AddCellFondTableauNdC(Taillecel(2), 15, PositionTexteInCell.Centre, "\G" & Libelles(7) & "\g")
                        AddCellFondTableauNdC(Taillecel(3), 15, PositionTexteInCell.Centre, "\G" & Libelles(8) & "\g")
                        AddCellFondTableauNdC(Taillecel(4), 15, PositionTexteInCell.Centre, "\G\Sy\s\-0\=\g")
                        AddCellFondTableauNdC(Taillecel(5), 15, PositionTexteInCell.Centre, "\G\Sy\s\-1\=\g")
                        AddCellFondTableauNdC(Taillecel(6), 15, PositionTexteInCell.Centre, "\G\Sy\s\-2\=\g")
                    End If
                End If

            End If
        Next i

        ' Closes the summary table, whether it ended on the first page or on a continuation page.
        FinTableauNdC()



        '##########################################################################################################################
        '###################################### Tableaux des descriptions pour les cas spécifiques ########################################################
        '##########################################################################################################################

        ReDim Taillecel1(9) : Taillecel1(0) = 0 : Taillecel1(1) = 18 : Taillecel1(2) = 4 : Taillecel1(3) = 8 : Taillecel1(4) = 14 : Taillecel1(5) = 8
        Taillecel1(6) = 8 : Taillecel1(7) = 8 : Taillecel1(8) = 8 : Taillecel1(9) = 8

        ' Concentrated-load widths: 18 + 4 + 8 + 14 + 8 × 5 = 84. This table starts at 50 − 42 =
        ' 8, and its footnote uses the same position.
        Tailletotale = 0

        For j = 1 To UBound(Taillecel1)
            Tailletotale += Taillecel1(j)
        Next
        ' Distributed-load widths: 18 + 4 + 7 + 7 + 14 + 7 × 6 = 92 for 11 columns. Column 11
        ' holds the Active flag.
        ReDim Taillecel2(11) : Taillecel2(0) = 0 : Taillecel2(1) = 18 : Taillecel2(2) = 4 : Taillecel2(3) = 7 : Taillecel2(4) = 7 : Taillecel2(5) = 14
        Taillecel2(6) = 7 : Taillecel2(7) = 7 : Taillecel2(8) = 7 : Taillecel2(9) = 7 : Taillecel2(10) = 7 : Taillecel2(11) = 7

        ' Tailletotale2 covers all 11 columns. The member-weight table, which has no Active
        ' column, subtracts Taillecel2(11) from it when centring.
        Tailletotale2 = 0

        For k = 1 To UBound(Taillecel2)
            Tailletotale2 += Taillecel2(k)
        Next

        'loop in load cases defined by the user
        nbCasUserDefined = 0
        ' Third pass: one section per User-type case. Each section has a title, the member-weight
        ' report (index 0 only), the concentrated loads, and then the distributed loads. Each load
        ' part is either a table with a footnote or a single line saying no such load is defined.
        For i = 0 To MyBatiment.Portiques(iPortique).CasCharges.Count - 1
            If MyBatiment.Portiques(iPortique).CasCharges(i).Type = Enu_TypeCasCharges.User Then

                nbCasUserDefined += 1
                'Specific load cases
                AddTitreNdC(3, Libelles(1) & " " & i + 1 & " (" & MyBatiment.Portiques(iPortique).CasCharges(i).Notation & ")")
                SauteLigneNdC()
                'dead weight
                If i = 0 Then
                    ' When lDeadWeight is False, a single indented line states that member weight
                    ' is not taken into account. No table follows.
                    If MyBatiment.Portiques(iPortique).lDeadWeight = False Then
                        AddLigneNDC(TABW2 & Libelles(3))
                        SauteLigneNdC()
                    End If
                End If

                If i = 0 Then
                    If MyBatiment.Portiques(iPortique).lDeadWeight Then
                        If MyNote.nbLignes + 5 > 56 Then
                            SautePageNdC()
                        End If
                        ' With lDeadWeight set, the table lists every distributed load of case 0
                        ' whose own lDeadWeight flag is set, element by element.
                        AddLegendeTableau(50, Libelles(2), False)
                        ' Width without the Active column: 92 − 7 = 85. CInt(42.5) rounds to even,
                        ' giving 42, so the table starts at 50 − 42 = 8.
                        AddLigneNDC("\TABLEAU " & 50 - CInt((Tailletotale2 - Taillecel2(11)) / 2))
                        ' Two shaded header rows follow. The names row uses cell code 7 and the
                        ' units row uses code 13. Positions are shown in cm and intensities in
                        ' kN/m.
                        InitLigneTableauNdC(10, HLIGNETABLE)
                        AddCellFondTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                        AddCellFondTableauNdC(Taillecel2(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                        AddCellFondTableauNdC(Taillecel2(3), 7, PositionTexteInCell.Centre, "\Gx\-1\=\g")
                        AddCellFondTableauNdC(Taillecel2(4), 7, PositionTexteInCell.Centre, "\Gx\-2\=\g")
                        AddCellFondTableauNdC(Taillecel2(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                        AddCellFondTableauNdC(Taillecel2(6), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                        AddCellFondTableauNdC(Taillecel2(7), 7, PositionTexteInCell.Centre, "\Gq\-x,1\=\g")
                        AddCellFondTableauNdC(Taillecel2(8), 7, PositionTexteInCell.Centre, "\Gq\-x,2\=\g")
                        AddCellFondTableauNdC(Taillecel2(9), 7, PositionTexteInCell.Centre, "\Gq\-y,1\=\g")
                        AddCellFondTableauNdC(Taillecel2(10), 7, PositionTexteInCell.Centre, "\Gq\-y,2\=\g")

                        ' Units row. The element, number, position and system columns are left
                        ' empty so the row lines up under the names row.
                        InitLigneTableauNdC(10, HLIGNETABLE)
                        AddCellFondTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(Taillecel2(2), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(Taillecel2(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                        AddCellFondTableauNdC(Taillecel2(4), 13, PositionTexteInCell.Centre, "\Icm\i")
                        AddCellFondTableauNdC(Taillecel2(5), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(Taillecel2(6), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(Taillecel2(7), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                        AddCellFondTableauNdC(Taillecel2(8), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                        AddCellFondTableauNdC(Taillecel2(9), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                        AddCellFondTableauNdC(Taillecel2(10), 13, PositionTexteInCell.Centre, "\IkN/m\i")

                        'Affecter charges user défined to elements
                        For iElement = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
                            'write actions
                            MyBatiment.Portiques(iPortique).DetermineElement(iElement, MyElement, n)

                            ' For each element, the member-weight loads of case i are counted
                            ' before any row is written. That count tells the row loop which row
                            ' is the element's last.
                            nbReparties = 0
                            For l = 0 To MyElement.ChargesReparties.Count - 1
                                If MyElement.ChargesReparties(l).iCasDeCharges = i Then
                                    If MyElement.ChargesReparties(l).lDeadWeight Then
                                        nbReparties += 1
                                    End If
                                End If
                            Next l
                            ' Itab restarts at 0 for each element. It is the row number shown in
                            ' the No. column, so numbering restarts at 1 for every element.
                            Itab = 0

                            For l = 0 To MyElement.ChargesReparties.Count - 1
                                If MyElement.ChargesReparties(l).iCasDeCharges = i Then
                                    If MyElement.ChargesReparties(l).lDeadWeight Then
                                        Itab += 1
                                        InitLigneTableauNdC(10, HLIGNETABLE)

                                        ' Only the first row of an element's group carries the
                                        ' element name. A group of one row uses code 15, like
                                        ' every other data cell. In larger groups the first row
                                        ' uses 7, the last 13 and middle rows 5, the same codes
                                        ' the two header rows use.
                                        If Itab = 1 Then
                                            If nbReparties = 1 Then
                                                AddCellTableauNdC(Taillecel2(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                            Else
                                                AddCellTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                            End If

                                        ElseIf Itab = nbReparties Then
                                            AddCellTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "") 'Elt
                                        Else
                                            AddCellTableauNdC(Taillecel2(1), 5, PositionTexteInCell.Centre, "") 'Elt
                                        End If
                                        ' The No. cell receives the integer row number directly.
                                        ' The position and intensity cells receive strings
                                        ' produced by GetStringWithUnit.
                                        AddCellTableauNdC(Taillecel2(2), 15, PositionTexteInCell.Centre, Itab) 'No
                                        ' The start and end positions x1 and x2 are multiplied by
                                        ' AlphaCRLim before formatting and appear under the cm
                                        ' header.
                                        AddCellTableauNdC(Taillecel2(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).x1 * AlphaCRLim, enu_TypeVariable.SansDimension, False)) 'x1 \-1\=
                                        AddCellTableauNdC(Taillecel2(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).x2 * AlphaCRLim, enu_TypeVariable.SansDimension, False)) 'x2 \-2\=

                                        ' The position label depends on both the load's vertical
                                        ' position and the element index. SemelleSup gives the
                                        ' left or superior flange label, SemelleInf the right or
                                        ' inferior flange label, and any other value the
                                        ' gravity-centre label.
                                        Select Case MyElement.ChargesReparties(l).PositionVerticale
                                            Case Enu_PositionsVerticales.SemelleSup

                                                ' Left/right labels go to three index ranges: up to
                                                ' nbTravees; strictly between 3·nbTravees and
                                                ' 3·nbTravees + nbPoteauxFaitage + 1; and above
                                                ' 3·nbTravees + nbPoteauxFaitage + nbPoutresPlancher
                                                ' + 1. Example with nbTravees 2, nbPoteauxFaitage 1,
                                                ' nbPoutresPlancher 2: elements 0–2, 7 and 11 onward
                                                ' are left/right, while 3–6 and 8–10 are
                                                ' superior/inferior.
                                                If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                                    AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(13)) 'Position
                                                Else
                                                    AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(11)) 'Position
                                                End If
                                            Case Enu_PositionsVerticales.SemelleInf
                                                ' The SemelleInf branch repeats the same index test,
                                                ' so an element labelled left for top loads is
                                                ' labelled right for bottom loads.
                                                If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                                    AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(14)) 'Position
                                                Else
                                                    AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(12)) 'Position
                                                End If
                                            Case Else
                                                AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(15)) 'Position
                                        End Select
                                        ' The axis system Globale, Local or Projete selects the
                                        ' global, local or projected label for the System column.
                                        Select Case MyElement.ChargesReparties(l).Repere
                                            Case Enu_Reperes.Globale
                                                AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(17)) 'système
                                            Case Enu_Reperes.Local
                                                AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(18)) 'système
                                            Case Enu_Reperes.Projete
                                                AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(19)) 'système
                                        End Select

                                        ' Intensities are divided by 1000 for the kN/m column. For
                                        ' example, qh1 = 2500 prints as 2.5. The same scaling
                                        ' applies to qh2, qv1 and qv2.
                                        AddCellTableauNdC(Taillecel2(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qh1 / 1000, enu_TypeVariable.SansDimension, False)) 'q-x,1

                                        AddCellTableauNdC(Taillecel2(8), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qh2 / 1000, enu_TypeVariable.SansDimension, False)) 'q-x,2
                                        AddCellTableauNdC(Taillecel2(9), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qv1 / 1000, enu_TypeVariable.SansDimension, False)) 'q-y,1
                                        AddCellTableauNdC(Taillecel2(10), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qv2 / 1000, enu_TypeVariable.SansDimension, False)) 'q-y,2

                                        ' A split is made only while this element still has rows
                                        ' left (Itab < nbReparties). After an element's last row
                                        ' the table simply continues, and the next element's rows
                                        ' trigger the test again.
                                        If MyNote.nbLignes > 56 Then
                                            If Itab < nbReparties Then
                                                FinTableauNdC()
                                                SautePageNdC()
                                                ' The page is checked again after the break, with
                                                ' the same five-line margin as the first part, so
                                                ' the repeated legend and headers have room.
                                                If MyNote.nbLignes + 5 > 56 Then
                                                    SautePageNdC()
                                                End If

                                                ' The continuation legend is marked True. It is
                                                ' placed at the same left position as the first
                                                ' part, so both parts line up.
                                                AddLegendeTableau(50, Libelles(2), True)
                                                AddLigneNDC("\TABLEAU " & 50 - CInt((Tailletotale2 - Taillecel2(11)) / 2))
                                                InitLigneTableauNdC(10, HLIGNETABLE)

                                                AddCellFondTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                                                AddCellFondTableauNdC(Taillecel2(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                                                AddCellFondTableauNdC(Taillecel2(3), 7, PositionTexteInCell.Centre, "\Gx\-1\=\g")
                                                AddCellFondTableauNdC(Taillecel2(4), 7, PositionTexteInCell.Centre, "\Gx\-2\=\g")
                                                AddCellFondTableauNdC(Taillecel2(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                                                AddCellFondTableauNdC(Taillecel2(6), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                                                AddCellFondTableauNdC(Taillecel2(7), 7, PositionTexteInCell.Centre, "\Gq\-x,1\=\g")
                                                AddCellFondTableauNdC(Taillecel2(8), 7, PositionTexteInCell.Centre, "\Gq\-x,2\=\g")
                                                AddCellFondTableauNdC(Taillecel2(9), 7, PositionTexteInCell.Centre, "\Gq\-y,1\=\g")
                                                AddCellFondTableauNdC(Taillecel2(10), 7, PositionTexteInCell.Centre, "\Gq\-y,2\=\g")
                                                ' The units row is repeated as well, so each page
                                                ' shows both header rows above the data.
                                                InitLigneTableauNdC(10, HLIGNETABLE)
                                                AddCellFondTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "")
                                                AddCellFondTableauNdC(Taillecel2(2), 13, PositionTexteInCell.Centre, "")
                                                AddCellFondTableauNdC(Taillecel2(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                                                AddCellFondTableauNdC(Taillecel2(4), 13, PositionTexteInCell.Centre, "\Icm\i")
                                                AddCellFondTableauNdC(Taillecel2(5), 13, PositionTexteInCell.Centre, "")
                                                AddCellFondTableauNdC(Taillecel2(6), 13, PositionTexteInCell.Centre, "")
                                                AddCellFondTableauNdC(Taillecel2(7), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                                AddCellFondTableauNdC(Taillecel2(8), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                                AddCellFondTableauNdC(Taillecel2(9), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                                AddCellFondTableauNdC(Taillecel2(10), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                            End If
                                        End If

                                    End If

                                End If
                            Next l
                        Next iElement
                        ' Closes the member-weight table after every element has been scanned for
                        ' case 0.
                        FinTableauNdC()

                        'cartouche des variables calculées
                        AddLigneNDC("\T" & Format(50 - CInt((Tailletotale2 - Taillecel2(11)) / 2), "00") & "\I" & Mots(5) & " : x\-1\=, x\-2\= - " & Libelles(21) & "\i")
                        SauteLigneNdC()

                    End If
                End If

                'end dead weight

                'Affichage des Charges Concentrées
                'déterminer si il y a des charges concentrées
                ChargeDone = False
                ' Existence scan: it stops at the first concentrated load of case i on any
                ' element. The inner Exit For leaves the load loop, and the test after it leaves
                ' the element loop. Unlike the distributed scan, there is no dead-weight filter
                ' here.
                For iElement = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1

                    MyBatiment.Portiques(iPortique).DetermineElement(iElement, MyElement, n)
                    For l = 0 To MyElement.ChargesConcentrees.Count - 1


                        If MyElement.ChargesConcentrees(l).iCasDeCharges = i Then
                            ChargeDone = True
                            Exit For
                        End If
                    Next
                    If ChargeDone Then Exit For
                Next
                ' If the scan found nothing, a single indented line saying no concentrated load is
                ' defined replaces both the table and its footnote.
                If ChargeDone Then

                    'title
                    If MyNote.nbLignes + 5 > 56 Then
                        SautePageNdC()
                    End If

                    ' The legend carries the case number i + 1, so tables from different cases
                    ' stay distinguishable when they follow each other or split across pages.
                    AddLegendeTableau(50, Libelles(5) & " (" & Libelles(1) & " " & i + 1 & ")", False)
                    AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale / 2))
                    ' Nine columns: element, No., x, position, system, Fx, Fy, M and Active. The
                    ' units row shows cm, kN, kN and kN.m under the value columns.
                    InitLigneTableauNdC(9, HLIGNETABLE)

                    AddCellFondTableauNdC(Taillecel1(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                    AddCellFondTableauNdC(Taillecel1(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                    AddCellFondTableauNdC(Taillecel1(3), 7, PositionTexteInCell.Centre, "\Gx\g")
                    AddCellFondTableauNdC(Taillecel1(4), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                    AddCellFondTableauNdC(Taillecel1(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                    AddCellFondTableauNdC(Taillecel1(6), 7, PositionTexteInCell.Centre, "\GF\-x\=\g")
                    AddCellFondTableauNdC(Taillecel1(7), 7, PositionTexteInCell.Centre, "\GF\-y\=\g")
                    AddCellFondTableauNdC(Taillecel1(8), 7, PositionTexteInCell.Centre, "\GM\g")
                    AddCellFondTableauNdC(Taillecel1(9), 7, PositionTexteInCell.Centre, "\G" & Libelles(20) & "\g")

                    ' Units row, coded 13 like the member-weight units row. Non-numeric columns
                    ' are left blank.
                    InitLigneTableauNdC(9, HLIGNETABLE)
                    AddCellFondTableauNdC(Taillecel1(1), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel1(2), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel1(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                    AddCellFondTableauNdC(Taillecel1(4), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel1(5), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel1(6), 13, PositionTexteInCell.Centre, "\IkN\i")
                    AddCellFondTableauNdC(Taillecel1(7), 13, PositionTexteInCell.Centre, "\IkN\i")
                    AddCellFondTableauNdC(Taillecel1(8), 13, PositionTexteInCell.Centre, "\IkN.m\i")
                    AddCellFondTableauNdC(Taillecel1(9), 13, PositionTexteInCell.Centre, "")

                    'Affecter charges user défined to elements
                    For iElement = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
                        'write actions
                        MyBatiment.Portiques(iPortique).DetermineElement(iElement, MyElement, n)

                        ' Itab counts all concentrated loads of case i on this element before
                        ' writing, and nbConcentrees is the running row number. This is the
                        ' reverse of the member-weight block, where Itab was the running number.
                        Itab = 0

                        For l = 0 To MyElement.ChargesConcentrees.Count - 1

                            If MyElement.ChargesConcentrees(l).iCasDeCharges = i Then
                                Itab += 1
                            End If
                        Next

                        nbConcentrees = 0

                        ' A separate loop variable indexes the same list a second time, this time
                        ' writing one row per matching load.
                        For iElmtChgConc = 0 To MyElement.ChargesConcentrees.Count - 1

                            If MyElement.ChargesConcentrees(iElmtChgConc).iCasDeCharges = i Then
                                nbConcentrees += 1
                                InitLigneTableauNdC(9, HLIGNETABLE)

                                ' Rows use the same first, middle and last coding as the
                                ' member-weight table, with nbConcentrees as the row number and
                                ' Itab as the group size.
                                If nbConcentrees = 1 Then
                                    If Itab = 1 Then
                                        AddCellTableauNdC(Taillecel1(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                    Else
                                        AddCellTableauNdC(Taillecel1(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                    End If
                                ElseIf nbConcentrees = Itab Then
                                    AddCellTableauNdC(Taillecel1(1), 13, PositionTexteInCell.Centre, "") 'Elt
                                Else
                                    AddCellTableauNdC(Taillecel1(1), 5, PositionTexteInCell.Centre, "") 'Elt
                                End If
                                AddCellTableauNdC(Taillecel1(2), 15, PositionTexteInCell.Centre, nbConcentrees) 'No
                                ' The single position x is multiplied by AlphaCRLim before
                                ' formatting, as x1 and x2 are for distributed loads.
                                AddCellTableauNdC(Taillecel1(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesConcentrees(iElmtChgConc).x * AlphaCRLim, enu_TypeVariable.SansDimension, False)) 'x

                                Select Case MyElement.ChargesConcentrees(iElmtChgConc).PositionVerticale
                                    Case Enu_PositionsVerticales.SemelleSup
                                        If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                            AddCellTableauNdC(Taillecel1(4), 15, PositionTexteInCell.Centre, Libelles(13)) 'Position
                                        Else
                                            AddCellTableauNdC(Taillecel1(4), 15, PositionTexteInCell.Centre, Libelles(11)) 'Position
                                        End If
                                    Case Enu_PositionsVerticales.SemelleInf
                                        If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                            AddCellTableauNdC(Taillecel1(4), 15, PositionTexteInCell.Centre, Libelles(14)) 'Position
                                        Else
                                            AddCellTableauNdC(Taillecel1(4), 15, PositionTexteInCell.Centre, Libelles(12)) 'Position
                                        End If
                                    Case Else
                                        AddCellTableauNdC(Taillecel1(4), 15, PositionTexteInCell.Centre, Libelles(15)) 'Position
                                End Select
                                Select Case MyElement.ChargesConcentrees(iElmtChgConc).Repere
                                    Case Enu_Reperes.Globale
                                        AddCellTableauNdC(Taillecel1(5), 15, PositionTexteInCell.Centre, Libelles(17)) 'système
                                    Case Enu_Reperes.Local
                                        AddCellTableauNdC(Taillecel1(5), 15, PositionTexteInCell.Centre, Libelles(18)) 'système
                                    Case Enu_Reperes.Projete
                                        AddCellTableauNdC(Taillecel1(5), 15, PositionTexteInCell.Centre, Libelles(19)) 'système
                                End Select

                                ' Fh, Fv and M are each divided by 1000 for the kN and kN.m
                                ' columns. For example, M = 12000 prints as 12.
                                AddCellTableauNdC(Taillecel1(6), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesConcentrees(iElmtChgConc).Fh / 1000, enu_TypeVariable.SansDimension, False)) 'F-x
                                AddCellTableauNdC(Taillecel1(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesConcentrees(iElmtChgConc).Fv / 1000, enu_TypeVariable.SansDimension, False)) 'F-y
                                AddCellTableauNdC(Taillecel1(8), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesConcentrees(iElmtChgConc).M / 1000, enu_TypeVariable.SansDimension, False)) 'M
                                ' lActive chooses the Active cell text: Mots(7) when set, Mots(8)
                                ' otherwise.
                                If MyElement.ChargesConcentrees(iElmtChgConc).lActive Then
                                    AddCellTableauNdC(Taillecel1(9), 15, PositionTexteInCell.Centre, Mots(7))
                                Else
                                    AddCellTableauNdC(Taillecel1(9), 15, PositionTexteInCell.Centre, Mots(8)) 'Active
                                End If


                                ' The split rule is the same as for member weight: only while this
                                ' element still has rows left (nbConcentrees < Itab). The repeated
                                ' legend again carries the case number.
                                If MyNote.nbLignes > 56 Then
                                    If nbConcentrees < Itab Then
                                        FinTableauNdC()
                                        SautePageNdC()
                                        If MyNote.nbLignes + 5 > 56 Then
                                            SautePageNdC()
                                        End If

                                        AddLegendeTableau(50, Libelles(5) & " (" & Libelles(1) & " " & i + 1 & ")", True)
                                        AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale / 2))
                                        InitLigneTableauNdC(9, HLIGNETABLE)

                                        AddCellFondTableauNdC(Taillecel1(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                                        AddCellFondTableauNdC(Taillecel1(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                                        AddCellFondTableauNdC(Taillecel1(3), 7, PositionTexteInCell.Centre, "\Gx\g")
                                        AddCellFondTableauNdC(Taillecel1(4), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                                        AddCellFondTableauNdC(Taillecel1(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                                        AddCellFondTableauNdC(Taillecel1(6), 7, PositionTexteInCell.Centre, "\GF\-x\=\g")
                                        AddCellFondTableauNdC(Taillecel1(7), 7, PositionTexteInCell.Centre, "\GF\-y\=\g")
                                        AddCellFondTableauNdC(Taillecel1(8), 7, PositionTexteInCell.Centre, "\GM\g")
                                        AddCellFondTableauNdC(Taillecel1(9), 7, PositionTexteInCell.Centre, "\G" & Libelles(20) & "\g")
                                        InitLigneTableauNdC(9, HLIGNETABLE)
                                        AddCellFondTableauNdC(Taillecel1(1), 13, PositionTexteInCell.Centre, "")
                                        AddCellFondTableauNdC(Taillecel1(2), 13, PositionTexteInCell.Centre, "")
                                        AddCellFondTableauNdC(Taillecel1(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                                        AddCellFondTableauNdC(Taillecel1(4), 13, PositionTexteInCell.Centre, "")
                                        AddCellFondTableauNdC(Taillecel1(5), 13, PositionTexteInCell.Centre, "")
                                        AddCellFondTableauNdC(Taillecel1(6), 13, PositionTexteInCell.Centre, "\IkN\i")
                                        AddCellFondTableauNdC(Taillecel1(7), 13, PositionTexteInCell.Centre, "\IkN\i")
                                        AddCellFondTableauNdC(Taillecel1(8), 13, PositionTexteInCell.Centre, "\IkN.m\i")
                                        AddCellFondTableauNdC(Taillecel1(9), 13, PositionTexteInCell.Centre, "")
                                    End If
                                End If

                            End If
                        Next iElmtChgConc
                    Next iElement
                    ' Closes the concentrated-load table of this case after all elements.
                    FinTableauNdC()

                    'cartouche des variables calculées

                    AddLigneNDC("\T" & Format(50 - CInt(Tailletotale / 2), "00") & "\I" & Mots(5) & " : x - " & Libelles(21) & "\i")
                    SauteLigneNdC()

                Else
                    ' This indented line stands in for the concentrated-load table when the case
                    ' has no concentrated loads.
                    AddLigneNDC(TABW2 & Libelles(23))
                    SauteLigneNdC()
                End If
                'end affichage des charges concentrées

                'Affichage des Charges réparties

                'déterminer si il y a des charges réparties
                ChargeDone = False
                ' Existence scan for distributed loads. Loads whose lDeadWeight flag is set are
                ' skipped, because they appear only in the member-weight table. A case whose only
                ' distributed loads are member weight therefore gets the no-distributed-load line.
                For iElement = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
                    MyBatiment.Portiques(iPortique).DetermineElement(iElement, MyElement, n)
                    For l = 0 To MyElement.ChargesReparties.Count - 1

                        If MyElement.ChargesReparties(l).iCasDeCharges = i Then
                            If MyElement.ChargesReparties(l).lDeadWeight = False Then
                                ChargeDone = True
                                Exit For
                            End If
                        End If
                    Next
                    If ChargeDone Then Exit For
                Next
                ' A table is written only if the scan found at least one non-dead-weight load of
                ' case i.
                If ChargeDone Then

                    If MyNote.nbLignes + 5 > 56 Then
                        SautePageNdC()
                    End If

                    AddLegendeTableau(50, Libelles(6) & " (" & Libelles(1) & " " & i + 1 & ")", False)
                    ' Full 11-column width 92, so the table starts at 50 − 46 = 4.
                    AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale2 / 2))
                    ' Compared with the member-weight table, this one adds the Active column, so
                    ' each header row has 11 cells.
                    InitLigneTableauNdC(11, HLIGNETABLE)

                    AddCellFondTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                    AddCellFondTableauNdC(Taillecel2(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                    AddCellFondTableauNdC(Taillecel2(3), 7, PositionTexteInCell.Centre, "\Gx\-1\=\g")
                    AddCellFondTableauNdC(Taillecel2(4), 7, PositionTexteInCell.Centre, "\Gx\-2\=\g")
                    AddCellFondTableauNdC(Taillecel2(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                    AddCellFondTableauNdC(Taillecel2(6), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                    AddCellFondTableauNdC(Taillecel2(7), 7, PositionTexteInCell.Centre, "\Gq\-x,1\=\g")
                    AddCellFondTableauNdC(Taillecel2(8), 7, PositionTexteInCell.Centre, "\Gq\-x,2\=\g")
                    AddCellFondTableauNdC(Taillecel2(9), 7, PositionTexteInCell.Centre, "\Gq\-y,1\=\g")
                    AddCellFondTableauNdC(Taillecel2(10), 7, PositionTexteInCell.Centre, "\Gq\-y,2\=\g")
                    AddCellFondTableauNdC(Taillecel2(11), 7, PositionTexteInCell.Centre, "\G" & Libelles(20) & "\g")

                    InitLigneTableauNdC(11, HLIGNETABLE)

                    AddCellFondTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel2(2), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel2(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                    AddCellFondTableauNdC(Taillecel2(4), 13, PositionTexteInCell.Centre, "\Icm\i")
                    AddCellFondTableauNdC(Taillecel2(5), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel2(6), 13, PositionTexteInCell.Centre, "")
                    AddCellFondTableauNdC(Taillecel2(7), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Taillecel2(8), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Taillecel2(9), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Taillecel2(10), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                    AddCellFondTableauNdC(Taillecel2(11), 13, PositionTexteInCell.Centre, "")


                    'Affecter charges user défined to elements
                    For iElement = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
                        'write actions
                        MyBatiment.Portiques(iPortique).DetermineElement(iElement, MyElement, n)

                        ' Itab first counts this element's non-dead-weight loads of case i, using
                        ' the same filter as the scan above. Elements with none produce no rows.
                        Itab = 0

                        For l = 0 To MyElement.ChargesReparties.Count - 1
                            If MyElement.ChargesReparties(l).iCasDeCharges = i Then
                                If MyElement.ChargesReparties(l).lDeadWeight = False Then
                                    Itab += 1
                                End If
                            End If
                        Next
                        ' nbReparties here is the running row number, not a total. The roles match
                        ' the concentrated block rather than the member-weight block.
                        nbReparties = 0

                        For l = 0 To MyElement.ChargesReparties.Count - 1
                            If MyElement.ChargesReparties(l).iCasDeCharges = i Then
                                If MyElement.ChargesReparties(l).lDeadWeight = False Then
                                    nbReparties += 1

                                    InitLigneTableauNdC(11, HLIGNETABLE)

                                    ' The element name is written only on the first row, coded 15
                                    ' for a single row and 7 otherwise. Later rows are 13 on the
                                    ' last and 5 in between.
                                    If nbReparties = 1 Then
                                        If Itab = 1 Then
                                            AddCellTableauNdC(Taillecel2(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                        Else
                                            AddCellTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement)) 'Elt
                                        End If

                                    ElseIf nbReparties = Itab Then
                                        AddCellTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "") 'Elt
                                    Else
                                        AddCellTableauNdC(Taillecel2(1), 5, PositionTexteInCell.Centre, "") 'Elt
                                    End If
                                    AddCellTableauNdC(Taillecel2(2), 15, PositionTexteInCell.Centre, nbReparties) 'No
                                    ' x1 and x2 are scaled by AlphaCRLim before formatting, as in
                                    ' the member-weight table.
                                    AddCellTableauNdC(Taillecel2(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).x1 * AlphaCRLim, enu_TypeVariable.SansDimension, False)) 'x1 \-1\=

                                    AddCellTableauNdC(Taillecel2(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).x2 * AlphaCRLim, enu_TypeVariable.SansDimension, False)) 'x2 \-2\=

                                    Select Case MyElement.ChargesReparties(l).PositionVerticale
                                        Case Enu_PositionsVerticales.SemelleSup
                                            If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                                AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(13)) 'Position
                                            Else
                                                AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(11)) 'Position
                                            End If
                                        Case Enu_PositionsVerticales.SemelleInf
                                            If iElement <= MyBatiment.nbTravees OrElse (iElement > 3 * MyBatiment.nbTravees AndAlso iElement < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse iElement > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                                AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(14)) 'Position
                                            Else
                                                AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(12)) 'Position
                                            End If
                                        Case Else
                                            AddCellTableauNdC(Taillecel2(5), 15, PositionTexteInCell.Centre, Libelles(15)) 'Position
                                    End Select
                                    Select Case MyElement.ChargesReparties(l).Repere
                                        Case Enu_Reperes.Globale
                                            AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(17)) 'système
                                        Case Enu_Reperes.Local
                                            AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(18)) 'système
                                        Case Enu_Reperes.Projete
                                            AddCellTableauNdC(Taillecel2(6), 15, PositionTexteInCell.Centre, Libelles(19)) 'système
                                    End Select
                                    ' q values are divided by 1000 for kN/m. Signs are passed
                                    ' through unchanged to GetStringWithUnit.
                                    AddCellTableauNdC(Taillecel2(7), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qh1 / 1000, enu_TypeVariable.SansDimension, False)) 'q-x,1

                                    AddCellTableauNdC(Taillecel2(8), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qh2 / 1000, enu_TypeVariable.SansDimension, False)) 'q-x,2
                                    AddCellTableauNdC(Taillecel2(9), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qv1 / 1000, enu_TypeVariable.SansDimension, False)) 'q-y,1
                                    AddCellTableauNdC(Taillecel2(10), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyElement.ChargesReparties(l).qv2 / 1000, enu_TypeVariable.SansDimension, False)) 'q-y,2
                                    ' The Active flag of each distributed load chooses between
                                    ' Mots(7) and Mots(8), as for concentrated loads.
                                    If MyElement.ChargesReparties(l).lActive Then
                                        AddCellTableauNdC(Taillecel2(11), 15, PositionTexteInCell.Centre, Mots(7))
                                    Else
                                        AddCellTableauNdC(Taillecel2(11), 15, PositionTexteInCell.Centre, Mots(8)) 'Active
                                    End If
                                    ' A page split happens only while this element still has rows
                                    ' left. The repeated legend keeps the case number and the
                                    ' continuation flag True.
                                    If MyNote.nbLignes > 56 Then
                                        If nbReparties < Itab Then
                                            FinTableauNdC()
                                            SautePageNdC()
                                            If MyNote.nbLignes + 5 > 56 Then
                                                SautePageNdC()
                                            End If

                                            AddLegendeTableau(50, Libelles(6) & " (" & Libelles(1) & " " & i + 1 & ")", True)
                                            AddLigneNDC("\TABLEAU " & 50 - CInt(Tailletotale2 / 2))
                                            InitLigneTableauNdC(11, HLIGNETABLE)

                                            AddCellFondTableauNdC(Taillecel2(1), 7, PositionTexteInCell.Centre, "\G" & Mots(3) & "\g")
                                            AddCellFondTableauNdC(Taillecel2(2), 7, PositionTexteInCell.Centre, "\G" & Libelles(22) & "\g")
                                            AddCellFondTableauNdC(Taillecel2(3), 7, PositionTexteInCell.Centre, "\Gx\-1\=\g")
                                            AddCellFondTableauNdC(Taillecel2(4), 7, PositionTexteInCell.Centre, "\Gx\-2\=\g")
                                            AddCellFondTableauNdC(Taillecel2(5), 7, PositionTexteInCell.Centre, "\G" & Libelles(10) & "\g")
                                            AddCellFondTableauNdC(Taillecel2(6), 7, PositionTexteInCell.Centre, "\G" & Libelles(16) & "\g")
                                            AddCellFondTableauNdC(Taillecel2(7), 7, PositionTexteInCell.Centre, "\Gq\-x,1\=\g")
                                            AddCellFondTableauNdC(Taillecel2(8), 7, PositionTexteInCell.Centre, "\Gq\-x,2\=\g")
                                            AddCellFondTableauNdC(Taillecel2(9), 7, PositionTexteInCell.Centre, "\Gq\-y,1\=\g")
                                            AddCellFondTableauNdC(Taillecel2(10), 7, PositionTexteInCell.Centre, "\Gq\-y,2\=\g")
                                            AddCellFondTableauNdC(Taillecel2(11), 7, PositionTexteInCell.Centre, "\G" & Libelles(20) & "\g")

                                            InitLigneTableauNdC(11, HLIGNETABLE)
                                            AddCellFondTableauNdC(Taillecel2(1), 13, PositionTexteInCell.Centre, "")
                                            AddCellFondTableauNdC(Taillecel2(2), 13, PositionTexteInCell.Centre, "")
                                            AddCellFondTableauNdC(Taillecel2(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                                            AddCellFondTableauNdC(Taillecel2(4), 13, PositionTexteInCell.Centre, "\Icm\i")
                                            AddCellFondTableauNdC(Taillecel2(5), 13, PositionTexteInCell.Centre, "")
                                            AddCellFondTableauNdC(Taillecel2(6), 13, PositionTexteInCell.Centre, "")
                                            AddCellFondTableauNdC(Taillecel2(7), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                            AddCellFondTableauNdC(Taillecel2(8), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                            AddCellFondTableauNdC(Taillecel2(9), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                            AddCellFondTableauNdC(Taillecel2(10), 13, PositionTexteInCell.Centre, "\IkN/m\i")
                                            AddCellFondTableauNdC(Taillecel2(11), 13, PositionTexteInCell.Centre, "")

                                        End If
                                    End If
                                End If
                            End If
                        Next l
                    Next iElement
                    ' Closes the distributed-load table of this case.
                    FinTableauNdC()

                    'cartouche des variables calculées

                    AddLigneNDC("\T" & Format(50 - CInt(Tailletotale2 / 2), "00") & "\I" & Mots(5) & " : x\-1\=, x\-2\= - " & Libelles(21) & "\i")
                    SauteLigneNdC()
                Else
                    ' This indented line replaces the distributed-load table when no
                    ' non-dead-weight distributed load exists for the case.
                    AddLigneNDC(TABW2 & Libelles(24))
                    SauteLigneNdC()
                End If
                'end Affichage des Charges réparties
            End If
        Next i

        ' The snow and wind headings are always appended after the User cases, even when there
        ' were none. Each heading is followed only by a line referring to its own calculation
        ' sheet.
        AddTitreNdC(2, Libelles(25))
        SauteLigneNdC()
        AddLigneNDC(TABW2 & Libelles(27))
        SauteLigneNdC()
        AddTitreNdC(2, Libelles(26))
        SauteLigneNdC()
        AddLigneNDC(TABW2 & Libelles(28))
        SauteLigneNdC()



    End Sub

#End Region

End Module
