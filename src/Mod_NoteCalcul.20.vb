' Writes the internal-force sections of the calculation note for one frame in three passes:
' elementary load cases, ULS combinations and SLS combinations. Each routine takes the frame from
' MyBatiment.Portiques and checks InfoPORTAL.DetailNDC and the frame's NoteCalculPerso flags. It
' then prints a section title and, for each case it keeps, a captioned seven-column table. The
' three header rows are built here. The body rows come from EditeEfforts_Element, called once per
' member in a fixed order: Poteaux, Poutres, PoteauFaitage entries, PoutrePlancher entries, then
' two more entries when lAcrotere is set. A counter itot numbers the cases within each section and
' is passed to every member call, and MyNote.nbLignes decides page breaks before each table.
Imports PortalPlus.Mod_Declarations
Imports Elnevik_Analys2D_PTP
Imports System.Math


Partial Module Mod_NoteCalcul
#Region "Déclaration de variables, constantes..."

    ' ----- Mise en page -----

    ' ----- Mise en page -----
#End Region


#Region "Editions efforts"

#Region "Edition EFFORTS LOADCASE "
    ''' <summary>
    ''' Emits one table per active load case. For a case whose Type is not Seisme, the inner loop
    ''' over CombinaisonsELU prints at most one table and then leaves. For a Seisme case it prints
    ''' one table for each active combination whose TypeCombSEISME is not pasSEIME, unless
    ''' nbCasSEISME is 1, in which case only the first such combination is used.
    ''' </summary>
    Private Sub EditeEfforts_LoadCase(ByVal iPortique As Integer, ByVal Langue As String)

        ' All counts and collections below are read from this frame, so iPortique must be a valid
        ' index into MyBatiment.Portiques.
        Dim MyElem As Cls_Portique = MyBatiment.Portiques(iPortique)

        '------

        Dim itot As Integer
        ' nCtrlCC only decides whether the section is written at all; which count property feeds
        ' it depends on whether the note is personalised.
        Dim nCtrlCC As Integer
        ' Set again for every active load case; a value of 1 makes the combination loop stop after
        ' its first qualifying pass.
        Dim nSeisme As Integer
        ' Counts hits in the PoteauFaitage and PoutrePlancher scans so that the last member of
        ' each group can be flagged; it is reset before each scan.
        Dim nCtrlCS As Integer

        Dim Titre1 As String ' Titre des Tableaux

        ' ----- Mise en page -----
        Dim Lr As Integer() = {0, 20, 10, 10, 10, 10, 10, 10}       ' Largeur de Coloneses pour chaque encadré
        ' Lr(0) is 0 and is skipped because the loop starts at 1; the seven widths add up to 20 +
        ' 6 × 10 = 80, and the \TABLEAU line uses this total to centre the table: 50 - CInt(80 /
        ' 2) = 10.
        Dim LCumulee As Integer = 0
        For i As Integer = 1 To Lr.GetUpperBound(0)
            LCumulee += Lr(i)
        Next
        '-----------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            nCtrlCC = MyElem.nbCasChargesElementairesAffiches
        Else
            nCtrlCC = MyElem.nbCasChargesElementaires
        End If

        ' In personalised mode, lInternalForces_LoadCases is checked before the count is used, so
        ' turning it off suppresses the whole section even when load cases exist.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyElem.NoteCalculPerso.lInternalForces_LoadCases Then Exit Sub

        ' With nothing to count, the section title is skipped too.
        If nCtrlCC <= 0 Then Exit Sub

        ' Only the Detaillee and Personalisee levels produce output; any other level passes the
        ' checks above and writes nothing.
        Select Case InfoPORTAL.DetailNDC
            Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee
                ' Titre de la section
                AddTitreNdC(3, str(0) & " " & str(5) & " " & str(2)) ' " Efforts intérieurs de l'élément " " Cas de charges "
                SauteLigneNdC()

                ' itot numbers the tables of the whole section from 1: one step per non-seismic
                ' case or per seismic combination, whether or not the table is shown. Numbers
                ' therefore match the full list when some tables are hidden in personalised mode.
                itot = 0

                For i As Integer = 0 To MyElem.CasCharges.Count - 1 ' on fait une boucle sur tous les cas de charges

                    If MyElem.CasCharges.Item(i).lActive Then ' la charge est active

                        If MyElem.CasCharges.Item(i).Type = Enu_TypeCasCharges.Seisme Then
                            nSeisme = MyElem.nbCasSEISME
                        Else
                            nSeisme = 1
                        End If

                        ' A non-seismic case reaches the body on the first j and then leaves
                        ' through the nSeisme = 1 exit, so it yields one table. If CombinaisonsELU
                        ' is empty, this loop never runs, and such a case gets neither a table nor
                        ' a number.
                        For j As Integer = 0 To MyElem.CombinaisonsELU.Count - 1
                            ' The active and seismic-type tests apply only to Seisme cases; for
                            ' any other case the first operand of OrElse is True and skips them.
                            If MyElem.CasCharges.Item(i).Type <> Enu_TypeCasCharges.Seisme OrElse (MyElem.CombinaisonsELU.Item(j).lActive AndAlso MyElem.CombinaisonsELU.Item(j).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME) Then ' la combinaison est active

                                itot += 1 ' dans les tableaux on inscrit les numéros dans l'ordre croissant à partir de 1

                                ' Outside personalised mode every counted case is printed; in
                                ' personalised mode the case's lDisplayResults decides, but itot
                                ' has already advanced. Inside, a page break is forced before the
                                ' caption when nbLignes + 5 exceeds 56: for example, 52 lines give
                                ' 57 and a new page.
                                If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse MyElem.CasCharges.Item(i).lDisplayResults Then


                                    ' Titre du tableau Cas de charges à l'E.L.U
                                    If MyElem.CasCharges.Item(i).Type = Enu_TypeCasCharges.Seisme Then
                                        ' Seismic titles add the combination's iName padded to
                                        ' three digits (7 becomes 007), so the several tables of
                                        ' one seismic case can be told apart.
                                        Titre1 = str(0) & " " & str(5) & " " & str(1) & " " & MyElem.CasCharges.Item(i).Notation & "(" & str(7) & Format(MyElem.CombinaisonsELU.Item(j).iName, "000") & ")."
                                    Else
                                        Titre1 = str(0) & " " & str(5) & " " & str(1) & " " & MyElem.CasCharges.Item(i).Notation & "."
                                    End If

                                    ' Saute page si besoin
                                    If MyNote.nbLignes + 5 > 56 Then SautePageNdC()


                                    ' Ajout de la légende
                                    AddLegendeTableau(50, Titre1, False)

                                    ' Mise en place de l'entête des tableaux
                                    AddLigneNDC("\TABLEAU " & Format(50 - CInt(LCumulee / 2), "00"))

                                    ' titre des tableaux
                                    InitLigneTableauNdC(7, HLIGNETABLE)
                                    ' Three header rows of seven cells are built from the Lr
                                    ' widths. The second argument is 7 for this blank first row, 5
                                    ' for the headings and 13 for the units. The widths must stay
                                    ' in step with the Lr array also handed to
                                    ' EditeEfforts_Element, so that headers and body rows line up.
                                    AddCellFondTableauNdC(Lr(1), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(2), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(3), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(4), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(5), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(6), 7, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(7), 7, PositionTexteInCell.Centre, String.Empty)

                                    InitLigneTableauNdC(7, HLIGNETABLE)
                                    ' The first two headings come from the str table and the rest
                                    ' are literal symbols, all wrapped in the same \G…\g markers.
                                    AddCellFondTableauNdC(Lr(1), 5, PositionTexteInCell.Centre, "\G" & str(9) & "\g") '"Elément "Poutre à gauche."
                                    AddCellFondTableauNdC(Lr(2), 5, PositionTexteInCell.Centre, "\G" & str(10) & "\g") '"Elément "Poutre à droite."
                                    AddCellFondTableauNdC(Lr(3), 5, PositionTexteInCell.Centre, "\Gx\g") '"x en m"
                                    AddCellFondTableauNdC(Lr(4), 5, PositionTexteInCell.Centre, "\Gx/L\g") '"Abscisse relative"
                                    AddCellFondTableauNdC(Lr(5), 5, PositionTexteInCell.Centre, "\GN\-Ed\=\g") '"Effort normal"
                                    AddCellFondTableauNdC(Lr(6), 5, PositionTexteInCell.Centre, "\GV\-Ed\=\g") '"Effort tranchant"
                                    AddCellFondTableauNdC(Lr(7), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g") '"Moment fléchissant"


                                    ' The units row leaves cells 1, 2 and 4 blank, matching the
                                    ' two element columns and the dimensionless x/L column.
                                    InitLigneTableauNdC(7, HLIGNETABLE)
                                    AddCellFondTableauNdC(Lr(1), 13, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(2), 13, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(3), 13, PositionTexteInCell.Centre, "\Icm\i") '"en cm"
                                    AddCellFondTableauNdC(Lr(4), 13, PositionTexteInCell.Centre, String.Empty)
                                    AddCellFondTableauNdC(Lr(5), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                                    AddCellFondTableauNdC(Lr(6), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                                    AddCellFondTableauNdC(Lr(7), 13, PositionTexteInCell.Centre, "\IkN.m\i") '"en kN.m"


                                    ' k starts at -1 so that the first increment gives 0. It is a
                                    ' running member index across all groups, so the order of the
                                    ' loops below fixes which index each member receives.
                                    Dim k As Integer = -1

                                    ' Each Poteaux entry gets one call; the last argument is True
                                    ' only for the last one of the group (n = Count - 1).
                                    For n As Integer = 0 To MyElem.Poteaux.Count - 1
                                        k += 1
                                        EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                             Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, (n = (MyElem.Poteaux.Count - 1)))
                                    Next
                                    ' Poutres continue the numbering from the Poteaux loop: for
                                    ' example, 3 Poteaux and 2 Poutres give k = 0..2, then k =
                                    ' 3..4.
                                    For n As Integer = 0 To MyElem.Poutres.Count - 1
                                        k += 1
                                        EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                             Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, (n = (MyElem.Poutres.Count - 1)))
                                    Next
                                    ' Resetting nCtrlCS here makes the end-of-group test compare
                                    ' only PoteauFaitage hits against nbPoteauxFaitage.
                                    nCtrlCS = 0
                                    ' ElementEnTravee is scanned at indices 0 to Poteaux.Count -
                                    ' 2, one fewer than the Poteaux count (4 Poteaux give indices
                                    ' 0, 1 and 2). The last flag turns True when the hit count
                                    ' reaches nbPoteauxFaitage, so that stored count must agree
                                    ' with this scan.
                                    For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                        If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoteauFaitage Then
                                            nCtrlCS += 1
                                            k += 1
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, (nCtrlCS = MyElem.nbPoteauxFaitage))
                                        End If
                                    Next
                                    ' Same scan for PoutrePlancher entries, with its own counter
                                    ' reset and an end test against nbPoutresPlancher.
                                    nCtrlCS = 0
                                    For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                        If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoutrePlancher Then
                                            nCtrlCS += 1
                                            k += 1
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, (nCtrlCS = MyElem.nbPoutresPlancher))
                                        End If
                                    Next
                                    ' When MyBatiment.lAcrotere is set, two more members are
                                    ' appended at k + 1 and k + 2, both passed True as the last
                                    ' argument.
                                    If MyBatiment.lAcrotere Then
                                        k += 1
                                        EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                             Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, True)
                                        k += 1
                                        EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                             Enu_TypeResultats.CasElementaire, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, Titre1, True)
                                    End If

                                    ' Closes the table opened by the \TABLEAU line; it runs only
                                    ' inside the display test, so it is reached only for tables
                                    ' that were started.
                                    FinTableauNdC()


                                End If ' on n'est pas en mode personnalisée ou en mode personnalisée mais tableau affiché

                                ' Selon le séisme étudié, on boucle sur chaque combinaions
                                If nSeisme = 1 Then Exit For
                            End If ' la combinaison est active
                        Next


                    End If ' la charge est active

                Next
        End Select


    End Sub
