' Builds the calculation note for one portal frame into the shared MyNote document.
' GenereNdCGeneral makes sure load combinations exist, clears the note and sets its headers, then
' loads the translated wording through InitialiseBlocNDC and the language file blocks, keeping
' English defaults wherever translation fails. It then emits sections in a fixed order: cover
' page, building and calculation parameters, frame definition, analysis results, ULS/SLS
' verifications, synthesis, table of contents and legal text. Each section is gated by the detail
' level in InfoPORTAL.DetailNDC and, in Personalisee mode, by the frame's NoteCalculPerso flags.
' InitialiseBlocNDC must run first, because it fills the shared Mots array and resets the figure
' and table counters.
Partial Module Mod_NoteCalcul



    ''' <summary>
    ''' IndiceP indexes MyBatiment.Portiques and LangueNdC selects the language file for every
    ''' label. Sections are skipped with GoTo labels. A frame that is not yet calculated jumps
    ''' straight to Saut2, so its results, verifications and synthesis are all omitted, and only the
    ''' table of contents and the legal text follow.
    ''' </summary>
    Public Sub GenereNdCGeneral(ByVal IndiceP As Integer, ByVal LangueNdC As String)

        Dim i, NombreTitres As Integer

        ' Combinations are generated once per frame, and the flag is set afterwards so that later
        ' notes for the same frame do not regenerate them.
        If Not MyBatiment.Portiques(IndiceP).lCombinaisonsGenerees Then
            MyBatiment.Portiques(IndiceP).GenererAutoCombinaisons(MyBatiment.Parameters, MyBatiment.Seisme)
            MyBatiment.Portiques(IndiceP).lCombinaisonsGenerees = True
        End If

        MyNote.Clear()
        ' The note was just cleared, so each call starts a fresh document. When InfoSociete is
        ' blank or whitespace, the main header holds only the user name, without the " - "
        ' separator; the second header drops the project in the same way.
        If MyBatiment.InfoSociete.Trim = String.Empty Then
            MyNote.EntetePrincipal = MyBatiment.InfoUtilisateur
        Else
            MyNote.EntetePrincipal = MyBatiment.InfoSociete & " - " & MyBatiment.InfoUtilisateur
        End If
        If MyBatiment.InfoProjet.Trim = String.Empty Then
            MyNote.EnteteSecond = MyBatiment.InfoBatimentID
        Else
            MyNote.EnteteSecond = MyBatiment.InfoProjet & " - " & MyBatiment.InfoBatimentID
        End If

        For i = 0 To 2
            ' Resets the three title indices, 0 to 2, kept by MyNote, so titles added in this note
            ' start again from zero.
            MyNote.IndTitre(i) = 0
        Next i

        ' Fills the shared Mots array and the warning texts, but leaves Bloc holding the
        ' #NDCWARNING block, which is why #NDCGENERAL is loaded again below.
        InitialiseBlocNDC(LangueNdC)

        ' NbMots_General starts at -1, so the first ReDim creates index 0. Each later ReDim
        ' Preserve grows the array by one slot and keeps the earlier entries, ending with indices
        ' 0 to 14. The English values stay if translation fails.
        Dim NbMots_General As Integer = -1
        Dim Mots_General() As String
        Dim myNewFile As String
        Dim myLine As cls_LinesOfFile

        ' The default title depends on VERSION, and the same test picks the matching translation
        ' key in the Try block below.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            NbMots_General += 1
            ReDim Mots_General(NbMots_General)
            Mots_General(0) = "Preliminary design note"
        Else
            NbMots_General += 1
            ReDim Mots_General(NbMots_General)
            Mots_General(0) = "Calculation sheet"
        End If

        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(1) = "User"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(2) = "Company"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(3) = "Project"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(4) = "Building"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(5) = "Comment"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(6) = "File"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(7) = "Parameters of the portal frame"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(8) = "Calculation results of the portal frame"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(9) = "ULS Verification results of the portal frame"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(10) = "SLS Verification results of the portal frame"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(11) = "Creating"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(12) = "Verifications synthesis of the portal frame"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(13) = "ATTENTION : Seismic calculation"
        NbMots_General += 1
        ReDim Preserve Mots_General(NbMots_General)
        Mots_General(14) = "Out of the scope of the software"

        ' Reloads the #NDCGENERAL block into Bloc, replacing the warning block that
        ' InitialiseBlocNDC left there.
        myNewFile = Mod_Outils.GetNoteLNGFromLangue(LangueNdC)
        myLine = New cls_LinesOfFile(myNewFile, "#NDCGENERAL")
        myLine.CreationBloc(Bloc)

        'une tentative de traduction du titre
        Try
            ' All lookups share one Try with an empty Catch. If one of them throws, the entries
            ' already replaced stay translated, the later ones keep their English defaults, and
            ' the note is still produced.
            If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
                Mots_General(0) = Bloc("TITLEGARLEDOR")
            Else
                Mots_General(0) = Bloc("TITLECTICM")
            End If
            Mots_General(1) = Bloc("USER")
            Mots_General(2) = Bloc("COMPANY")
            Mots_General(3) = Bloc("PROJECT")
            Mots_General(4) = Bloc("BUILDING")
            Mots_General(5) = Bloc("COMMENT")
            Mots_General(6) = Bloc("FILE")
            Mots_General(7) = Bloc("PORTALFRAME")
            Mots_General(8) = Bloc("RESULTS")
            Mots_General(9) = Bloc("ULSVERIFICATION")
            Mots_General(10) = Bloc("SLSVERIFICATION")
            Mots_General(11) = Bloc("CREATING")
            Mots_General(12) = Bloc("SYNTHESIS")
            Mots_General(13) = Bloc("SEISMIC")
            Mots_General(14) = Bloc("OUTOFSCOPE")

        Catch ex As Exception
        End Try

        ' Row r of the identification table pairs the label EtiquetteLigne(r, 0) with its value
        ' EtiquetteLigne(r, 1). Rows 0 to 5 hold user, company, project, building, comment and
        ' file name.
        MyNote.EtiquetteLigne(0, 0) = Mots_General(1)       '"User"
        MyNote.EtiquetteLigne(1, 0) = Mots_General(2)       '"Company"
        MyNote.EtiquetteLigne(2, 0) = Mots_General(3)       '"Project"
        MyNote.EtiquetteLigne(3, 0) = Mots_General(4)       '"Building"
        MyNote.EtiquetteLigne(4, 0) = Mots_General(5)       '"Comment"
        MyNote.EtiquetteLigne(5, 0) = Mots_General(6)       '"File"

        MyNote.EtiquetteLigne(0, 1) = MyBatiment.InfoUtilisateur
        MyNote.EtiquetteLigne(1, 1) = MyBatiment.InfoSociete
        MyNote.EtiquetteLigne(2, 1) = MyBatiment.InfoProjet
        MyNote.EtiquetteLigne(3, 1) = MyBatiment.InfoBatimentID
        MyNote.EtiquetteLigne(4, 1) = MyBatiment.InfoCommentaire
        MyNote.EtiquetteLigne(5, 1) = MyBatiment.FileName

        '**********************************************


        '-------------- Page de garde ----------------
        EditionPageDeGarde(True, Mots_General(0), MyBatiment)
        '---------------------------------------------

        SautePageNdC()

        '-------------- Parametres du batiment ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            ' Three-way gate, repeated for each section: Synthese skips the section, Personalisee
            ' prints it only when its NoteCalculPerso flag is set, and any other level prints it.
            GoTo Saut0
        End If
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lBuilding _
            Then GoTo Saut0

        EditeParametresBatiment(IndiceP, LangueNdC)

