Partial Friend Module Mod_NoteCalcul
#Region "VARIABLES GLOBALES AU MODULE"

    Public Const MAXLIGNEPPAG As Integer = 56             'lignes par page
    Private Const HLIGNETABLE As Single = 1.4F            'hauteur de ligne de tableau
    Private Const HLIGNEENTETETABLE As Single = 1.8F      'hauteur de ligne de tableau
    Private Const TABW2 As String = "\TW2"                'tabulation 2cm
    Private Const TABW3 As String = "\TW3"                'tabulation 3cm
    Private Const TAB1 As String = "\T50"                 'tabulation de position du titre des figures par rapport au bord gauche
    Private Const TABE As String = "\T57="                'tabulation de position du titre des figures par rapport au bord gauche
    Private Const TAB2 As String = "\T60"                 'tabulation de position du titre des tableaux par rapport au bord gauche
    Private Const SP As String = " "                      'caractère espace
    Private str() As String                               'chaines stockées pour emploi multiple 
    Private str_ELS() As String
    Private Mots() As String                              'chaine mots destinés à la note de calcul
    Private str_BucklingCurves() As String = {"a0", "a", "b", "c", "d"}
    Private nbFigures As Integer                          'compteur des figures
    Private nbTableaux As Integer                         'compteur des tableaux               
    Private Const ALPHACRLIM As Double = 100
    Private lSautePage As Boolean
    Private Const str_phi As String = "Φ"
    Private Const Symbole_Alpha As String = "\Sa"        'symboles grecs (police Symbol, retour par "\s")
    Private Const Symbole_Beta As String = "\Sb"
    Private Const Symbole_Gamma As String = "\SG"
    Private Const Symbole_Lambda As String = "\Sl"
    Private Const Symbole_Nu As String = "\Sn"
    Private Const Symbole_Phi As String = "\Sf"
    Private Const Symbole_Khi As String = "\Sc"
#End Region

#Region "Propriétés"
    Private Bloc As New Dictionary(Of String, String)
#End Region