#End Region

#Region "Edition EFFORTS ULS"
    ''' <summary>
    ''' Emits one table per active, displayed ULS combination. A combination flagged lImperfection
    ''' yields a table for each imperfection direction after Sans instead. Unlike the load-case
    ''' pass, lDisplayResults is tested in every mode, and each member call receives the
    ''' combination's own TypeAnalyse and the current direction.
    ''' </summary>
    Private Sub EditeEfforts_ULS(ByVal iPortique As Integer, ByVal Langue As String)

        Dim MyElem As Cls_Portique = MyBatiment.Portiques(iPortique)

        '------

        Dim sTitre As String
        ' itot counts active ULS combinations from 1 and is passed unchanged to every member call
        ' of a combination, including all of its imperfection tables.
        Dim itot As Integer

        ' ----- Mise en page -----
        Dim Lr As Integer() = {0, 20, 10, 10, 10, 10, 10, 10}       ' Largeur de Coloneses pour chaque encadré
        ' Same widths as the load-case tables: a total of 80, giving a \TABLEAU offset of 50 - 40
        ' = 10.
        Dim LCumulee As Integer = 0
        For i As Integer = 1 To Lr.GetUpperBound(0)
            LCumulee += Lr(i)
        Next
        '-----------

        sTitre = String.Empty


        Dim nCtrlCC As Integer
        Dim nCtrlCS As Integer

        ' As in the load-case pass, the count that decides whether the section appears depends on
        ' whether the note is personalised.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            nCtrlCC = MyElem.nbCombinaisonsELUAffichees
        Else
            nCtrlCC = MyElem.nbCombinaisonsELU
        End If

        ' lInternalForces_ULS is checked after the count is chosen but before it is used, so a
        ' disabled section in personalised mode prints nothing.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyElem.NoteCalculPerso.lInternalForces_ULS Then Exit Sub


        ' A count of zero or less skips the section title as well as every table.
        If nCtrlCC > 0 Then

            Select Case InfoPORTAL.DetailNDC
                Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee


                    ' Titre de la section
                    AddTitreNdC(3, str(0) & " " & str(5) & " " & str(3)) ' " Efforts intérieurs de l'élément " " aux états limites ultimes "
                    SauteLigneNdC()

                    ' itot restarts at 0 here, so ULS numbering does not depend on the load-case
                    ' numbering.
                    itot = 0

                    For i As Integer = 0 To MyElem.CombinaisonsELU.Count - 1
                        If MyElem.CombinaisonsELU.Item(i).lActive Then

                            itot += 1 ' dans les tableaux on inscrit les numéros dans l'ordre croissant à partir de 1

                            ' Hidden combinations have already advanced itot, which keeps later
                            ' numbers aligned with the full combination list.
                            If MyElem.CombinaisonsELU.Item(i).lDisplayResults Then

                                ' The loop steps through the enum values from Sans to MoinsPhi.
                                ' The test below keeps only Sans for combinations without
                                ' imperfection, and only the values after Sans for combinations
                                ' with it, so each combination yields either one Sans table or its
                                ' imperfection tables in enum order.
                                For jsens As Enu_TypeImperfections = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi

                                    If (Not MyElem.CombinaisonsELU.Item(i).lImperfection AndAlso jsens = Enu_TypeImperfections.Sans) OrElse (MyElem.CombinaisonsELU.Item(i).lImperfection AndAlso jsens <> Enu_TypeImperfections.Sans) Then

                                        ' Saute page si besoin

                                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                                        ' Titre du tableau 
                                        Select Case jsens
                                            ' Titles differ only in their suffix: str 17 for Sans,
                                            ' or str 16 followed by +Φ or -Φ. iName is padded to
                                            ' three digits, so 12 becomes 012.
                                            Case Enu_TypeImperfections.Sans
                                                sTitre = str(0) & " " & str(5) & " " & str(6) & " " & str(7) & Format(MyElem.CombinaisonsELU.Item(i).iName, "000") & " " & str(17) & "."
                                            Case Enu_TypeImperfections.PlusPhi
                                                sTitre = str(0) & " " & str(5) & " " & str(6) & " " & str(7) & Format(MyElem.CombinaisonsELU.Item(i).iName, "000") & " " & str(16) & " +Φ."
                                            Case Enu_TypeImperfections.MoinsPhi
                                                sTitre = str(0) & " " & str(5) & " " & str(6) & " " & str(7) & Format(MyElem.CombinaisonsELU.Item(i).iName, "000") & " " & str(16) & " -Φ."
                                        End Select

                                        ' Ajout de la légende
                                        AddLegendeTableau(50, sTitre, False)

                                        ' Mise en place de l'entête des tableaux
                                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(LCumulee / 2), "00"))


                                        ' titre des tableaux
                                        InitLigneTableauNdC(7, HLIGNETABLE)
                                        ' The header rows are identical to those of the load-case
                                        ' tables; each of the three routines declares its own Lr,
                                        ' so a width or column change must be made in all three.
                                        AddCellFondTableauNdC(Lr(1), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(2), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(3), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(4), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(5), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(6), 7, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(7), 7, PositionTexteInCell.Centre, String.Empty)

                                        InitLigneTableauNdC(7, HLIGNETABLE)
                                        AddCellFondTableauNdC(Lr(1), 5, PositionTexteInCell.Centre, "\G" & str(9) & "\g") '"Elément "Poutre à gauche."
                                        AddCellFondTableauNdC(Lr(2), 5, PositionTexteInCell.Centre, "\G" & str(10) & "\g") '"Elément "Poutre à droite."
                                        AddCellFondTableauNdC(Lr(3), 5, PositionTexteInCell.Centre, "\Gx\g") '"x en m"
                                        AddCellFondTableauNdC(Lr(4), 5, PositionTexteInCell.Centre, "\Gx/L\g") '"Abscisse relative"
                                        AddCellFondTableauNdC(Lr(5), 5, PositionTexteInCell.Centre, "\GN\-Ed\=\g") '"Effort normal"
                                        AddCellFondTableauNdC(Lr(6), 5, PositionTexteInCell.Centre, "\GV\-Ed\=\g") '"Effort tranchant"
                                        AddCellFondTableauNdC(Lr(7), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g") '"Moment fléchissant"


                                        InitLigneTableauNdC(7, HLIGNETABLE)
                                        AddCellFondTableauNdC(Lr(1), 13, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(2), 13, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(3), 13, PositionTexteInCell.Centre, "\Icm\i") '"en cm"
                                        AddCellFondTableauNdC(Lr(4), 13, PositionTexteInCell.Centre, String.Empty)
                                        AddCellFondTableauNdC(Lr(5), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                                        AddCellFondTableauNdC(Lr(6), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                                        AddCellFondTableauNdC(Lr(7), 13, PositionTexteInCell.Centre, "\IkN.m\i") '"en kN.m"


                                        ' Members are visited in the same order as in the
                                        ' load-case pass, so a given k refers to the same member
                                        ' in both sections.
                                        Dim k As Integer = -1

                                        For n As Integer = 0 To MyElem.Poteaux.Count - 1
                                            k += 1
                                            ' The combination's TypeAnalyse and jsens are passed
                                            ' on, so each call knows which analysis and which
                                            ' imperfection direction its table belongs to.
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, (n = (MyElem.Poteaux.Count - 1)))
                                        Next
                                        For n As Integer = 0 To MyElem.Poutres.Count - 1
                                            k += 1
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, (n = (MyElem.Poutres.Count - 1)))
                                        Next
                                        nCtrlCS = 0
                                        ' Same index range and end-of-group test as in the
                                        ' load-case pass: indices 0 to Poteaux.Count - 2, flagged
                                        ' when nCtrlCS reaches nbPoteauxFaitage.
                                        For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                            If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoteauFaitage Then
                                                nCtrlCS += 1
                                                k += 1
                                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                     Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, (nCtrlCS = MyElem.nbPoteauxFaitage))
                                            End If
                                        Next
                                        ' The counter is reset before the PoutrePlancher scan,
                                        ' which ends against nbPoutresPlancher.
                                        nCtrlCS = 0
                                        For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                            If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoutrePlancher Then
                                                nCtrlCS += 1
                                                k += 1
                                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                     Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, (nCtrlCS = MyElem.nbPoutresPlancher))
                                            End If
                                        Next
                                        ' Two extra entries when lAcrotere is set, both passed
                                        ' True as the last argument.
                                        If MyBatiment.lAcrotere Then
                                            k += 1
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, True)
                                            k += 1
                                            EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                                 Enu_TypeResultats.ELU, MyElem.CombinaisonsELU.Item(i).TypeAnalyse, jsens, sTitre, True)
                                        End If

                                        ' Called inside the jsens loop, so a combination with
                                        ' imperfection opens and closes a separate table for each
                                        ' direction.
                                        FinTableauNdC()

                                    End If

                                Next jsens
                            End If ' on n'est pas en mode personnalisée ou en mode personnalisée mais tableau affiché

                        End If ' la combinaison est active
                    Next


            End Select

        End If


    End Sub