Saut0:
        '------------------------------------------------------

        '-------------- Parametres de calculs ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut1
        End If
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lParameters _
            Then GoTo Saut1

        EditeParametresCalcul(LangueNdC)

Saut1:
        '------------------------------------------------------

        '------------------------------------------------------

        '-------------- Definition du portique ----------------

        '-------------- pences ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            ' In Synthese mode the whole frame definition block is skipped, including the FE model
            ' at its end.
            GoTo Saut1bis9
        End If
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame _
            Then GoTo Saut1bis9

        ' The block title is added only once the block is selected. Each sub-section (sections,
        ' haunches, supports, restraints, loads, load cases, ULS and SLS combinations) then checks
        ' only its own custom flag.
        SautePageNdC()
        AddTitreNdC(1, Mots_General(7).ToUpper & " " & NomPortique(IndiceP))
        SauteLigneNdC()

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_Sections _
            Then GoTo Saut1bis1

        EditeSections(IndiceP, LangueNdC)


Saut1bis1:
        '-------------- renforts ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_Haunches _
            Then GoTo Saut1bis2

        EditeRenforts(IndiceP, LangueNdC)


Saut1bis2:
        '-------------- appuis ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_Supports _
            Then GoTo Saut1bis3

        EditeAppuis(IndiceP, LangueNdC)

Saut1bis3:
        '-------------- maintiens ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_Restraints _
            Then GoTo Saut1bis4

        EditeMaintiens(IndiceP, LangueNdC)