#Region "METHODE Note de calcul/Génération PdP"

    ''' <summary>
    ''' Ajout de texte juridique dans la note de calcul
    ''' Dans \TEX
    ''' </summary>
    Public Sub AddTexteJuridique(ByVal TexteJuridique As String)
        ' Legal text is not counted in nbLignes and never triggers a page break.
        MyNote.AddLigneInRapport("\TEX" & TexteJuridique)
    End Sub

    Public Sub AddTitreNdC(ByVal Niveau As Integer, ByVal Titre As String)
        Dim i As Integer, Num As String

        MyNote.SauteLigne()

        ' Adds the blank line and the title height: 2 + 1/Niveau, so level 1 counts 3 lines, level
        ' 2 counts 2.5 and level 3 about 2.33. Niveau must be at least 1 because it indexes
        ' IndTitre(Niveau - 1).
        MyNote.nbLignes += 2 + CSng(1 / Niveau)
        If MyNote.nbLignes > MAXLIGNEPPAG Then SautePageNdC()
        Num = String.Empty

        ' The current level's counter is raised before the deeper ones are reset. Niveau 1 clears
        ' indices 1 and 2, Niveau 2 clears index 2, and for Niveau 3 the loop does not run, so
        ' numbering holds three levels.
        MyNote.IndTitre(Niveau - 1) += 1
        For i = Niveau To 2
            MyNote.IndTitre(i) = 0
        Next
        Num = MyNote.GetNumerotationTitre(Niveau) & SP & "-" & SP

        MyNote.AddLigneInRapport("\W0" & Niveau & Num & Titre)
    End Sub

    Public Sub SautePageNdC()
        MyNote.SautePage()
        ' The counter is reset here. Breaking the page only through MyNote.SautePage would leave
        ' it unchanged.
        MyNote.nbLignes = 0
    End Sub

    Public Sub SauteLigneNdC()
        MyNote.SauteLigne()
        MyNote.nbLignes += 1
    End Sub

    ''' <summary>
    ''' Ajouter une légende de tableau à la note de calcul
    ''' </summary>
    ''' <param name="Pos">Positionnement de la légende 0=centré, 1=gauche, 2=droite</param>
    ''' <param name="Legende">Texte de la légende</param>
    ''' <param name="lSuite">Suite d'un tableau coupé par saut de page</param>
    Public Sub AddLegendeTableau(ByVal Pos As Integer,
                                 ByVal Legende As String,
                                 Optional ByVal lSuite As Boolean = False)
        If Not lSuite Then
            nbTableaux += 1

            ' Only a new table raises nbTableaux. A continuation keeps the same number and adds
            ' Mots(2) in brackets.
            MyNote.AddLigneInRapport("\L" & Pos & SP & Mots(1) & SP & nbTableaux & " : " & Legende)
        Else
            MyNote.AddLigneInRapport("\L" & Pos & SP & Mots(1) & SP & nbTableaux & " (" & Mots(2) & ") : " & Legende)
        End If
        ' The caption counts 1.5 lines but does not trigger a page break itself.
        MyNote.nbLignes += 1.5
    End Sub

    Public Sub AddLigneNDC(ByVal Ligne As String)
        MyNote.nbLignes += 1
        ' The count is raised and checked before writing, so a line that overflows starts the new
        ' page.
        If MyNote.nbLignes > MAXLIGNEPPAG Then SautePageNdC()
        MyNote.AddLigneInRapport(Ligne)
    End Sub

    Public Sub InitLigneTableauNdC(ByVal NombreCellules As Integer, ByVal hLigne As Single)
        ' hLigne.ToString follows the current culture, so the decimal separator written depends on
        ' it.
        MyNote.AddLigneInRapport("LTAB " & NombreCellules.ToString & SP & hLigne.ToString)
        ' Row height is added to the line count without a page-break check, so callers must break
        ' pages before starting a row.
        MyNote.nbLignes += hLigne
    End Sub

    Public Sub FinTableauNdC()
        MyNote.AddLigneInRapport("\ETA")
    End Sub

    Public Sub InitLigneTableauNdC(ByVal NombreCellules As Integer, ByVal hLigne As Single, ByVal Largeur As Single, ByVal lFond As Boolean, ByVal lSup As Boolean, ByVal lInf As Boolean)
        Dim strOptions As String = ""
        If lFond Then strOptions &= " FOND"
        If lSup Then strOptions &= " BSUP"
        If lInf Then strOptions &= " BINF"
        ' Format "0" rounds the width to a whole number. The options are appended space-separated
        ' after it.
        MyNote.AddLigneInRapport("LTAB " & NombreCellules.ToString & SP & hLigne.ToString & " L=" & Format(Largeur, "0") & strOptions)
        MyNote.nbLignes += hLigne
    End Sub

    Public Sub AddCellTableauNdC(ByVal Largeur As Single, ByVal Bordure As Integer, Optional ByVal Position As Mod_Declarations.PositionTexteInCell = PositionTexteInCell.Centre, Optional ByVal Chaine As String = "")
        MyNote.AddLigneInRapport("CELL " & Largeur.ToString & SP & Bordure.ToString & SP & ClePos(Position) & " :" & Chaine)
    End Sub

    Public Sub AddCellFondTableauNdC(ByVal Largeur As Single, ByVal Bordure As Integer, Optional ByVal Position As Mod_Declarations.PositionTexteInCell = PositionTexteInCell.Centre, Optional ByVal Chaine As String = "")
        MyNote.AddLigneInRapport("CELF " & Largeur.ToString & SP & Bordure.ToString & SP & ClePos(Position) & " :" & Chaine)
    End Sub

    ''' <summary>
    ''' Incrémente le nombre de ligne dans le rapport
    ''' </summary>
    Public Sub CompteLigneNdC(ByVal Proportion)
        ' Proportion is a percentage of a page. For example, 50 adds 28 lines. No page break is
        ' checked here.
        MyNote.nbLignes += Proportion * MAXLIGNEPPAG / 100
    End Sub

    ''' <summary>
    ''' Ajoute une image dans la note de calcul
    ''' </summary>
    ''' <param name="MotCle">Image à insérer (mot clé)</param>
    ''' <param name="pLeft">Position à gauche en cm</param>
    ''' <param name="pWidth">Largeur en cm</param>
    ''' <param name="pHeight"> largeur en cm</param>
    ''' <param name="lCadre">True si avec cadre</param>
    ''' <param name="Arguments">Arguments à passer à l'objet</param>
    Public Sub AddImageNdC(ByVal MotCle As String, ByVal pLeft As Single, ByVal pWidth As Single, ByVal pHeight As Double, ByVal lCadre As Boolean, ByVal Arguments As String)
        Dim Dimension As String, Motcadre As String
        ' pHeight is compared as a share of a page. For pHeight = 20, the check uses 20 * 56 / 100
        ' = 11.2 lines.
        If MyNote.nbLignes + pHeight * MAXLIGNEPPAG / ALPHACRLIM > MAXLIGNEPPAG Then SautePageNdC()

        Dimension = SP & pLeft & SP & pWidth & SP & pHeight & SP
        If lCadre Then
            Motcadre = "CADRE"
        Else
            Motcadre = "NOCADRE"
        End If
        Motcadre &= SP

        MyNote.AddLigneInRapport("\IMG " & MotCle & Dimension & Motcadre & Arguments)
        ' The count goes through CompteLigneNdC with pHeight scaled by about 1.414. For pHeight =
        ' 20, that is 28.29 * 56 / 100, about 15.8 lines.
        CompteLigneNdC(pHeight * 1.414285659790039)
    End Sub

    ''' <summary>
    ''' Ajoute une image dans la note de calcul
    ''' </summary>
    ''' <param name="MotCle">Image à insérer (mot clé)</param>
    ''' <param name="pLargeur">Largeur en cm</param>
    ''' <param name="nbLignes">Hauteur en cm</param>
    ''' <param name="lCadre">True si avec cadre</param>
    ''' <param name="Legende">Titre de la figure</param>
    ''' <param name="Argument">Argument de la figure pour préciser la position du texte dans le cadre graphique</param>
    Public Sub AddImageNdC(ByVal MotCle As String, ByVal pLargeur As Double, ByVal nbLignes As Double, ByVal lCadre As Boolean, ByVal Legende As String, Optional ByVal Argument As String = "")
        Dim Dimension As String, Motcadre As String
        ' In this overload the height is already in lines and the left position is fixed at 0. The
        ' caption line written after the image is not added to nbLignes.
        If MyNote.nbLignes + nbLignes > MAXLIGNEPPAG Then SautePageNdC()

        Dimension = SP & "0" & SP & pLargeur & SP & nbLignes & SP
        If lCadre Then
            Motcadre = "CADRE"
        Else
            Motcadre = "NOCADRE"
        End If
        Motcadre &= SP

        MyNote.AddLigneInRapport("\IMG " & MotCle & Dimension & Motcadre & Argument)
        MyNote.nbLignes += nbLignes
        ' Figures are numbered per call, so each call produces one numbered caption.
        nbFigures += 1
        MyNote.AddLigneInRapport("\L50 " & Mots(0) & SP & nbFigures & " : " & Legende)
    End Sub

    Private Sub AddTitreDocNdC(ByVal Niveau As Integer, ByVal Titre As String)
        MyNote.SauteLigne()
        MyNote.AddLigneInRapport("\TI" & Niveau & Titre)
        'Transforme le titre principal de la note de calcul en page de garde
        MyNote.nbLignes += (2 - Niveau) * 2.5
        ' Only a title written while the report has one page makes that page a cover page.
        If MyNote.NombrePages = 1 Then MyNote.lPageGarde = True
    End Sub


    ''' <summary>
    ''' Only the first lst_LoadCases.Count cases are compared, by index. Any later frame cases are
    ''' ignored, and an empty list returns True.
    ''' </summary>
    Public Function SameLoadCasesList(ByVal lst_LoadCases As List(Of Boolean)) As Boolean
        Dim c As Integer
        For c = 0 To lst_LoadCases.Count - 1
            If Not lst_LoadCases(c) = MyBatiment.Portiques(iPortiqueEnCours).CasCharges(c).lDisplayResults Then
                Return False
            End If
        Next c
        Return True
    End Function
    Public Function SameULSCombList(ByVal lst_ULS As List(Of Boolean)) As Boolean
        Dim c As Integer
        For c = 0 To lst_ULS.Count - 1
            If Not lst_ULS(c) = MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELU(c).lDisplayResults Then
                Return False
            End If
        Next c
        Return True
    End Function
    Public Function SameSLSCombList(ByVal lst_SLS As List(Of Boolean)) As Boolean
        Dim c As Integer
        For c = 0 To lst_SLS.Count - 1
            If Not lst_SLS(c) = MyBatiment.Portiques(iPortiqueEnCours).CombinaisonsELS(c).lDisplayResults Then
                Return False
            End If
        Next c
        Return True
    End Function


    Public Function SameElementsList(ByVal lst_Elements() As struc_ElementSelection) As Boolean
        Dim c As Integer
        ' GetUpperBound(0) is -1 for an empty array, so the loop is skipped and the result is
        ' True.
        For c = 0 To lst_Elements.GetUpperBound(0)
            If Not lst_Elements(c).lSelected = MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes(c).lSelected Then
                Return False
            End If
        Next c
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when every listed flag is equal in both structures.
    ''' </summary>
    Public Function SamePersoSheet(ByVal Note1 As struc_NoteCalculPerso, ByVal Note2 As struc_NoteCalculPerso) As Boolean
        If Note1.lBuilding <> Note2.lBuilding OrElse
            Note1.lParameters <> Note2.lParameters OrElse
            Note1.lPortalFrame <> Note2.lPortalFrame OrElse
            Note1.lPortalFrame_Sections <> Note2.lPortalFrame_Sections OrElse
            Note1.lPortalFrame_Haunches <> Note2.lPortalFrame_Haunches OrElse
             Note1.lPortalFrame_Supports <> Note2.lPortalFrame_Supports OrElse
             Note1.lPortalFrame_Restraints <> Note2.lPortalFrame_Restraints OrElse
             Note1.lPortalFrame_Loads <> Note2.lPortalFrame_Loads OrElse
             Note1.lPortalFrame_LoadCases <> Note2.lPortalFrame_LoadCases OrElse
             Note1.lPortalFrame_ULS <> Note2.lPortalFrame_ULS OrElse
             Note1.lPortalFrame_SLS <> Note2.lPortalFrame_SLS OrElse
             Note1.lPortalFrame_FEModel <> Note2.lPortalFrame_FEModel OrElse
             Note1.lAnalysisResults <> Note2.lAnalysisResults OrElse
             Note1.lReactions <> Note2.lReactions OrElse
             Note1.lReactions_LoadCases <> Note2.lReactions_LoadCases OrElse
             Note1.lReactions_ULS <> Note2.lReactions_ULS OrElse
             Note1.lReactions_SLS <> Note2.lReactions_SLS OrElse
             Note1.lDisplacements <> Note2.lDisplacements OrElse
             Note1.lDisplacements_LoadCases <> Note2.lDisplacements_LoadCases OrElse
             Note1.lDisplacements_ULS <> Note2.lDisplacements_ULS OrElse
             Note1.lDisplacements_SLS <> Note2.lDisplacements_SLS OrElse
             Note1.lInternalForces <> Note2.lInternalForces OrElse
             Note1.lInternalForces_LoadCases <> Note2.lInternalForces_LoadCases OrElse
             Note1.lInternalForces_ULS <> Note2.lInternalForces_ULS OrElse
             Note1.lInternalForces_SLS <> Note2.lInternalForces_SLS OrElse
             Note1.lOnlyMaxValues <> Note2.lOnlyMaxValues OrElse
             Note1.lVerificationResults <> Note2.lVerificationResults OrElse
             Note1.lVerification_ULS <> Note2.lVerification_ULS OrElse
             Note1.lVerification_SLS <> Note2.lVerification_SLS OrElse
             Note1.lModalAnalysis <> Note2.lModalAnalysis OrElse
             Note1.lCriticalFactors <> Note2.lCriticalFactors Then

            Return False
        End If

        Return True
    End Function

    Public Sub EDITENOTECALCUL(ByVal lEdite As Boolean, ByVal IndiceP As Integer)
        'Initialisation de la note de calcul
        MyNote = New Cls_Rapport("Arial", 1.5, 3, 3)
        TypeNote = Enu_TypeNoteCalcul.Generale

        GenereNdCGeneral(IndiceP, InfoPORTAL.LangueNote)

        If lEdite Then
            'Edition de la note de calcul
            Frm_NoteCalcul.ShowDialog()
            Frm_NoteCalcul.Dispose()
        End If
    End Sub
#End Region


End Module