#End Region

#Region "Edition EFFORTS SLS"

    ''' <summary>
    ''' Emits one table per active SLS combination that has lDisplayResults set. Results are always
    ''' requested as FirstOrder with Sans, and the title uses str 8 before the combination number
    ''' where the ULS pass uses str 7.
    ''' </summary>
    Private Sub EditeEfforts_SLS(ByVal iPortique As Integer, ByVal Langue As String)

        Dim MyElem As Cls_Portique = MyBatiment.Portiques(iPortique)

        '------

        Dim sTitre As String
        ' itot counts active SLS combinations from 1 in its own If before the display test, so
        ' hidden combinations still take a number.
        Dim itot As Integer

        ' ----- Mise en page -----
        Dim Lr As Integer() = {0, 20, 10, 10, 10, 10, 10, 10}       ' Largeur de Coloneses pour chaque encadré
        ' The widths total 80 again, so these tables share the offset of 10 with the other two
        ' sections.
        Dim LCumulee As Integer = 0
        For i As Integer = 1 To Lr.GetUpperBound(0)
            LCumulee += Lr(i)
        Next
        '-----------

        sTitre = String.Empty


        Dim nCtrlCC As Integer
        Dim nCtrlCS As Integer

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            nCtrlCC = MyElem.nbCombinaisonsELSAffichees
        Else
            nCtrlCC = MyElem.nbCombinaisonsELS
        End If

        ' In personalised mode, lInternalForces_SLS disables the whole section whatever the count.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso Not MyElem.NoteCalculPerso.lInternalForces_SLS Then Exit Sub

        ' A count of zero or less writes nothing, not even the section title.
        If nCtrlCC > 0 Then
            Select Case InfoPORTAL.DetailNDC
                Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                    ' Titre de la section
                    AddTitreNdC(3, str(0) & " " & str(5) & " " & str(4)) ' " Efforts intérieurs de l'élément " " aux états limites de service "
                    SauteLigneNdC()

                    itot = 0

                    For i As Integer = 0 To MyElem.CombinaisonsELS.Count - 1
                        If MyElem.CombinaisonsELS.Item(i).lActive Then
                            itot += 1 ' dans les tableaux on inscrit les numéros dans l'ordre croissant à partir de 1
                        End If

                        ' lActive is tested again together with lDisplayResults, so an inactive
                        ' combination is neither counted nor printed.
                        If MyElem.CombinaisonsELS.Item(i).lActive AndAlso MyElem.CombinaisonsELS.Item(i).lDisplayResults Then

                            ' Saute page si besoin

                            If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                            ' Titre du tableau 
                            sTitre = str(0) & " " & str(5) & " " & str(6) & " " & str(8) & Format(MyElem.CombinaisonsELS.Item(i).iName, "000") & "."

                            ' Ajout de la légende
                            AddLegendeTableau(50, sTitre, False)

                            ' Mise en place de l'entête des tableaux
                            AddLigneNDC("\TABLEAU " & Format(50 - CInt(LCumulee / 2), "00"))


                            ' titre des tableaux
                            InitLigneTableauNdC(7, HLIGNETABLE)
                            ' Same three header rows as the other two sections, built from this
                            ' routine's own Lr.
                            AddCellFondTableauNdC(Lr(1), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(2), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(3), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(4), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(5), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(6), 7, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(7), 7, PositionTexteInCell.Centre, String.Empty)

                            InitLigneTableauNdC(7, HLIGNETABLE)
                            AddCellFondTableauNdC(Lr(1), 5, PositionTexteInCell.Centre, "\G" & str(9) & "\g") '"Elément "Poutre à gauche."
                            AddCellFondTableauNdC(Lr(2), 5, PositionTexteInCell.Centre, "\G" & str(10) & "\g") '"Elément "Poutre à droite."
                            AddCellFondTableauNdC(Lr(3), 5, PositionTexteInCell.Centre, "\Gx\g") '"x en m"
                            AddCellFondTableauNdC(Lr(4), 5, PositionTexteInCell.Centre, "\Gx/L\g") '"Abscisse relative"
                            AddCellFondTableauNdC(Lr(5), 5, PositionTexteInCell.Centre, "\GN\-Ed\=\g") '"Effort normal"
                            AddCellFondTableauNdC(Lr(6), 5, PositionTexteInCell.Centre, "\GV\-Ed\=\g") '"Effort tranchant"
                            AddCellFondTableauNdC(Lr(7), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g") '"Moment fléchissant"


                            InitLigneTableauNdC(7, HLIGNETABLE)
                            AddCellFondTableauNdC(Lr(1), 13, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(2), 13, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(3), 13, PositionTexteInCell.Centre, "\Icm\i") '"en cm"
                            AddCellFondTableauNdC(Lr(4), 13, PositionTexteInCell.Centre, String.Empty)
                            AddCellFondTableauNdC(Lr(5), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                            AddCellFondTableauNdC(Lr(6), 13, PositionTexteInCell.Centre, "\IkN\i") '"en kN"
                            AddCellFondTableauNdC(Lr(7), 13, PositionTexteInCell.Centre, "\IkN.m\i") '"en kN.m"


                            ' k restarts at -1 for each table, so member indices begin at 0 in
                            ' every SLS table.
                            Dim k As Integer = -1

                            For n As Integer = 0 To MyElem.Poteaux.Count - 1
                                k += 1
                                ' Every call in this pass uses ELS, FirstOrder and Sans, so only
                                ' the title and itot change from one SLS table to the next.
                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                     Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, (n = (MyElem.Poteaux.Count - 1)))
                            Next
                            For n As Integer = 0 To MyElem.Poutres.Count - 1
                                k += 1
                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                     Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, (n = (MyElem.Poutres.Count - 1)))
                            Next
                            nCtrlCS = 0
                            ' PoteauFaitage scan over indices 0 to Poteaux.Count - 2, flagged as
                            ' last when nCtrlCS equals nbPoteauxFaitage.
                            For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoteauFaitage Then
                                    nCtrlCS += 1
                                    k += 1
                                    EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                         Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, (nCtrlCS = MyElem.nbPoteauxFaitage))
                                End If
                            Next
                            nCtrlCS = 0
                            ' PoutrePlancher scan, with its counter reset first and its end test
                            ' against nbPoutresPlancher.
                            For n As Integer = 0 To MyElem.Poteaux.Count - 2
                                If MyElem.ElementEnTravee(n) = enu_ElementEnTravee.PoutrePlancher Then
                                    nCtrlCS += 1
                                    k += 1
                                    EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                         Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, (nCtrlCS = MyElem.nbPoutresPlancher))
                                End If
                            Next
                            ' The two lAcrotere entries close the member list, as in the other
                            ' sections.
                            If MyBatiment.lAcrotere Then
                                k += 1
                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                     Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, True)
                                k += 1
                                EditeEfforts_Element(iPortique, Langue, k, Lr, itot, _
                                                     Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, sTitre, True)
                            End If

                            ' Each displayed SLS combination opens and closes exactly one table.
                            FinTableauNdC()


                        End If ' le résultat est activé


                    Next


            End Select

        End If


    End Sub

#End Region

#End Region

End Module