Saut1bis4:
        '-------------- chargement ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_Loads _
            Then GoTo Saut1bis5

        EditeChargesUser(IndiceP, LangueNdC)

Saut1bis5:
        '-------------- cas de charges  ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_LoadCases _
            Then GoTo Saut1bis6

        EditeCasCharges(IndiceP, LangueNdC)

Saut1bis6:
        '-------------- Combinaisons_ELU  ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_ULS _
            Then GoTo Saut1bis7

        EditeCombinaisonsELU(IndiceP, LangueNdC)

Saut1bis7:
        '-------------- Combinaisons_ELS  ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_SLS _
            Then GoTo Saut1bis8

        EditeCombinaisonsELS(IndiceP, LangueNdC)

Saut1bis8:
        '-------------- modele EF : Robot model  ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut1bis9
        End If
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lPortalFrame_FEModel _
            Then GoTo Saut1bis9

        EditeModeleEF(IndiceP, LangueNdC)
Saut1bis9:

        '------------------------------------------------------

        '------------------------------------------------------
        If Not MyBatiment.Portiques(IndiceP).lCalculated Then GoTo Saut2

        '-------------- Resultats du calcul ----------------


        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut2a
        End If
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lAnalysisResults _
            Then GoTo Saut2a

        ' The results title is added only when the results block is selected, after the
        ' lCalculated test above has passed.
        SautePageNdC()
        AddTitreNdC(1, Mots_General(8).ToUpper & " " & NomPortique(IndiceP))
        SauteLigneNdC()

        ' lSautePage is cleared before each results editor, so no editor inherits the value left
        ' by the previous one.
        lSautePage = False
        '_________ Seisme____________
        If Not MyBatiment.Portiques(IndiceP).lSeismeLimitePhi Then
            ' Printed when lSeismeLimitePhi is False, marking the seismic case as out of scope.
            ' The synthesis section repeats the same line.
            AddLigneNDC("\TW2\G" & Mots_General(13).ToUpper & " : \Sq\s > 0,30 (EN 1998-1 §4.4.2.2 (4)) => " & Mots_General(14) & "\g")
            SauteLigneNdC()
        End If
        '_____________________________

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
           AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lModalAnalysis _
           Then GoTo Saut2a1

        EditeAnalyseModale(IndiceP, LangueNdC)

Saut2a1:
        lSautePage = False

        '-------------- Charge critique (alphacr) ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lCriticalFactors _
            Then GoTo Saut2a2

        EditeAlphaCr(IndiceP, LangueNdC)

Saut2a2:
        lSautePage = False

        '-------------- Reactions d'appuis ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lReactions _
            Then GoTo Saut2a3

        EditeReactions(IndiceP, LangueNdC)


Saut2a3:
        lSautePage = False

        '-------------- Deplacements ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lDisplacements _
            Then GoTo Saut2a4

        EditeDeplacements(IndiceP, LangueNdC)


Saut2a4:
        lSautePage = False

        '-------------- efforts internes ----------------
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee Then
            ' In Personalisee mode, internal forces print when load-case forces are requested.
            ' Otherwise they print only if ULS forces are requested with at least one ULS
            ' combination, or SLS forces with at least one SLS combination. For example, ULS on
            ' with nbCombinaisonsELU = 0 and SLS off skips the section. At the remaining levels
            ' EditeEfforts always runs.
            If MyBatiment.Portiques(IndiceP).NoteCalculPerso.lInternalForces_LoadCases Then
                GoTo Saut2a5
            Else
                If (Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lInternalForces_ULS _
                        OrElse MyBatiment.Portiques(IndiceP).nbCombinaisonsELU <= 0) _
                    AndAlso (Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lInternalForces_SLS _
                        OrElse MyBatiment.Portiques(IndiceP).nbCombinaisonsELS <= 0) _
                    Then GoTo Saut2a
            End If
        End If
Saut2a5:

        EditeEfforts(IndiceP, LangueNdC)
Saut2a:

        '------------------------------------------------------

        '------------------------------------------------------

        If Not MyBatiment.Portiques(IndiceP).lVerified Then GoTo Saut3


        '-------------- verification ELU ----------------
        GestionLangueULS(LangueNdC)
        '-------------- verification ELS ----------------
        GestionLangueSLS(LangueNdC)


        ' GestionLangueULS and GestionLangueSLS run above as soon as the frame is verified, before
        ' any detail-level test, so they also run in Synthese mode, whose synthesis section
        ' follows.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut3a
        End If

        ' Custom mode needs both lVerificationResults and lVerification_ULS. With no ULS
        ' combinations the ULS detail is skipped at every level.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
        AndAlso Not (MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerificationResults _
        AndAlso MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerification_ULS) Then
            GoTo Saut3a1
        End If
        If MyBatiment.Portiques(IndiceP).nbCombinaisonsELU <= 0 Then
            GoTo Saut3a1
        End If

        SautePageNdC()
        AddTitreNdC(1, Mots_General(9).ToUpper & " " & NomPortique(IndiceP))
        SauteLigneNdC()

        lSautePage = False

        EditeResistance(IndiceP, LangueNdC)


