' Writes the support-reaction part of the calculation note for one frame. It builds tables for
' elementary load cases, for ULS combinations (a max/min envelope plus one table per combination)
' and for SLS combinations. Every table goes through the note helpers in the same order: legend, a
' \TABLEAU line giving the left offset, header rows started by InitLigneTableauNdC, data rows, and
' FinTableauNdC. Reaction values come from the frame's ReactionNode at the first key node of each
' column and of each ridge post, and pass through one shared three-slot buffer. Which tables
' appear depends on InfoPORTAL.DetailNDC and, in custom mode, on the frame's NoteCalculPerso flags
' and on per-case display flags.
Imports System.Math
Imports System.IO

Partial Module Mod_NoteCalcul

#Region "Notes de calcul "

    ''' <summary>
    ''' iPortique indexes MyBatiment.Portiques and drives every lookup below. Langue only chooses
    ''' the language file whose #NDCREACTIONS block supplies the captions. Nothing is returned: all
    ''' output goes to the note through the module's title, line and table helpers, and
    ''' MyNote.nbLignes is read throughout to decide page breaks.
    ''' </summary>
    Private Sub EditeReactions(ByVal iPortique As Integer, ByVal Langue As String)


        ' Caption table with indices 0 to 10. The English strings set below are defaults, and they
        ' remain for any entry that the Try block further down does not reach.
        Dim TextLng() As String
        ' Starts at -1 so that the first increment gives index 0. Each increment with its ReDim
        ' Preserve grows the array by one before the next caption is stored, ending at index 10
        ' with eleven entries.
        Dim NbLibelle As Integer = -1
        Dim Texte As String
        Dim ligne As cls_LinesOfFile

        'dimension du tableau
        NbLibelle = NbLibelle + 1
        ReDim TextLng(NbLibelle)
        TextLng(0) = "Reactions at supports"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(1) = "Max reactions at supports"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(2) = "Support"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(3) = "Case"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(4) = "Elementary load cases"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(5) = "ULS combinations"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(6) = "SLS combinations"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        ' Joining word placed between the subject and the case family in every title and legend.
        ' With the defaults, TextLng(0) & " " & TextLng(7) & " " & TextLng(5) reads "Reactions at
        ' supports under ULS combinations".
        TextLng(7) = "under"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        TextLng(8) = "Comb."
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        ' Prefix for ULS combination labels. Joined with Format(iName, "000"), it gives labels
        ' such as ULS007 for iName 7.
        TextLng(9) = "ULS"
        NbLibelle = NbLibelle + 1
        ReDim Preserve TextLng(NbLibelle)
        ' Prefix for SLS combination labels, used the same way as the ULS one, e.g. SLS012 for
        ' iName 12.
        TextLng(10) = "SLS"
        'LECTURE DU FICHIER DE LANGUE
        'ouverture du fichier de language
        Texte = GetNoteLNGFromLangue(Langue)
        ' Reads only the #NDCREACTIONS section of the language file named by Texte. CreationBloc
        ' fills Bloc, which the Item lookups below read by key.
        ligne = New cls_LinesOfFile(Texte, "#NDCREACTIONS")
        ligne.CreationBloc(Bloc)
        ' Lookups run in index order. If one raises, the entries already read keep the file's
        ' text, the rest keep the English defaults, and the user sees one critical message naming
        ' the file. The routine then carries on with the mixed captions.
        Try
            TextLng(0) = Bloc.Item("REACTIONS")
            TextLng(1) = Bloc.Item("REACTIONSMAX")
            TextLng(2) = Bloc.Item("SUPPORT")
            TextLng(3) = Bloc.Item("CASE")
            TextLng(4) = Bloc.Item("ELEMENTARY")
            TextLng(5) = Bloc.Item("ULSCOMB")
            TextLng(6) = Bloc.Item("SLSCOMB")
            TextLng(7) = Bloc.Item("UNDER")
            TextLng(8) = Bloc.Item("COMB")
            TextLng(9) = Bloc.Item("ULS")
            TextLng(10) = Bloc.Item("SLS")

        Catch ex As Exception
            MsgBox("Error in reading the language file " + Texte, vbCritical, )
        End Try


        ' lSautePage is shared with the other note sections. If an earlier section set it, this
        ' section starts on a fresh page, and setting it here makes the next section do the same.
        If lSautePage Then SautePageNdC()
        lSautePage = True
        AddTitreNdC(2, TextLng(0))
        SauteLigneNdC()

        ' Slots 1, 2 and 3 receive the horizontal reaction, the vertical reaction and the moment
        ' from each ReactionNode call, in the order of the R H,Ed, R V,Ed and M Ed columns; slot 0
        ' is never written. The buffer is reused for every row, so each call overwrites the
        ' previous values.
        Dim TabReactions(3) As Double


        'Géométrie des tableaux
        Dim lwTab() As Integer = {0, 14, 10, 10, 10, 10}
        ' lwTab holds the five column widths of the per-case tables in indices 1 to 5; index 0 is
        ' a placeholder so that indices match column numbers. Their sum, 14 + 4 × 10 = 54, is used
        ' to centre the table.
        Dim lwTabTotale As Integer = 0

        For i As Integer = 1 To lwTab.GetUpperBound(0)
            lwTabTotale = lwTabTotale + lwTab(i)
        Next

        'Réaction sous cas de charge
        '============================
        Dim iCpt As Integer = 0
        Dim oPortique As Cls_Portique
        Dim iNbCasChargesElementaires As Integer
        ' iNumCas is the result index handed to ReactionNode. It counts every result slot in
        ' storage order, whether or not that slot is shown, so it must advance even for hidden
        ' entries.
        Dim iNumCas As Integer
        ' iNbCasCalcules counts only the groups actually printed. It is compared with a
        ' displayed-count total to tell EditeReactions_Element when it is writing the last group.
        Dim iNbCasCalcules As Integer
        Dim iNbCasSismiques As Integer
        Dim iNbCombinaisonsULS As Integer
        Dim iNbCombinaisonsSLS As Integer

        ' The elementary-case table is skipped in custom mode unless the frame's
        ' lReactions_LoadCases flag is set. In the other modes, the Select below limits it further
        ' to the detailed level.
        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse MyBatiment.Portiques(iPortique).NoteCalculPerso.lReactions_LoadCases Then
            Select Case InfoPORTAL.DetailNDC
                Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee
                    oPortique = MyBatiment.Portiques(iPortique)

                    ' In custom mode only cases marked for display are counted, so the last-group
                    ' test in the row calls refers to the printed groups.
                    If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
                        iNbCasChargesElementaires = oPortique.nbCasChargesElementairesAffiches
                    Else
                        iNbCasChargesElementaires = oPortique.nbCasChargesElementaires
                    End If

                    ' When there are no cases to show, neither the title nor the table is written.
                    If iNbCasChargesElementaires > 0 Then

                        AddTitreNdC(3, TextLng(0) & " " & TextLng(7) & " " & TextLng(4))
                        SauteLigneNdC()

                        'Prévision de saut de page
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                        ' The check just above breaks the page when fewer than 5 lines remain
                        ' before the 56-line threshold used throughout this routine. This keeps
                        ' the legend, the \TABLEAU line and the header rows together.
                        AddLegendeTableau(50, TextLng(0) & " " & TextLng(7) & " " & TextLng(4) & ".", False)

                        Dim lDessinTableau As Boolean

                        ' Centres the 54-wide table on position 50: 50 - CInt(54 / 2) = 23,
                        ' written as "23". CInt rounds halves to even, so an odd total such as 55
                        ' would give 50 - 28 = 22.
                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwTabTotale / 2), "00"))

                        ' Three header rows follow: a blank band, the captions (case, support, R
                        ' H,Ed, R V,Ed, M Ed), and the units kN, kN and kN.m under the value
                        ' columns.
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(4), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(5), 7, PositionTexteInCell.Centre, "")

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 5, PositionTexteInCell.Centre, "\G" & TextLng(3) & "\g")
                        AddCellFondTableauNdC(lwTab(2), 5, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                        AddCellFondTableauNdC(lwTab(3), 5, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(4), 5, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(5), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")

                        ' Both counters restart for this table, so iNumCas numbers the elementary
                        ' result slots from 1.
                        iNumCas = 0
                        iNbCasCalcules = 0

                        ' Only active cases take result slots; inactive ones are passed over
                        ' without advancing iNumCas.
                        For iCasCharge As Integer = 0 To oPortique.CasCharges.Count - 1
                            If oPortique.CasCharges.Item(iCasCharge).lActive Then
                                ' iNbCasSismiques is 1 for a non-seismic case, which makes the
                                ' Exit For below stop after the first pass. For a seismic case it
                                ' is nbCasSEISME, so unless that equals 1 the loop goes on through
                                ' every qualifying combination.
                                If oPortique.CasCharges(iCasCharge).Type = Enu_TypeCasCharges.Seisme Then
                                    iNbCasSismiques = oPortique.nbCasSEISME
                                Else
                                    iNbCasSismiques = 1
                                End If

                                ' For a seismic case, this loop selects the active combinations
                                ' whose TypeCombSEISME is not pasSEIME and gives each its own
                                ' result slot and row group. For any other case the condition is
                                ' always true, so the case is emitted once. If CombinaisonsELU is
                                ' empty, no case is printed and iNumCas does not advance.
                                For iCombi As Integer = 0 To oPortique.CombinaisonsELU.Count - 1
                                    'ajout des combinaisons sismiques
                                    If oPortique.CasCharges(iCasCharge).Type <> Enu_TypeCasCharges.Seisme OrElse (oPortique.CombinaisonsELU(iCombi).lActive AndAlso oPortique.CombinaisonsELU(iCombi).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME) Then
                                        ' Worked example: cases G, Q and a seismic case E, with
                                        ' two seismic ULS combinations, give iNumCas 1 for G, 2
                                        ' for Q, then 3 and 4 for the two E groups.
                                        iNumCas = iNumCas + 1
                                        ' Reset to True for each group and passed to
                                        ' EditeReactions_Element with every row, together with the
                                        ' legend text and the case and support captions.
                                        lDessinTableau = True

                                        ' The slot has already been counted above. In custom mode,
                                        ' a case without lDisplayResults is skipped here without
                                        ' shifting the slots of later cases.
                                        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse oPortique.CasCharges(iCasCharge).lDisplayResults Then

                                            iNbCasCalcules = iNbCasCalcules + 1

                                            ' Row numbering restarts for every group, with columns
                                            ' first and ridge posts after them.
                                            iCpt = 0

                                            ' Each column's reaction is read at its first key
                                            ' node, NoeudsClef(0), from the first-order elementary
                                            ' results without imperfection.
                                            For iPot As Integer = 0 To oPortique.Poteaux.Count - 1

                                                InitLigneTableauNdC(5, HLIGNETABLE)
                                                iCpt = iCpt + 1
                                                oPortique.ReactionNode(Enu_TypeResultats.CasElementaire, _
                                                    Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, _
                                                    iNumCas, oPortique.Poteaux(iPot).NoeudsClef(0), _
                                                    TabReactions(1), TabReactions(2), TabReactions(3))

                                                ' Seismic rows carry the combination they belong to:
                                                ' notation E with combination iName 7 prints as
                                                ' E(ULS007) with the default captions. Other cases
                                                ' print their notation alone.
                                                If oPortique.CasCharges(iCasCharge).Type = Enu_TypeCasCharges.Seisme Then
                                                    EditeReactions_Element(iPortique, lwTab, TabReactions, oPortique.CasCharges(iCasCharge).Notation & "(" & TextLng(9) & Format(oPortique.CombinaisonsELU(iCombi).iName, "000") & ")", (iPot = oPortique.Poteaux.Count - 1 AndAlso MyBatiment.nbPoteauxFaitage(iPortique) = 0), (iNbCasCalcules = iNbCasChargesElementaires), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(4) & ".", TextLng(3), TextLng(2), lDessinTableau)
                                                Else
                                                    ' The fifth argument marks the last row of the
                                                    ' group: the last column, but only when the frame
                                                    ' has no ridge posts. The sixth marks the last
                                                    ' group, when the printed count reaches the
                                                    ' displayed-case total.
                                                    EditeReactions_Element(iPortique, lwTab, TabReactions, oPortique.CasCharges(iCasCharge).Notation, (iPot = oPortique.Poteaux.Count - 1 AndAlso MyBatiment.nbPoteauxFaitage(iPortique) = 0), (iNbCasCalcules = iNbCasChargesElementaires), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(4) & ".", TextLng(3), TextLng(2), lDessinTableau)
                                                End If
                                            Next

                                            'traverses poteau faitage
                                            For iTravee As Integer = 0 To MyBatiment.nbTravees - 1
                                                'si sommet obliquant
                                                If oPortique.ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                                                    ' Ridge-post rows continue the numbering after the
                                                    ' columns. Only spans whose ElementEnTravee is
                                                    ' PoteauFaitage produce a row, read from
                                                    ' PoteauxFaitage at that span index.
                                                    iCpt = iCpt + 1
                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    oPortique.ReactionNode(Enu_TypeResultats.CasElementaire, _
                                                        Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, _
                                                        iNumCas, oPortique.PoteauxFaitage(iTravee).NoeudsClef(0), _
                                                        TabReactions(1), TabReactions(2), TabReactions(3))

                                                    ' The last-row test iCpt - nbTravees - 1 =
                                                    ' nbPoteauxFaitage counts against the span count.
                                                    ' With 3 columns, 2 spans and 1 ridge post, the
                                                    ' ridge row has iCpt 4, and 4 - 2 - 1 = 1 matches.
                                                    If oPortique.CasCharges(iCasCharge).Type = Enu_TypeCasCharges.Seisme Then
                                                        EditeReactions_Element(iPortique, lwTab, TabReactions, oPortique.CasCharges(iCasCharge).Notation & "(" & TextLng(9) & Format(oPortique.CombinaisonsELU(iCombi).iName, "000") & ")", (iCpt - MyBatiment.nbTravees - 1 = MyBatiment.nbPoteauxFaitage(iPortique)), (iNbCasCalcules = iNbCasChargesElementaires), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(4) & ".", TextLng(3), TextLng(2), lDessinTableau)
                                                    Else
                                                        EditeReactions_Element(iPortique, lwTab, TabReactions, MyBatiment.Portiques(iPortique).CasCharges(iCasCharge).Notation, (iCpt - MyBatiment.nbTravees - 1 = MyBatiment.nbPoteauxFaitage(iPortique)), (iNbCasCalcules = iNbCasChargesElementaires), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(4) & ".", TextLng(3), TextLng(2), lDessinTableau)
                                                    End If
                                                End If
                                            Next 'iTravee (sommet faitage)
                                        End If

                                        ' For iNbCasSismiques = 1, the combination loop ends after
                                        ' its first matching pass, so the case is written once
                                        ' rather than once per combination.
                                        If iNbCasSismiques = 1 Then Exit For

                                    End If 'CombinaisonActive
                                Next 'iCombi
                            End If
                        Next

                        ' Closes the elementary table once every group has been written.
                        FinTableauNdC()
                    End If

                    oPortique = Nothing
                Case Else
            End Select
        End If

        'Réaction ELU
        '==============
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            ' Displayed ULS count in custom mode, full count otherwise. A zero count suppresses
            ' both ULS tables and their title.
            iNbCombinaisonsULS = MyBatiment.Portiques(iPortique).nbCombinaisonsELUAffichees
        Else
            iNbCombinaisonsULS = MyBatiment.Portiques(iPortique).nbCombinaisonsELU
        End If

        ' In custom mode, the ULS tables need lReactions_ULS. The envelope table below is written
        ' at every detail level; the per-combination table only at the detailed and custom levels.
        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse MyBatiment.Portiques(iPortique).NoteCalculPerso.lReactions_ULS Then
            If iNbCombinaisonsULS > 0 Then

                AddTitreNdC(3, TextLng(0) & " " & TextLng(7) & " " & TextLng(5))
                SauteLigneNdC()

                Dim iCombi As Integer
                ' Envelope widths: support, Max/Min, and three 20-wide cells each holding a value
                ' and its governing combination. The total of 80 gives a \TABLEAU offset of 50 -
                ' 40 = 10.
                Dim lwDoubleTab() As Integer = {0, 10, 10, 20, 20, 20}
                Dim lwDoubleTabTotale As Integer = 0
                For iCombi = 1 To lwDoubleTab.GetUpperBound(0)
                    lwDoubleTabTotale = lwDoubleTabTotale + lwDoubleTab(iCombi)
                Next

                Dim lDessinTableau As Boolean


                'Prévision de saut de page
                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                ' This legend uses TextLng(1), the maximum-reactions caption. Its last argument is
                ' False here and True where the table is reopened after a page break.
                AddLegendeTableau(50, TextLng(1) & " " & TextLng(7) & " " & TextLng(5) & ".", False)
                AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwDoubleTabTotale / 2), "00"))

                ' Only two header rows here, captions then units, with no blank band.
                InitLigneTableauNdC(5, HLIGNETABLE)
                AddCellFondTableauNdC(lwDoubleTab(1), 7, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                AddCellFondTableauNdC(lwDoubleTab(2), 7, PositionTexteInCell.Centre, "\GMax/Min\g")
                AddCellFondTableauNdC(lwDoubleTab(3), 7, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                AddCellFondTableauNdC(lwDoubleTab(4), 7, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                AddCellFondTableauNdC(lwDoubleTab(5), 7, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

                InitLigneTableauNdC(5, HLIGNETABLE)
                AddCellFondTableauNdC(lwDoubleTab(1), 13, PositionTexteInCell.Centre, "")
                AddCellFondTableauNdC(lwDoubleTab(2), 13, PositionTexteInCell.Centre, "")
                AddCellFondTableauNdC(lwDoubleTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                AddCellFondTableauNdC(lwDoubleTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                AddCellFondTableauNdC(lwDoubleTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")

                ' iCpt numbers support rows S1, S2 and so on across the columns and then the ridge
                ' posts, without resetting between the two loops.
                With MyBatiment.Portiques(iPortique)

                    iCpt = 0

                    For iPot As Integer = 0 To .Poteaux.Count - 1
                        'recherche des réactions maxi
                        Dim oReac() As Double = {0, 0, 0, 0}
                        Dim oCppCombiReac() As Integer = {0, 0, 0, 0}
                        Dim oReacTYPE() As Enu_TypeImperfections = {Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans}

                        Dim oReac_min() As Double = {0, 0, 0, 0}
                        Dim oCppCombiReac_min() As Integer = {0, 0, 0, 0}
                        Dim oReacTYPE_min() As Enu_TypeImperfections = {Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans}
                        ' lFirst makes the first evaluated result seed both the max and the min of
                        ' each component, so an all-negative or all-positive series is not clamped
                        ' by the zero starting values. If no result is evaluated at all, the zeros
                        ' and combination index 0 are printed.
                        Dim lFirst() As Boolean = {True, True, True, True}

                        ' iNumCas restarts for each support because every active combination is
                        ' read again for that support.
                        iNumCas = 0

                        ' iNumCas counts active combinations and is the ULS result slot. i is the
                        ' position in CombinaisonsELU, and that is what the envelope records for
                        ' the label.
                        For i As Integer = 0 To .CombinaisonsELU.Count - 1
                            If .CombinaisonsELU.Item(i).lActive Then

                                iNumCas = iNumCas + 1

                                'recherche réactions maxi
                                For TypeImp As Enu_TypeImperfections = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi
                                    ' A combination without imperfection is evaluated once, with
                                    ' Sans. One with imperfection is evaluated for each value
                                    ' after Sans up to MoinsPhi and never with Sans. The analysis
                                    ' type comes from the combination itself.
                                    If (.CombinaisonsELU(i).lImperfection = False AndAlso TypeImp = Enu_TypeImperfections.Sans) OrElse (.CombinaisonsELU(i).lImperfection AndAlso TypeImp <> Enu_TypeImperfections.Sans) Then
                                        .ReactionNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i).TypeAnalyse, TypeImp, iNumCas, _
                                            .Poteaux(iPot).NoeudsClef(0), TabReactions(1), TabReactions(2), TabReactions(3))

                                        For iReac As Integer = 1 To 3
                                            'recherche de la réaction max
                                            If lFirst(iReac) OrElse oReac(iReac) < TabReactions(iReac) Then
                                                oReac(iReac) = TabReactions(iReac)
                                                oCppCombiReac(iReac) = i
                                                oReacTYPE(iReac) = TypeImp
                                            End If
                                            'recherche de la réaction min
                                            If lFirst(iReac) OrElse oReac_min(iReac) > TabReactions(iReac) Then
                                                oReac_min(iReac) = TabReactions(iReac)
                                                oCppCombiReac_min(iReac) = i
                                                oReacTYPE_min(iReac) = TypeImp
                                            End If

                                            ' Cleared only after both tests, so the first result
                                            ' feeds both the max and the min.
                                            lFirst(iReac) = False
                                        Next
                                    End If
                                Next
                            End If
                        Next


                        'affichage réactions MAX
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        iCpt = iCpt + 1
                        ' Max row: the support label S plus the running count, then for each
                        ' component the value divided by 1000 to match the kN header. Each value
                        ' is followed by its governing combination, e.g. 12500 with iName 7 gives
                        ' 12.5 and (ULS007), with the plus or minus imperfection marker added
                        ' after a comma when one applied.
                        AddCellTableauNdC(lwDoubleTab(1), 7, PositionTexteInCell.Centre, "S" & CStr(iCpt))
                        AddCellTableauNdC(lwDoubleTab(2), 15, PositionTexteInCell.Centre, "Max")

                        ' The three Select blocks differ only in the component read and in the
                        ' imperfection suffix. A value other than Sans, PlusPhi or MoinsPhi would
                        ' leave the cell unwritten.
                        Select Case oReacTYPE(1)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ", \S-f\s)")
                        End Select

                        Select Case oReacTYPE(2)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ", \S-f\s)")
                        End Select

                        Select Case oReacTYPE(3)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ", \S-f\s)")
                        End Select

                        'affichage réactions MIN
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        ' The Min row leaves the support cell blank, so the Max/Min pair reads as
                        ' one support.
                        AddCellTableauNdC(lwDoubleTab(1), 13, PositionTexteInCell.Centre, "")
                        AddCellTableauNdC(lwDoubleTab(2), 15, PositionTexteInCell.Centre, "Min")

                        Select Case oReacTYPE_min(1)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ", \S-f\s)")
                        End Select

                        Select Case oReacTYPE_min(2)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ", \S-f\s)")
                        End Select

                        Select Case oReacTYPE_min(3)
                            Case Enu_TypeImperfections.Sans
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ")")
                            Case Enu_TypeImperfections.PlusPhi
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ", \S+f\s)")
                            Case Enu_TypeImperfections.MoinsPhi
                                AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ", \S-f\s)")
                        End Select

                        ' If the page is past 56 lines and more rows will follow (another column,
                        ' or any ridge post), the table is closed and the page broken. The legend,
                        ' flagged True, and both header rows are then written again before the
                        ' next support.
                        If MyNote.nbLignes > 56 AndAlso (iPot < (MyBatiment.Portiques(iPortique).Poteaux.Count - 1) OrElse MyBatiment.nbPoteauxFaitage(iPortique) > 0) Then
                            FinTableauNdC()
                            SautePageNdC()

                            'Prévision de saut de page
                            If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                            AddLegendeTableau(50, TextLng(1) & " " & TextLng(7) & " " & TextLng(5) & ".", True)
                            AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwDoubleTabTotale / 2), "00"))

                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellFondTableauNdC(lwDoubleTab(1), 7, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                            AddCellFondTableauNdC(lwDoubleTab(2), 7, PositionTexteInCell.Centre, "\GMax/Min\g")
                            AddCellFondTableauNdC(lwDoubleTab(3), 7, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                            AddCellFondTableauNdC(lwDoubleTab(4), 7, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                            AddCellFondTableauNdC(lwDoubleTab(5), 7, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellFondTableauNdC(lwDoubleTab(1), 13, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(lwDoubleTab(2), 13, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(lwDoubleTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                            AddCellFondTableauNdC(lwDoubleTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                            AddCellFondTableauNdC(lwDoubleTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")
                        End If
                    Next


                    ' Ridge posts are searched per span between adjacent columns, spans 0 to
                    ' Poteaux.Count - 2. Only spans marked PoteauFaitage yield a row, read from
                    ' PoteauxFaitage at that span index.
                    For iTravee As Integer = 0 To .Poteaux.Count - 2
                        If .ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                            'recherche des réactions maxi
                            Dim oReac() As Double = {0, 0, 0, 0}
                            Dim oCppCombiReac() As Integer = {0, 0, 0, 0}
                            Dim oReacTYPE() As Enu_TypeImperfections = {Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans}

                            Dim oReac_min() As Double = {0, 0, 0, 0}
                            Dim oCppCombiReac_min() As Integer = {0, 0, 0, 0}
                            Dim oReacTYPE_min() As Enu_TypeImperfections = {Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans, Enu_TypeImperfections.Sans}
                            Dim lFirst() As Boolean = {True, True, True, True}

                            iNumCas = 0

                            For i As Integer = 0 To .CombinaisonsELU.Count - 1
                                If .CombinaisonsELU.Item(i).lActive Then

                                    iNumCas = iNumCas + 1

                                    'recherche réactions maxi
                                    For TypeImp As Enu_TypeImperfections = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi
                                        If (.CombinaisonsELU(i).lImperfection = False AndAlso TypeImp = Enu_TypeImperfections.Sans) OrElse (.CombinaisonsELU(i).lImperfection AndAlso TypeImp <> Enu_TypeImperfections.Sans) Then

                                            ' Ridge-post reactions are read at the post's first
                                            ' key node, under the same combination, analysis type
                                            ' and imperfection as the columns.
                                            .ReactionNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i).TypeAnalyse, TypeImp, iNumCas, _
                                                .PoteauxFaitage(iTravee).NoeudsClef(0), TabReactions(1), TabReactions(2), _
                                                TabReactions(3))

                                            For iReac As Integer = 1 To 3
                                                'recherche de la réaction max
                                                If lFirst(iReac) OrElse oReac(iReac) < TabReactions(iReac) Then
                                                    oReac(iReac) = TabReactions(iReac)
                                                    oCppCombiReac(iReac) = i
                                                    oReacTYPE(iReac) = TypeImp
                                                End If
                                                'recherche de la réaction min
                                                If lFirst(iReac) OrElse oReac_min(iReac) > TabReactions(iReac) Then
                                                    oReac_min(iReac) = TabReactions(iReac)
                                                    oCppCombiReac_min(iReac) = i
                                                    oReacTYPE_min(iReac) = TypeImp
                                                End If

                                                lFirst(iReac) = False
                                            Next
                                        End If
                                    Next
                                End If
                            Next


                            'affichage réactions MAX
                            InitLigneTableauNdC(5, HLIGNETABLE)
                            ' Continues the S numbering from the columns: with 3 columns, the
                            ' first ridge post is S4.
                            iCpt = iCpt + 1
                            AddCellTableauNdC(lwDoubleTab(1), 7, PositionTexteInCell.Centre, "S" & CStr(iCpt))
                            AddCellTableauNdC(lwDoubleTab(2), 15, PositionTexteInCell.Centre, "Max")

                            Select Case oReacTYPE(1)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(1)).iName, "000") & ", \S-f\s)")
                            End Select

                            Select Case oReacTYPE(2)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(2)).iName, "000") & ", \S-f\s)")
                            End Select

                            Select Case oReacTYPE(3)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac(3)).iName, "000") & ", \S-f\s)")
                            End Select

                            'affichage réactions MIN
                            InitLigneTableauNdC(5, HLIGNETABLE)
                            AddCellTableauNdC(lwDoubleTab(1), 13, PositionTexteInCell.Centre, "")
                            AddCellTableauNdC(lwDoubleTab(2), 15, PositionTexteInCell.Centre, "Min")

                            Select Case oReacTYPE_min(1)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(1) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(1)).iName, "000") & ", \S-f\s)")
                            End Select

                            Select Case oReacTYPE_min(2)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(2) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(2)).iName, "000") & ", \S-f\s)")
                            End Select

                            Select Case oReacTYPE_min(3)
                                Case Enu_TypeImperfections.Sans
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ")")
                                Case Enu_TypeImperfections.PlusPhi
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ", \S+f\s)")
                                Case Enu_TypeImperfections.MoinsPhi
                                    AddCellTableauNdC(lwDoubleTab(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(oReac_min(3) / 1000, enu_TypeVariable.SansDimension, False) & " (" & TextLng(9) & Format(.CombinaisonsELU.Item(oCppCombiReac_min(3)).iName, "000") & ", \S-f\s)")
                            End Select

                            ' iCpt - Poteaux.Count is the number of ridge-post rows written so
                            ' far; while it is below nbPoteauxFaitage, more rows remain and the
                            ' table may be split. Example with 3 columns and 2 ridge posts: after
                            ' the first, 4 - 3 = 1 < 2; after the last, 5 - 3 = 2, so there is no
                            ' split.
                            If MyNote.nbLignes > 56 AndAlso (iCpt - .Poteaux.Count < MyBatiment.nbPoteauxFaitage(iPortique)) Then
                                FinTableauNdC()
                                SautePageNdC()

                                'Prévision de saut de page
                                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                                AddLegendeTableau(50, TextLng(1) & " " & TextLng(7) & " " & TextLng(5) & ".", True)
                                AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwDoubleTabTotale / 2), "00"))

                                InitLigneTableauNdC(5, HLIGNETABLE)
                                AddCellFondTableauNdC(lwDoubleTab(1), 7, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                                AddCellFondTableauNdC(lwDoubleTab(2), 7, PositionTexteInCell.Centre, "\GMax/Min\g")
                                AddCellFondTableauNdC(lwDoubleTab(3), 7, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                                AddCellFondTableauNdC(lwDoubleTab(4), 7, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                                AddCellFondTableauNdC(lwDoubleTab(5), 7, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

                                InitLigneTableauNdC(5, HLIGNETABLE)
                                AddCellFondTableauNdC(lwDoubleTab(1), 13, PositionTexteInCell.Centre, "")
                                AddCellFondTableauNdC(lwDoubleTab(2), 13, PositionTexteInCell.Centre, "")
                                AddCellFondTableauNdC(lwDoubleTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                                AddCellFondTableauNdC(lwDoubleTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                                AddCellFondTableauNdC(lwDoubleTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")
                            End If
                        End If
                    Next


                End With

                ' Closes the envelope table. Any split above has already closed and reopened it.
                FinTableauNdC()

                ' Per-combination ULS table, written only at the detailed and custom levels. It
                ' reuses the 54-wide layout and has no title of its own, so it follows the
                ' envelope under the same heading.
                Select Case InfoPORTAL.DetailNDC
                    Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                        'Réaction ELU SOUS CDC
                        '=======================
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                        ' The legend uses the general reactions caption. The first header cell
                        ' shows the combination caption instead of the case caption.
                        AddLegendeTableau(50, TextLng(0) & " " & TextLng(7) & " " & TextLng(5) & ".", False)
                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwTabTotale / 2), "00"))

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(4), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(5), 7, PositionTexteInCell.Centre, "")

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 5, PositionTexteInCell.Centre, "\G" & TextLng(8) & "\g")
                        AddCellFondTableauNdC(lwTab(2), 5, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                        AddCellFondTableauNdC(lwTab(3), 5, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(4), 5, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(5), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")

                        ' Holds the label for the current combination and imperfection, and is
                        ' rebuilt before each group.
                        Dim Texte1 As String = String.Empty
                        iNumCas = 0
                        iNbCasCalcules = 0

                        With MyBatiment.Portiques(iPortique)

                            ' The last-group total becomes the displayed-combination count at both
                            ' levels. lDisplayResults below also filters rows at both levels, not
                            ' only in custom mode.
                            iNbCombinaisonsULS = .nbCombinaisonsELUAffichees

                            For i As Integer = 0 To .CombinaisonsELU.Count - 1
                                If .CombinaisonsELU.Item(i).lActive Then

                                    ' Counts every active combination, so iNumCas stays the ULS
                                    ' result slot even for combinations that are not shown.
                                    iNumCas = iNumCas + 1

                                    If .CombinaisonsELU.Item(i).lDisplayResults Then
                                        iNbCasCalcules = iNbCasCalcules + 1

                                        ' A combination with imperfection yields one group per
                                        ' imperfection value, each with its own label and row
                                        ' numbering from 1. All its groups share one last-group
                                        ' flag, because iNbCasCalcules advances once per
                                        ' combination.
                                        For TypeImp As Enu_TypeImperfections = Enu_TypeImperfections.Sans To Enu_TypeImperfections.MoinsPhi
                                            If (.CombinaisonsELU(i).lImperfection = False AndAlso TypeImp = Enu_TypeImperfections.Sans) OrElse (.CombinaisonsELU(i).lImperfection AndAlso TypeImp <> Enu_TypeImperfections.Sans) Then

                                                lDessinTableau = True

                                                iCpt = 0

                                                Select Case TypeImp

                                                    Case Enu_TypeImperfections.Sans
                                                        ' With iName 7 the label is ULS007, or ULS007
                                                        ' followed by the plus or minus imperfection marker
                                                        ' in brackets.
                                                        Texte1 = TextLng(9) & Format(.CombinaisonsELU.Item(i).iName, "000")
                                                    Case Enu_TypeImperfections.PlusPhi
                                                        Texte1 = TextLng(9) & Format(.CombinaisonsELU.Item(i).iName, "000") & " (\S+f\s)"
                                                    Case Enu_TypeImperfections.MoinsPhi
                                                        Texte1 = TextLng(9) & Format(.CombinaisonsELU.Item(i).iName, "000") & " (\S-f\s)"
                                                End Select

                                                ' Rows read each column's first key node for this
                                                ' combination's analysis type and the current
                                                ' imperfection.
                                                For iPot As Integer = 0 To .Poteaux.Count - 1

                                                    iCpt = iCpt + 1
                                                    InitLigneTableauNdC(5, HLIGNETABLE)
                                                    .ReactionNode(Enu_TypeResultats.ELU, .CombinaisonsELU.Item(i).TypeAnalyse, _
                                                        TypeImp, iNumCas, .Poteaux.Item(iPot).NoeudsClef(0), _
                                                        TabReactions(1), TabReactions(2), TabReactions(3))
                                                    ' Last-row flag as in the elementary table: the last
                                                    ' column, and only when there are no ridge posts.
                                                    EditeReactions_Element(iPortique, lwTab, TabReactions, Texte1, (iPot = .Poteaux.Count - 1 AndAlso MyBatiment.nbPoteauxFaitage(iPortique) = 0), (iNbCasCalcules = iNbCombinaisonsULS), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(5) & ".", TextLng(8), TextLng(2), lDessinTableau)
                                                Next


                                                'traverses poteau faitage
                                                For iTravee As Integer = 0 To .Poteaux.Count - 2

                                                    ' The last-row test counts against nbTravees. With 4
                                                    ' columns, 3 spans and 2 ridge posts, the second
                                                    ' ridge row has iCpt 6, and 6 - 3 - 1 = 2 matches.
                                                    If .ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                                                        iCpt = iCpt + 1
                                                        InitLigneTableauNdC(5, HLIGNETABLE)
                                                        .ReactionNode(Enu_TypeResultats.ELU, .CombinaisonsELU(i).TypeAnalyse, _
                                                            TypeImp, iNumCas, .PoteauxFaitage(iTravee).NoeudsClef(0), _
                                                            TabReactions(1), TabReactions(2), TabReactions(3))
                                                        EditeReactions_Element(iPortique, lwTab, TabReactions, Texte1, (iCpt - MyBatiment.nbTravees - 1 = MyBatiment.nbPoteauxFaitage(iPortique)), (iNbCasCalcules = iNbCombinaisonsULS), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(5) & ".", TextLng(8), TextLng(2), lDessinTableau)
                                                    End If
                                                Next 'iTravee (sommet faitage)
                                            End If
                                        Next TypeImp
                                    End If
                                End If
                            Next
                        End With

                        ' Closes the per-combination ULS table after the last displayed
                        ' combination.
                        FinTableauNdC()
                    Case Else
                End Select

            End If

        End If


        'Réaction ELS
        '==============
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            ' Displayed SLS count in custom mode, full count otherwise. A zero count suppresses
            ' the SLS part entirely.
            iNbCombinaisonsSLS = MyBatiment.Portiques(iPortique).nbCombinaisonsELSAffichees
        Else
            iNbCombinaisonsSLS = MyBatiment.Portiques(iPortique).nbCombinaisonsELS
        End If

        ' In custom mode the SLS table needs lReactions_SLS. At levels other than detailed or
        ' custom, nothing is written for SLS, not even a title.
        If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse MyBatiment.Portiques(iPortique).NoteCalculPerso.lReactions_SLS Then
            If iNbCombinaisonsSLS > 0 Then

                Select Case InfoPORTAL.DetailNDC
                    Case Enum_NiveauDetailNDC.Detaillee, Enum_NiveauDetailNDC.Personalisee

                        'Réaction ELS sous CDC
                        '=======================
                        AddTitreNdC(3, TextLng(0) & " " & TextLng(7) & " " & TextLng(6))
                        SauteLigneNdC()

                        ' Same page-break check as before the other tables, so the legend and
                        ' header stay together.
                        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()

                        AddLegendeTableau(50, TextLng(0) & " " & TextLng(7) & " " & TextLng(6) & ".", False)
                        ' Same 54-wide layout and header as the per-combination ULS table, with
                        ' the combination caption in the first column.
                        AddLigneNDC("\TABLEAU " & Format(50 - CInt(lwTabTotale / 2), "00"))

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(4), 7, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(5), 7, PositionTexteInCell.Centre, "")

                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 5, PositionTexteInCell.Centre, "\G" & TextLng(8) & "\g")
                        AddCellFondTableauNdC(lwTab(2), 5, PositionTexteInCell.Centre, "\G" & TextLng(2) & "\g")
                        AddCellFondTableauNdC(lwTab(3), 5, PositionTexteInCell.Centre, "\GR\-H,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(4), 5, PositionTexteInCell.Centre, "\GR\-V,Ed\=\g")
                        AddCellFondTableauNdC(lwTab(5), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")
                        InitLigneTableauNdC(5, HLIGNETABLE)
                        AddCellFondTableauNdC(lwTab(1), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(2), 13, PositionTexteInCell.Centre, "")
                        AddCellFondTableauNdC(lwTab(3), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(4), 13, PositionTexteInCell.Centre, "\IkN\i")
                        AddCellFondTableauNdC(lwTab(5), 13, PositionTexteInCell.Centre, "\IkN.m\i")

                        iNumCas = 0
                        iNbCasCalcules = 0

                        Dim lDessinTableau As Boolean


                        With MyBatiment.Portiques(iPortique)

                            ' The last-group total becomes the displayed SLS count at both levels.
                            iNbCombinaisonsSLS = .nbCombinaisonsELSAffichees

                            For i As Integer = 0 To .CombinaisonsELS.Count - 1
                                ' Each active SLS combination takes the next result slot whether
                                ' shown or not. Only those with lDisplayResults produce a group.
                                If .CombinaisonsELS.Item(i).lActive Then

                                    iNumCas = iNumCas + 1

                                    If .CombinaisonsELS.Item(i).lDisplayResults Then

                                        iNbCasCalcules = iNbCasCalcules + 1

                                        iCpt = 0
                                        lDessinTableau = True

                                        For iPot As Integer = 0 To .Poteaux.Count - 1

                                            iCpt = iCpt + 1
                                            InitLigneTableauNdC(5, HLIGNETABLE)
                                            ' SLS reactions are always read from first-order
                                            ' results without imperfection, whatever the
                                            ' combination. Each group is labelled SLS plus the
                                            ' three-digit iName, e.g. SLS012.
                                            .ReactionNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, _
                                                Enu_TypeImperfections.Sans, iNumCas, .Poteaux.Item(iPot).NoeudsClef(0), _
                                                TabReactions(1), TabReactions(2), TabReactions(3))
                                            EditeReactions_Element(iPortique, lwTab, TabReactions, TextLng(10) & Format(.CombinaisonsELS.Item(i).iName, "000"), (iPot = .Poteaux.Count - 1 AndAlso MyBatiment.nbPoteauxFaitage(iPortique) = 0), (iNbCasCalcules = iNbCombinaisonsSLS), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(6) & ".", TextLng(8), TextLng(2), lDessinTableau)
                                        Next

                                        'traverses poteau faitage
                                        For iTravee As Integer = 0 To .Poteaux.Count - 2

                                            ' Ridge-post rows follow the columns within each SLS
                                            ' group, using the same span range and last-row test
                                            ' as the per-combination ULS table.
                                            If .ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                                                iCpt = iCpt + 1
                                                InitLigneTableauNdC(5, HLIGNETABLE)
                                                .ReactionNode(Enu_TypeResultats.ELS, Enu_TypeAnalyses.FirstOrder, _
                                                    Enu_TypeImperfections.Sans, iNumCas, .PoteauxFaitage(iTravee).NoeudsClef(0), _
                                                    TabReactions(1), TabReactions(2), TabReactions(3))
                                                EditeReactions_Element(iPortique, lwTab, TabReactions, TextLng(10) & Format(.CombinaisonsELS.Item(i).iName, "000"), (iCpt - MyBatiment.nbTravees - 1 = MyBatiment.nbPoteauxFaitage(iPortique)), (iNbCasCalcules = iNbCombinaisonsSLS), iCpt, TextLng(0) & " " & TextLng(7) & " " & TextLng(6) & ".", TextLng(8), TextLng(2), lDessinTableau)
                                            End If
                                        Next 'iTravee (sommet faitage)
                                    End If
                                End If
                            Next
                        End With

                        ' Closes the SLS table, the last output of the routine.
                        FinTableauNdC()

                        '================ FIN SLS =====================
                    Case Else
                End Select
            End If
        End If

    End Sub

#End Region

End Module