Saut3a1:
        '------------------------------------------------

Saut3a:

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut3b
        End If

        ' Same rule as the ULS detail, using lVerification_SLS and the SLS combination count.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
        AndAlso Not (MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerificationResults _
        AndAlso MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerification_SLS) Then
            GoTo Saut3b1
        End If
        If MyBatiment.Portiques(IndiceP).nbCombinaisonsELS <= 0 Then
            GoTo Saut3b1
        End If

        SautePageNdC()
        AddTitreNdC(1, Mots_General(10).ToUpper & " " & NomPortique(IndiceP))
        SauteLigneNdC()

        lSautePage = False
        EditeVerificationELS(IndiceP, LangueNdC)


Saut3b1:
        '------------------------------------------------

Saut3b:
' An unverified frame lands here as well, so the synthesis title and seismic warning can still
' print. The lVerified test below then skips both summaries.
Saut3:

        '------------------------------------------------------

        '------------------------------------------------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
            AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerificationResults _
            Then GoTo Saut4

        ' For example, 0 ULS and 3 SLS combinations give 3 > 0, so the synthesis prints. This
        ' section has no Synthese test, so it runs at that level too.
        If (MyBatiment.Portiques(IndiceP).nbCombinaisonsELU _
            + MyBatiment.Portiques(IndiceP).nbCombinaisonsELS) <= 0 Then GoTo Saut4

        SautePageNdC()
        AddTitreNdC(1, Mots_General(12).ToUpper & " " & NomPortique(IndiceP))
        SauteLigneNdC()

        '_________ Seisme____________
        If Not MyBatiment.Portiques(IndiceP).lSeismeLimitePhi Then
            AddLigneNDC("\TW2\G" & Mots_General(13).ToUpper & " : \Sq\s > 0,30 (EN 1998-1 §4.4.2.2 (4)) => " & Mots_General(14) & "\g")
            SauteLigneNdC()
        End If
        '_____________________________

        If Not MyBatiment.Portiques(IndiceP).lVerified Then GoTo Saut4


        '-------------- Resume ----------------

        '-------------- Resume ELU ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
               AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerification_ULS _
               Then GoTo Saut4a

        If MyBatiment.Portiques(IndiceP).nbCombinaisonsELU > 0 Then

            ' Summaries use level 2 titles, so they are listed as level 2 entries in the table of
            ' contents.
            AddTitreNdC(2, Mots_General(9) & " " & NomPortique(IndiceP))

            lSautePage = False
            EditeSyntheseELU(IndiceP, LangueNdC)
        End If

Saut4a:

        '-------------- Resume ELS ----------------

        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee _
               AndAlso Not MyBatiment.Portiques(IndiceP).NoteCalculPerso.lVerification_SLS _
               Then GoTo Saut4b

        If MyBatiment.Portiques(IndiceP).nbCombinaisonsELS > 0 Then

            AddTitreNdC(2, Mots_General(10) & " " & NomPortique(IndiceP))

            lSautePage = False
            EditeSyntheseELS(IndiceP, LangueNdC)
        End If

Saut4b:
Saut4:
' Target of the jump for an uncalculated frame, reached with results, verifications and synthesis
' all omitted.
Saut2:

        '------------------------------------------------------

        If MyNote.NombrePages <= 2 Then GoTo Saut5
        ' No table of contents for notes of two pages or fewer, nor in Synthese mode. It is built
        ' last because it lists the titles already added.
        If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese Then
            GoTo Saut5
        End If

        '---------------- Table des Matieres -----------------

        Dim Tit() As String = {}, Niv() As Integer = {}, Page() As Integer = {}

        ' GetTitles fills the three parallel arrays and NombreTitres with the titles recorded so
        ' far.
        MyNote.GetTitles(Tit, Niv, Page, NombreTitres)

        SautePageNdC()

        SauteLigneNdC()
        ' Mots(14) is the contents heading set by InitialiseBlocNDC.
        AddLigneNDC("\L50" & Mots(14).ToUpper)
        SauteLigneNdC()

        For i = 0 To NombreTitres - 1

            If Niv(i) = 1 Then
                ' Only level 1 and level 2 titles are listed, each with its own formatting. The
                ' printed page is the stored page minus one, because subtraction binds tighter
                ' than &; a stored 5 prints p.4.
                AddLigneNDC("\TW2\G" & Tit(i) & "\T80p." & Page(i) - 1 & "\g")
            ElseIf Niv(i) = 2 Then
                AddLigneNDC("\TW3\G\I" & Tit(i) & "\T80p." & Page(i) - 1 & "\i\g")
            End If
        Next i

Saut5:

        ' The legal text closes every note, whatever the detail level or the state of the frame.
        EditionTextJuridique(LangueNdC)

    End Sub


    ''' <summary>
    ''' When lPageGarde is True, starts a new page holding the upper-cased main title and the
    ''' building ID as document titles. In both cases the choice is recorded in MyNote.lPageGarde.
    ''' </summary>
    Public Sub EditionPageDeGarde(ByVal lPageGarde As Boolean, ByVal TitleMain As String, ByVal MyBatiment As Cls_Batiment)

        If lPageGarde Then

            SautePageNdC()

            AddTitreDocNdC(0, TitleMain.ToUpper)
            AddTitreDocNdC(1, MyBatiment.InfoBatimentID)
            MyNote.lPageGarde = True
        Else
            MyNote.lPageGarde = False
        End If

    End Sub


    ''' <summary>
    ''' Fills the shared Mots array of common words and the note's warning texts, translated from
    ''' the language file chosen by Langue, and resets the figure and table counters.
    ''' </summary>
    Private Sub InitialiseBlocNDC(ByVal Langue As String)
        Dim NbMots As Integer = -1
        Dim myNewFile As String
        Dim myLine As cls_LinesOfFile

        ' Same growth pattern as Mots_General: starting at -1, each ReDim Preserve adds one slot,
        ' ending with indices 0 to 14.
        NbMots += 1
        ReDim Mots(NbMots)
        Mots(0) = "Figure"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(1) = "Table"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(2) = "Next"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(3) = "Element"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(4) = "Section"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(5) = "Note"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(6) = "Type"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(7) = "Yes"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(8) = "No"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(9) = "Physical bar"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(10) = "ULS"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(11) = "SLS"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(12) = "Notations"
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(13) = "Comb."
        NbMots += 1
        ReDim Preserve Mots(NbMots)
        Mots(14) = "Table of contents"

        myNewFile = Mod_Outils.GetNoteLNGFromLangue(Langue)
        myLine = New cls_LinesOfFile(myNewFile, "#NDCGENERAL")
        myLine.CreationBloc(Bloc)

        'une tentative de traduction du titre
        Try
            ' A single Try with an empty Catch: entries before a failing lookup stay translated,
            ' and the later ones keep their English defaults.
            Mots(0) = Bloc("FIGURE")
            Mots(1) = Bloc("TABLE")
            Mots(2) = Bloc("NEXT")
            Mots(3) = Bloc("ELEMENT")
            Mots(4) = Bloc("SECTION")
            Mots(5) = Bloc("NOTE")
            Mots(6) = Bloc("TYPE")
            Mots(7) = Bloc("YES")
            Mots(8) = Bloc("NO")
            Mots(9) = Bloc("PHYSICALBAR")
            Mots(10) = Bloc("ULS")
            Mots(11) = Bloc("SLS")
            Mots(12) = Bloc("NOTATIONS")
            Mots(13) = Bloc("COMB")
            Mots(14) = Bloc("TABLEOFCONTENTS")

        Catch ex As Exception
        End Try

        ' Warning texts start with English defaults and are replaced from the #NDCWARNING block
        ' when the lookups succeed.
        MyNote.TextCondition = "Software use conditions apply"
        MyNote.TextDeveloppement = "This software has been developed by ELNEVIK in collaboration with PriroNor"
        MyNote.TextSoftware = "Software"

        ' Same language file, but Bloc is overwritten with the warning block, so any caller that
        ' needs #NDCGENERAL afterwards must reload it.
        myLine = New cls_LinesOfFile(myNewFile, "#NDCWARNING")
        myLine.CreationBloc(Bloc)

        'une tentative de traduction du titre
        Try
            MyNote.TextCondition = Bloc("CONDITION")
            MyNote.TextDeveloppement = Bloc("DEVELOPMENT")
            MyNote.TextSoftware = Bloc("SOFTWARE")
        Catch ex As Exception
        End Try


        ' Figure and table counters restart from zero for each note.
        nbFigures = 0
        nbTableaux = 0
    End Sub

End Module
