Imports System.Environment
Imports System.IO

Imports Cticm_Modal2D_NET

''' <summary>
''' Stores and renders the report. Pages are lists of tagged text lines kept in MyPages under keys
''' 0, 1, 2…. DrawPage renders one page on a Graphics, and EcrireNote turns the whole report into
''' plain text. A backslash starts a tag of one letter (style, tab, legend) or three letters
''' (tables, pictures, titles, markers). Font state set by tags lives in fields and carries over
''' from line to line.
''' </summary>
Public Class Cls_Rapport
    Implements IDisposable
    '16/01/2018
    '///////DEBUT des DECLARATIONS///////'

    '---------- Config des fonts ----------'

    Private MyFamily, MyFamilySymb As FontFamily  ' Nom des fonts
    Private PoliceEnCours As Font                 ' Nom de la font courante
    Private StyleEnCours As FontStyle             ' Style   " "         "
    Private DataBordure As Single                 ' % du A4Portrait  
    Private DataMargeL As Integer                 ' % du A4Portrait
    Private DataMargeR As Integer                 ' % du A4Portrait
    Private BORDURE, MARGEL, MARGER As Single     ' idem mais ds l'unité propre du Forms
    Private AntiSlash As Char = "\"c
    Private lInitEdition As Boolean = False       ' flag de la ref des objets de mise en page
    ''' <summary>
    ''' File.ReadAllBytes throws when the file is absent, so both logo files must exist in the
    ''' installation folder before the report object can be built.
    ''' </summary>
    Private LogoAM As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(RepPORTAL.Installation & "\LogoAM.bmp")))
    Private LogoCTICM As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(RepPORTAL.Installation & "\LogoCTICM.bmp")))

    '---------- Constantes ----------'
    Enum Enu_StatutPolice
        Exposant
        Indice
        Normal
    End Enum

    '---------- Variables Editions ----------'
    Private StatutPolice As Enu_StatutPolice = Enu_StatutPolice.Normal
    Private lSymbol As Boolean = False       ' Gestion du statut symbol/texte
    Private lGras As Boolean = False         ' Gestion de la Bold
    Private lItalic As Boolean = False       ' Gestion de l'italic
    Private lSouligne As Boolean = False     ' Gestion de la tag
    Private MyPolice As String = "Arial"
    Private PoliceEnCoursName As String = "Arial"
    Private TaillePolice As Single = 10

    '---------- Variables stockage Rapport & Impression ----------' 
    Private MyPages As New Dictionary(Of Integer, List(Of String)) ' Dictionnaire des pages et leurs lignes associées
    Private nbPagesSommaire, nbPages As Integer                    ' Nombre de pages
    Private XPen, YPen As Single                                   ' Position du curseur d'ecriture
    Private kFont As Single = 1.0                                  ' Coeff. d'hom. police
    ''' <summary>
    ''' Stays 1 unless GetHardMargins sets it from the printable area of a printer.
    ''' </summary>
    Private kECH As Single = 1.0                                   ' Coeff. d'hom. des graph.
    Private HLigne As Single = 0.0                                 ' Hauteur de la ligne courante
    Private HInterLigne As Single                                  ' " " inter ligne
    Private HIndiceExposant As Single                              ' " " realtive d'un indice (-)/exposant (+)
    Private YDecal As Single = 0.0                                 ' Decalage vertical
    Private YBalise As Single = 0.0                                ' Position verticale mémorisée courante
    Private HReference As Single = 0.0                             ' Hauteur de référence            
    Private lRetourCharriot As Boolean
    Private HardMarginLeft, HardMarginRight As Single
    Private HardMarginTop, HardMarginBot As Single
    Private OffSetX As Single                                      ' Ajustement x origine

    Public PoliceEnTete As Font                                    ' Police standard de l'entete
    Private TailleEntete As Single
    Private TaillePied As Single
    Private TailleLogo As Size
    Private Const iEpCadre As Integer = 2                          ' Epaisseur du cadre
    Private Const iEpTrait As Integer = 1                          ' Epaisseur des traits
    Private MyPenCadre As Pen
    Private MyPenTrait As Pen

    'Propriétés visibles pour initialisation
    Public EntetePrincipal As String                               ' titre du doc dans le cadre
    Public EnteteSecond As String                                  ' code essai ou n° de projet dans le cadre
    Public TextCondition As String                                 ' bas gauche, condition du document
    Public TextDeveloppement As String                             ' bas gauchem demo ou developpemnt
    Public TextSoftware As String                                  ' gros texte au dernier page
    Public EtiquetteLigne(5, 1) As String                          ' Nom des axes au dit Standard
    Private PoliceVersion As Font

    ' Gestion des titres
    Private PoliceTitre(2) As Font                                 ' font des titres par niveau
    Private BrushTitre(2) As Brush                                 ' couleur des titres
    Private PosTitre(2) As Integer                                 ' Position x du titre
    Private PenTitre(0) As Pen                                     ' stylo pour souligner le titre
    Private PoliceLegende As Font                                  ' Police des légendes de tableaux

    Private iLigne As Integer                                      ' Ligne courante de la page courante
    Private iPageEnCours As Integer                                ' Page courante
    Private ColorCellFond As Color = Color.LightGray

    Private hTextRef As Single                                     ' Hauteur de reference pour les textes
    Private DateEdit As String

    Public lPageGarde As Boolean = False                        ' indique la présence ou non d'une page de garde
    Public nbLignes As Single = 0                               ' nombres de lignes du calcul
    Public IndTitre(2) As Integer                                   ' Index de titre
    Public lNumTitre() As Boolean = {True, True, False}         ' Numérotation des titres par tout niveau

    '///////FIN des DECLARATIONS///////'

    '///////DEBUT des FONCTIONS///////'
    Public Sub New(ByVal Police As String, _
                   ByVal Bordure As Single, _
                   ByVal MargeGauche As Integer, _
                   ByVal MargeDroite As Integer)
        Dim exc As Exception
        ' A family that is not installed makes the FontFamily constructor throw. The generic sans
        ' serif family is used instead so the report can still be drawn.
        Try
            MyFamily = New FontFamily(Police)
        Catch exc
            MyFamily = FontFamily.GenericSansSerif
        End Try
        Try
            MyFamilySymb = New FontFamily("Symbol")
        Catch exc
            MyFamilySymb = FontFamily.GenericSansSerif
        End Try

        MyPages.Clear()
        nbPages = 0

        DataBordure = Bordure
        DataMargeL = MargeGauche
        DataMargeR = MargeDroite
        MyPolice = Police

        ' Both renderers compare the alignment field as read, without upper-casing it, so cell
        ' lines must carry CENTRE, DROITE or GAUCHE in capitals.
        ClePos(PositionTexteInCell.Centre) = "CENTRE"
        ClePos(PositionTexteInCell.Droite) = "DROITE"
        ClePos(PositionTexteInCell.Gauche) = "GAUCHE"

        ReInit()

    End Sub
    ''' <summary>
    ''' Releases only when InitialisationAffichage has created the pens, fonts and brushes; before
    ''' that they are Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Libère les objets GDI+ d'affichage 
        If lInitEdition = True Then
            MyPenCadre.Dispose()
            MyPenTrait.Dispose()
            PoliceEnTete.Dispose()
            PoliceTitre(0).Dispose()
            PoliceTitre(1).Dispose()
            PoliceTitre(2).Dispose()
            BrushTitre(0).Dispose()
            BrushTitre(1).Dispose()
            BrushTitre(2).Dispose()
            PenTitre(0).Dispose()
        End If
        LogoAM.Dispose()
        LogoCTICM.Dispose()

    End Sub
    ''' <summary>
    ''' Resets the title counters read by GetNumerotationTitre; the pages themselves are kept (see
    ''' Clear).
    ''' </summary>
    Public Sub ReInit()
        ' RE initialisation de l'edition
        For i As Integer = 0 To 2
            IndTitre(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Equals nbPages as long as pages are only added through SautePage.
    ''' </summary>
    Public ReadOnly Property NombrePages() As Integer
        ' Retourne le nombre de pages
        Get
            Return MyPages.Count
        End Get
    End Property
    ''' <summary>
    ''' Page keys run from 0 to nbPages - 1 in order. This must be called once before any line is
    ''' added: SauteLigne and AddLigneInRapport write into key nbPages - 1, which does not exist
    ''' while nbPages is 0.
    ''' </summary>
    Public Sub SautePage()
        ' Rajoute une page dans le rapport
        MyPages.Add(nbPages, New List(Of String))
        nbPages += 1
    End Sub
    ''' <summary>
    ''' An empty line gives vertical space on screen but no line in the text export, since
    ''' EcrireLigne ignores empty strings.
    ''' </summary>
    Public Sub SauteLigne()
        ' Rajoute une ligne vide
        MyPages(nbPages - 1).Add("")
    End Sub
    Public Sub AddLigneInRapport(ByVal Ligne As String)
        ' Ajoute une ligne dans la page courante
        MyPages(nbPages - 1).Add(Ligne)
    End Sub
    ''' <summary>
    ''' Printer only. VisibleClipBounds is the printable area, so the hard margins are what lies
    ''' outside it on a page sWi wide and 1.4142857 × sWi high. kECH then scales page units to that
    ''' area: sWi 827 with a clip width of 800 gives kECH ≈ 0.967. OffSetX is half the difference
    ''' between the right and left hard margins.
    ''' </summary>
    Private Sub GetHardMargins(ByRef MyGr As Graphics, _
                               ByVal sWi As Single)
        ' 16/07/2009
        ' Pour rappel A4Portrait sWi=2*Rmin   
        ' Rapport d'échelle kECH défini par rapport à Rmin

        ' On calcul le bord de la zone de travail
        ' c'est utile en cas de graph sur imprimante
        Dim Zone As RectangleF = MyGr.VisibleClipBounds
        ' A printer's graphics under Mono has no visible area: the whole page stands for it.
        If Zone.IsEmpty Then Zone = New RectangleF(0, 0, sWi, 1.4142857F * sWi)
        HardMarginLeft = Zone.Left
        HardMarginRight = sWi - Zone.Left - Zone.Width
        HardMarginTop = Zone.Top
        HardMarginBot = (1.4142857F * sWi) - Zone.Top - Zone.Height

        OffSetX = (HardMarginRight - HardMarginLeft) / 2

        ' Calcul du coeff d'échelle kEch( Canevas => Origial width=Rmin)
        kECH = Zone.Width / sWi

    End Sub
    ''' <summary>
    ''' BORDURE is a percentage of the page width: sWi 800 with DataBordure 2.5 gives 20.
    ''' </summary>
    Private Sub GetBordure(ByRef MyGr As Graphics, _
                           ByVal sWi As Single, _
                           ByVal lImprimante As Boolean)

        ' Calcul de la Bordure
        BORDURE = sWi * DataBordure / 100

    End Sub
    ''' <summary>
    ''' Must run before DrawPage. It creates the fonts, pens and heights the drawing uses, and sets
    ''' lInitEdition for Dispose.
    ''' </summary>
    Public Sub InitialisationAffichage(ByVal MyGr As Graphics, ByVal sWi As Single)
        ' 16/01/2018

        ' Libère les objets d'un affichage précédent
        If lInitEdition = True Then
            MyPenCadre.Dispose()
            MyPenTrait.Dispose()
            PoliceEnTete.Dispose()
            PoliceVersion.Dispose()
            PoliceLegende.Dispose()
            For i As Integer = 0 To 2
                PoliceTitre(i).Dispose()
                BrushTitre(i).Dispose()
            Next
            PenTitre(0).Dispose()
        End If

        ' Detrministaion du facteur d'homothetie
        Using FontRef As New Font(MyPolice, 9)
            kFont = MyGr.MeasureString("in principio creavit Deus caelum et terram", FontRef).Width / sWi
            hTextRef = MyGr.MeasureString("H", FontRef).Height
        End Using

        kFont = 0.2721898 / kFont

        ' Déclaration des Police
        PoliceEnTete = New Font(MyPolice, kFont * 9)
        ' The header band is 5 header-font lines high and the footer 2; the logo box is 3.8 by 10
        ' lines. TailleLogo is a Size, so its sides are rounded to whole units.
        TailleEntete = PoliceEnTete.GetHeight * 5
        TaillePied = PoliceEnTete.GetHeight * 2
        With TailleLogo
            .Height = PoliceEnTete.GetHeight * 3.8
            .Width = PoliceEnTete.GetHeight * 10
        End With

        PoliceVersion = New Font(MyPolice, kFont * 10, FontStyle.Bold Or FontStyle.Italic)

        ' Initialisation des pens  
        MyPenCadre = New Pen(Color.Black, iEpCadre)
        MyPenTrait = New Pen(Color.Black, iEpTrait)
        lInitEdition = True

        PoliceTitre(0) = New Font(MyPolice, kFont * 12, FontStyle.Bold)
        PoliceTitre(1) = New Font(MyPolice, kFont * 11, FontStyle.Bold Or FontStyle.Italic)
        PoliceTitre(2) = New Font(MyPolice, kFont * 10, FontStyle.Bold Or FontStyle.Italic)

        BrushTitre(0) = New SolidBrush(PurpleAM)
        BrushTitre(1) = New SolidBrush(PurpleAM)
        BrushTitre(2) = New SolidBrush(BlueAM)

        ' Title x positions for levels 1 to 3, as percentages of the page width. \TW1 to \TW3 also
        ' start from these, plus 5 %.
        PosTitre(0) = 5
        PosTitre(1) = 8
        PosTitre(2) = 11

        PenTitre(0) = New Pen(PurpleAM, 2)

        PoliceLegende = New Font(MyPolice, kFont * 9, FontStyle.Italic)


        ' HReference is the header font height. The sub/superscript shift is one tenth of it and
        ' the line gap one fifth, so a height of 15 gives 1.5 and 3.
        HReference = PoliceEnTete.GetHeight
        HIndiceExposant = HReference / 10
        HInterLigne = HReference / 5
        ' Taken once here as dd/MM/yyyy; every footer shows this date, not the time of printing.
        DateEdit = Format(My.Computer.Clock.LocalTime.Date.Day, "00") & "/" & _
                   Format(My.Computer.Clock.LocalTime.Date.Month, "00") & "/" & _
                   My.Computer.Clock.LocalTime.Date.Year.ToString

    End Sub
    Public Sub Clear()
        ' RE initialisation du rapport
        MyPages.Clear()
        nbPages = 0
    End Sub
    ''' <summary>
    ''' iPageEnCours and iLigne are fields because table lines are consumed by EcrireTableau, which
    ''' moves iLigne forward itself. The loop then resumes after the closing \ETA line.
    ''' </summary>
    Public Sub EcrireNote(ByRef Lines As List(Of String))
        '16/01/2018
        ' Ecrit en cours dans une list(of String) le contenu du rapport
        '
        '/////////////////////DEBUT FONCTION/////////////////////'

        For iPageEnCours = 0 To MyPages.Count - 1
            iLigne = 0
            While (iLigne < MyPages(iPageEnCours).Count)
                EcrireLigne(MyPages(iPageEnCours)(iLigne), True, Lines)
                iLigne += 1
            End While
        Next iPageEnCours

        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Text form of a table. Each \LTAB row opens a new output line indented by iPos + 1 spaces,
    ''' and the next NCellule lines are appended to it as cells. Reading stops at the first line
    ''' starting with \ETA, in any case, so that line must exist on the same page. Every line up to
    ''' it must be at least 4 characters long after trimming.
    ''' </summary>
    Private Sub EcrireTableau(ByRef Lines As List(Of String), _
                              ByVal iPos As Integer)

        '//////////////////////Debut des DECLARATIONS//////////////////////'
        Dim DecoupeChxTableau() As String = {}        ' Vecteur source
        Dim iCellule As Integer                       ' Etiquette des colonnes du tableau
        Dim ip As Integer
        Dim Continu As Boolean
        Dim NCellule As Integer
        Dim Row As String = ""
        '//////////////////////Fin des DECLARATIONS//////////////////////'
        '/////////////////////DEBUT FONCTION/////////////////////'
        For i As Integer = 0 To iPos
            Row += " "
        Next i

        Continu = True
        ' On avance jusqu'a la 1 ere balise \LTAB => On boucle sur les x colonnes 
        While (Continu)


            iLigne += 1

            Continu = (MyPages(iPageEnCours)(iLigne).Trim.ToUpper.Substring(0, 4) <> "\ETA")

            If (Continu) Then
                ' Contenu de la colonne sous la forme "\LTAB:<NCellule>:<contenu : NDC commence par KX A1"
                DecomposeLine(MyPages(iPageEnCours)(iLigne).Trim.ToUpper, SEPARATEURS_NDC, DecoupeChxTableau, ip)
                If (ip > 0) Then ' si une etiquette de colonne existe
                    If (DecoupeChxTableau(1).Substring(0, 4) = "LTAB") Then
                        NCellule = CInt(DecoupeChxTableau(2))
                        Lines.Add(Row)
                        For iCellule = 1 To NCellule

                            iLigne += 1
                            ' Dessine le contenu de la cellule courante
                            EcrireCellule(Lines)

                        Next iCellule

                    End If
                End If

            End If
        End While

        '/////////////////////FIN FONCTION/////////////////////'

    End Sub
    ''' <summary>
    ''' Text form of one cell. Field 2 is the width in characters and field 3 holds the flags. Flag
    ''' 1 puts "|" before the text, flag 4 puts "|" after it, and 2 and 8 are ignored. Example:
    ''' width 10, flags 5, and "abc" after the line's first colon give "|abc" + 7 spaces + "|".
    ''' </summary>
    Private Sub EcrireCellule(ByRef Lines As List(Of String))
        ' EcrireCellule permet l'ecriture d'une cellule de tableau 
        '16/01/2018

        '/////////////////////DEBUT FONCTION/////////////////////'
        Dim DecoupeChx() As String = {}               ' Vecteur source
        Dim Drape As Single                           ' Attributs de la cellule
        Dim ip As Integer                             ' Nbre d'attributs
        Dim XP As Single                              ' Largeur cellule
        Dim [cStr] As String                            ' Chaine du texte a ecrire

        DecomposeLine(MyPages(iPageEnCours)(iLigne).Trim, SEPARATEURS_NDC, DecoupeChx, ip)

        ' On valide le contenu pour éviter les effets de bord liés à une cellule non renseignée
        If (ip >= 4) Then
            ' Analyse de la largeur
            XP = Val(DecoupeChx(2))
            Drape = CInt(DecoupeChx(3))
            Dim BSup As Boolean = False
            Dim BInf As Boolean = False

            ' Attributs graphiques de la cellule
            If Drape >= 8 Then Drape -= 8
            If Drape >= 4 Then Drape -= 4 : BSup = True
            If Drape >= 2 Then Drape -= 2
            If Drape >= 1 Then BInf = True

            If ip > 4 Then          ' un texte sur deux lignes max
                Dim Pos As Integer = MyPages(iPageEnCours)(iLigne).Trim.IndexOf(":")
                [cStr] = MyPages(iPageEnCours)(iLigne).Trim.Substring(Pos + 1).Trim

                Dim HLong As Single = CleanCellule([cStr]).Length
                Dim x, y, H As Single
                ' Gestion des marges interne
                Select Case DecoupeChx(4)
                    Case ClePos(PositionTexteInCell.Centre) ' centré ds cellule
                        x = XPen + (XP - HLong) / 2
                        y = YPen + (HLigne - H) / 2
                    Case ClePos(PositionTexteInCell.Droite) ' droite ds cellule
                        x = XPen + XP - HLong - H / 4
                        y = YPen + (HLigne - H) / 2
                    Case ClePos(PositionTexteInCell.Gauche) ' gauche ds cellule
                        x = XPen + H / 2
                        y = YPen + (HLigne - H) / 2
                End Select

                Dim Contenu As String
                If (BInf) Then
                    Contenu = "|"
                Else
                    Contenu = " "
                End If
                Contenu += CleanCellule([cStr])
                For i As Integer = 1 To XP - HLong
                    Contenu += " "
                Next

                If (BSup) Then
                    Contenu += "|"
                Else
                    Contenu += " "
                End If

                Lines(Lines.Count - 1) += Contenu
            End If
        End If

        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Text counterpart of DrawLigne, using the same tags. Text before the first backslash is
    ''' written out and the tag is read. The rest of the line goes to a recursive call with lNew
    ''' False, so it joins the same output line. A line made only of tags, such as \BAL or \IMG,
    ''' adds no output line. A line that starts with a style tag opens its output line at the first
    ''' real text.
    ''' </summary>
    Private Sub EcrireLigne(ByVal LigneNote As String, ByVal lNewLine As Boolean, ByRef Lines As List(Of String))

        '/////////////////////DEBUT FONCTION/////////////////////'
        Dim cInstruct As String                     ' Drape de la ligne
        Dim pAntiSlash As Integer
        Dim iDrape As Integer
        Dim h As Integer = LigneNote.Length
        Dim lNew As Boolean = lNewLine

        If (LigneNote = "") Then Exit Sub

        HLigne = 0.0

        pAntiSlash = LigneNote.IndexOf(AntiSlash)

        If (pAntiSlash = -1) Then
            ' Pas de caractère spécial            
            If lNewLine Then
                Lines.Add(LigneNote)
            Else
                ' Appending needs Lines to hold a line already.
                Lines(Lines.Count - 1) += LigneNote
            End If
        Else
            If (pAntiSlash > 0) Then
                Dim TextSupp As String = LigneNote.Substring(0, pAntiSlash)
                EcrireLigne(TextSupp, lNewLine, Lines)

                lNew = False
            End If

            ' Math.Min keeps the three-letter read inside the string when the tag is near the end.
            cInstruct = LigneNote.Substring(pAntiSlash + 1, Math.Min(3, h - pAntiSlash - 1)).ToUpper
            Dim lDraw As Boolean
            Select Case cInstruct

                Case "NOS"                                           ' ecriture qui suit directement la dernière ecriture dans la continuité de la derniere ligne
                    lRetourCharriot = False
                    lDraw = True
                    iDrape = 3
                Case "TAB"                                            ' dessin d'un tableau
                    lDraw = False
                    iDrape = 3
                    ' Cas spécial : ligne attributaire, aucune cellule concernée
                    EcrireTableau(Lines, LigneNote.Trim.Substring(LigneNote.Trim.LastIndexOf(" ") + 1))
                Case "SOM"                                           ' dessin d'un sommaire
                    lDraw = True
                    iDrape = 3
                Case "ETA"
                    lDraw = False
                    iDrape = 3
                Case "LUW"                                           ' Lecture de balise non ecrites
                    lDraw = False
                    iDrape = 3
                Case "BAL"                                           ' Balise courante
                    lDraw = False
                    YBalise = YPen
                Case "RBA"                                           ' Balise courante
                    lDraw = False
                    YPen = YBalise
                Case "IMG"                                           ' impression d'une image
                    lDraw = False
                Case "IMF"                                           ' impression d'une image en float
                    lDraw = False
                Case "TI0", "TI1"                                    ' Gestion des titres de document
                    lDraw = False
                    EcrireLigne(LigneNote.Substring(pAntiSlash + 4), lNew, Lines)
                    lNew = False
                Case "W01", "W02", "W03"                             ' ecriture en Bold italic souligne ( W rolla book en College bleu + )
                    lDraw = False
                    ' Title levels come out upper-cased in the text export.
                    EcrireLigne(LigneNote.Substring(pAntiSlash + 4).ToUpper, lNew, Lines)
                    lNew = False

                Case "TW1", "TW2", "TW3"
                    Dim toto As String = ""
                    ' \TWn becomes 2 × n spaces, so \TW3 gives six.
                    For j As Integer = 1 To CInt(cInstruct.Substring(2))
                        toto += "  "
                    Next
                    EcrireLigne(toto, lNew, Lines)
                    lNew = False
                    ' Position x
                    lDraw = True                                         ' Ecriture normale
                    iDrape = 3                                           ' Présence de 3 caractères qui définissent la position x
                Case Else                                            ' Ecriture normale
                    ' One-letter tags: style letters are skipped along with their backslash. \T
                    ' plus its two-digit column becomes three spaces, and a legend (\L) is left
                    ' out of the text.
                    cInstruct = LigneNote.Substring(pAntiSlash + 1, 1)
                    lDraw = True
                    iDrape = 1
                    Select Case cInstruct
                        Case "T"                                           ' Tabulation
                            lDraw = True
                            iDrape = 3
                            ' Pour ecrire un T suivit d'un T , attention !
                            Dim toto As String = "   "
                            EcrireLigne(toto, lNew, Lines)
                            lNew = False

                        Case "C"                                           ' Changement de couleur 

                        Case "L"                                           ' Ecriture d'une legende

                            lDraw = False
                    End Select

            End Select
            If lDraw Then
                EcrireLigne(LigneNote.Substring(pAntiSlash + 1 + iDrape), lNew, Lines)
            End If
        End If

        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Removes each backslash together with the one character after it: "a\Gb\g" gives "ab".
    ''' </summary>
    Private Function CleanCellule(ByVal Chaine As String) As String
        Dim Resultat As String = ""

        Dim iChar As Integer = 0
        While (iChar < Chaine.Length)
            If (Chaine(iChar) = "\") Then
                iChar += 2
            Else
                Resultat += Chaine(iChar)
                iChar += 1
            End If
        End While

        Return Resultat
    End Function
    ''' <summary>
    ''' Renders page indPage. lFirst resets kECH to 1 and, on a printer, takes kECH and the hard
    ''' margins from the device; later calls keep those values. With lDeuxPages, page indPage + 1 is
    ''' drawn one page height (1.4142857 × sWi) lower after a separating line, so that page must
    ''' exist.
    ''' </summary>
    Public Sub DrawPage(ByVal indPage As Integer, _
                        ByVal lDeuxPages As Boolean, _
                        ByRef MyGr As Graphics, _
                        ByRef MyBrush As Brush, _
                        ByVal lImprimante As Boolean, _
                        ByVal lFirst As Boolean, _
                        ByVal sWi As Single, _
                        ByVal sHI As Single, _
                        ByVal YTop As Single)
        ' 
        ' DrawPage permet le dessin complet d'une page elle est en charge de repartir la sauce 
        ' au dessin de la line
        ' 

        GetMyPolice()

        If lFirst Then
            kECH = 1.0
            If lImprimante Then GetHardMargins(MyGr, sWi)
            GetBordure(MyGr, sWi, lImprimante)
        End If

        ' Page index 1 gets no frame, header or footer. Every other page gets them, including a
        ' cover page at index 0.
        If indPage <> 1 Then DrawBackGround(MyGr, sWi, YTop, indPage)

        iPageEnCours = indPage

        ' Calcul de la marge en ce qui concerne le papier A4 portrait
        MARGEL = CInt(sWi * DataMargeL / 100)
        MARGER = CInt(sWi * DataMargeR / 100)

        ' A cover page starts writing halfway down the page. Other pages start below the frame,
        ' the left-margin distance and the header band.
        If lPageGarde And indPage = 0 Then
            YPen = YTop + sWi * 1.4142857F / 2
        Else
            YPen = YTop + BORDURE + MARGEL + TailleEntete
        End If

        ' Gestion de la marge => Xpen intialisation avec MargeL 
        ' En cas de retour charriot XPen récupère MargeL pour un retour clavier 
        ' Boucle sur les lignes de la page

        iLigne = 0
        ' A \NOS line sets lRetourCharriot to False. The Y step after that line is skipped and the
        ' next line keeps its X, so both lines print on one baseline. The flag is set back to True
        ' before that next line is drawn.
        lRetourCharriot = True
        While (iLigne < MyPages(indPage).Count)
            If lRetourCharriot Then
                XPen = MARGEL
            Else
                lRetourCharriot = True
            End If

            DrawLigne(MyPages(indPage)(iLigne), MyGr, MyBrush, lImprimante, sWi, sHI)

            If lRetourCharriot Then
                YPen += HLigne + HInterLigne
            End If

            iLigne += 1
        End While
        ' Dessin du format de la page suivante en cours d'editon
        If lDeuxPages Then
            ' Dessin de la ligne de Separation 

            DrawSeparePages(MyGr, MyBrush, lImprimante, sWi, YTop + sWi * 1.4142857F)
            ' Dessin de la page suivante
            DrawPage(indPage + 1, False, MyGr, MyBrush, lImprimante, False, sWi, sHI, YTop + sWi * 1.4142857F)
        End If


    End Sub
    Private Sub DrawBackGround(ByRef MyGr As Graphics, _
                               ByVal sWi As Single, _
                               ByVal YTop As Single, _
                               ByVal indPage As Integer)

        'Parametre utilisés pour l'image
        Dim bDate As Boolean
        Dim Compteur As String
        ' This local YPen hides the cursor field, so laying out the header and footer never moves
        ' the page's text cursor.
        Dim YPen As Single
        Dim YTrait As Single
        Dim XSep As Single

        ' bDate is False only for the cover page, which shows the large software title instead of
        ' the two header texts.
        bDate = (Not (lPageGarde And indPage = 0))

        MyGr.DrawRectangle(MyPenCadre, _
                           kECH * BORDURE, _
                           kECH * (BORDURE + YTop), _
                           kECH * (sWi - 2 * BORDURE), _
                           kECH * (sWi * 1.4142857F - 2 * BORDURE))

        ' Dessin du logo et des traits de separations  => Ny +(TCol+Tmarge)
        Dim DemiHauteur As Single = (HReference) / 2
        Dim hImA, wImA, LeftImA, TopImA As Single
        Dim hImC, wImC, LeftImC, TopImC As Single

        If (bDate) Then '  non page de garde
            If (VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor) Then
                ' The logo is fitted into the logo box less a half-height margin on each side,
                ' keeping its aspect ratio; the smaller of the two candidate sizes wins. Example:
                ' a 100 × 38 box with DemiHauteur 5 leaves 90 × 28. A 200 × 100 logo then gets
                ' height min(28, 45) = 28 and width min(56, 90) = 56.
                hImA = Math.Min(TailleLogo.Height - 2 * DemiHauteur, LogoAM.Height / (LogoAM.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                wImA = Math.Min(LogoAM.Width / (LogoAM.Height) * (TailleLogo.Height - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                LeftImA = kECH * (BORDURE + DemiHauteur + (TailleLogo.Width - wImA) / 2)
                TopImA = kECH * (BORDURE + YTop + DemiHauteur)
                MyGr.DrawImage(LogoAM, LeftImA, TopImA, kECH * wImA, kECH * hImA)
            Else
                hImA = Math.Min(TailleLogo.Height - 2 * DemiHauteur, LogoCTICM.Height / (LogoCTICM.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                wImA = Math.Min(LogoCTICM.Width / (LogoCTICM.Height) * (TailleLogo.Height - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                LeftImA = kECH * (BORDURE + DemiHauteur + (TailleLogo.Width - wImA) / 2)
                TopImA = kECH * (BORDURE + YTop + DemiHauteur)
                MyGr.DrawImage(LogoCTICM, LeftImA, TopImA, kECH * wImA, kECH * hImA)
            End If

            LeftImA = kECH * (BORDURE + DemiHauteur + TailleLogo.Width / 2)
            TopImA = kECH * (BORDURE + YTop + TailleLogo.Height - DemiHauteur / 2)
            DrawLogoLogiciel(MyGr, True, 12, 7, LeftImA, TopImA, HorizontalAlignment.Center, False, String.Empty)

            ' Dessin des traits de separations  => Ny +(TCol+Tmarge)

            XSep = kECH * (BORDURE + 2 * DemiHauteur + TailleLogo.Width)
            MyGr.DrawLine(MyPenTrait, XSep, kECH * (BORDURE + YTop), XSep, kECH * (BORDURE + YTop + TailleEntete))
            XSep += kECH * DemiHauteur
            YPen = kECH * (BORDURE + TailleEntete / 4 - HReference / 2 + YTop)
            MyGr.DrawString(EntetePrincipal, PoliceVersion, Brushes.Black, XSep, YPen)

            ' With a custom logo file, the rule under the main title stops at the right logo box;
            ' without one, it runs to the frame edge.
            If File.Exists(FilePORTAL.Logo) Then
                YTrait = YPen + kECH * (DemiHauteur + PoliceVersion.GetHeight)
                MyGr.DrawLine(MyPenTrait, XSep - kECH * DemiHauteur, YTrait, kECH * (sWi - BORDURE - TailleLogo.Width - 2 * DemiHauteur), YTrait)
            Else
                YTrait = YPen + kECH * (DemiHauteur + PoliceVersion.GetHeight)
                MyGr.DrawLine(MyPenTrait, XSep - kECH * DemiHauteur, YTrait, kECH * (sWi - BORDURE), YTrait)
            End If

            YPen = YTrait + kECH * ((TailleEntete - DemiHauteur) / 2 - PoliceVersion.GetHeight)
            MyGr.DrawString(EnteteSecond, PoliceVersion, Brushes.Black, XSep, YPen)

            ' Trait horizontale sous l'entete
            YTrait = kECH * (BORDURE + TailleEntete + YTop)
            MyGr.DrawLine(MyPenTrait, kECH * BORDURE, YTrait, kECH * (sWi - BORDURE), YTrait)

            If File.Exists(FilePORTAL.Logo) Then
                XSep = kECH * (sWi - BORDURE - TailleLogo.Width - 2 * DemiHauteur)
                MyGr.DrawLine(MyPenTrait, XSep, kECH * (BORDURE + YTop), XSep, kECH * (BORDURE + YTop + TailleEntete))
            End If

            ' Chargement du logo s'il existe

            If File.Exists(FilePORTAL.Logo) Then
                ' Image.FromStream needs its stream open while the image is used, so the stream is
                ' closed only after drawing.
                Using fStream = New FileStream(FilePORTAL.Logo, FileMode.Open, FileAccess.Read)
                    Using MyImage As Image = Image.FromStream(fStream)
                        hImC = Math.Min(TailleEntete - 2 * DemiHauteur, (MyImage.Height / MyImage.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                        wImC = Math.Min((MyImage.Width / MyImage.Height) * (TailleEntete - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                        LeftImC = kECH * (sWi - BORDURE - (TailleLogo.Width + wImC) / 2 - DemiHauteur)
                        TopImC = kECH * (BORDURE + YTop + (TailleEntete - hImC) / 2)
                        MyGr.DrawImage(MyImage, LeftImC, TopImC, kECH * wImC, kECH * hImC)
                    End Using
                End Using
            End If

        Else   'page de garde
            If (VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor) Then
                hImA = Math.Min(TailleEntete - 2 * DemiHauteur, (LogoAM.Height) / (LogoAM.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                wImA = Math.Min((LogoAM.Width) / (LogoAM.Height) * (TailleEntete - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                LeftImA = kECH * (BORDURE + DemiHauteur + (TailleLogo.Width - wImA) / 2)
                TopImA = kECH * (BORDURE + YTop + (TailleEntete - hImA) / 2)
                MyGr.DrawImage(LogoAM, LeftImA, TopImA, kECH * wImA, kECH * hImA)
            Else
                hImA = Math.Min(TailleEntete - 2 * DemiHauteur, (LogoCTICM.Height) / (LogoCTICM.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                wImA = Math.Min((LogoCTICM.Width) / (LogoCTICM.Height) * (TailleEntete - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                LeftImA = kECH * (BORDURE + DemiHauteur + (TailleLogo.Width - wImA) / 2)
                TopImA = kECH * (BORDURE + YTop + (TailleEntete - hImA) / 2)
                MyGr.DrawImage(LogoCTICM, LeftImA, TopImA, kECH * wImA, kECH * hImA)
            End If

            YPen = kECH * (YTop + sWi * 1.4142857F / 4)
            DrawLogoLogiciel(MyGr, False, 32, 16, sWi / 2, YPen, HorizontalAlignment.Center, True, TextSoftware)

            YTrait = kECH * (BORDURE + TailleEntete + YTop)
            MyGr.DrawLine(MyPenTrait, kECH * BORDURE, YTrait, kECH * (sWi - BORDURE), YTrait)

            ' Chargement du logo s'il existe

            If File.Exists(FilePORTAL.Logo) Then
                Using fStream = New FileStream(FilePORTAL.Logo, FileMode.Open, FileAccess.Read)
                    Using MyImage As Image = Image.FromStream(fStream)
                        hImC = Math.Min(TailleEntete - 2 * DemiHauteur, (MyImage.Height / MyImage.Width) * (TailleLogo.Width - 2 * DemiHauteur))
                        wImC = Math.Min((MyImage.Width / MyImage.Height) * (TailleEntete - 2 * DemiHauteur), TailleLogo.Width - 2 * DemiHauteur)
                        LeftImC = kECH * (sWi - BORDURE - (TailleLogo.Width + wImC) / 2 - DemiHauteur)
                        TopImC = kECH * (BORDURE + YTop + (TailleEntete - hImC) / 2)
                        MyGr.DrawImage(MyImage, LeftImC, TopImC, kECH * wImC, kECH * hImC)
                    End Using
                End Using
            End If
        End If

        ' Trait horizontale avant le pied de page
        YTrait = kECH * (1.4142857F * sWi - BORDURE - TaillePied + YTop)
        MyGr.DrawLine(MyPenTrait, kECH * BORDURE, YTrait, kECH * (sWi - BORDURE), YTrait)

        ' recuperation des informations de pied de page
        YPen = YTrait + kECH * TaillePied / 4
        XSep = kECH * (BORDURE + TaillePied / 4)

        'Date de l'analyse
        MyGr.DrawString(DateEdit, PoliceEnTete, Brushes.Black, XSep, YPen)

        'Indice de la page en cours sur le total
        If indPage > 1 Then
            ' The count leaves out the first two pages. With 10 pages, index 5 shows "4 / 8".
            Compteur = CStr(indPage - 1) & " / " & CStr(NombrePages - 2)
            XSep = kECH * (sWi - BORDURE - TaillePied / 4) - MyGr.MeasureString(Compteur, PoliceEnTete).Width
            MyGr.DrawString(Compteur, PoliceEnTete, Brushes.Black, XSep, YPen)
        End If


        ' Pages after index 0 carry TextCondition next to the date, and page 0 carries
        ' TextDeveloppement. Both start one footer height to the right of the date.
        If indPage > 0 Then
            YPen = YTrait + kECH * TaillePied / 4
            XSep = kECH * (BORDURE + TaillePied / 4) + MyGr.MeasureString(DateEdit, PoliceEnTete).Width + kECH * TaillePied

            MyGr.DrawString(TextCondition, PoliceEnTete, Brushes.Black, XSep, YPen)
        Else
            YPen = YTrait + kECH * TaillePied / 4
            XSep = kECH * (BORDURE + TaillePied / 4) + MyGr.MeasureString(DateEdit, PoliceEnTete).Width + kECH * TaillePied
            MyGr.DrawString(TextDeveloppement, PoliceEnTete, Brushes.Black, XSep, YPen)
        End If

    End Sub
    ''' <summary>
    ''' Builds PoliceEnCours from the style flags set by tags. Size is kFont × kECH × TaillePolice,
    ''' or 2 points less for sub- and superscript. Example: kFont 1.09, kECH 1 and size 10 give
    ''' 10.9, or 8.72 in superscript. A superscript is raised by HIndiceExposant and a subscript
    ''' lowered by five times that. HLigne is only ever raised here; DrawLigne sets it back to 0.
    ''' </summary>
    Private Sub GetMyPolice()
        ' GetMyPolice permet l'init de la PoliceEnCours
        '
        ' 16/01/2018

        ' Choix de la Famille
        StyleEnCours = FontStyle.Regular
        ' Choix du style
        If lGras Then StyleEnCours = StyleEnCours Or FontStyle.Bold
        If lItalic Then StyleEnCours = StyleEnCours Or FontStyle.Italic
        If lSouligne Then StyleEnCours = StyleEnCours Or FontStyle.Underline
        ' Choix de la FontName
        If lSymbol Then
            PoliceEnCoursName = "Symbol"
        Else
            PoliceEnCoursName = MyPolice
        End If

        ' Taille de font exposant/indice
        Dim TailleExp As Single
        Select Case StatutPolice
            Case Enu_StatutPolice.Exposant
                ' On est un exposant 
                YDecal = -HIndiceExposant
                TailleExp = 2

            Case Enu_StatutPolice.Indice
                YDecal = 5 * HIndiceExposant
                TailleExp = 2

            Case Enu_StatutPolice.Normal
                YDecal = 0
                TailleExp = 0
        End Select

        If PoliceEnCours IsNot Nothing Then PoliceEnCours.Dispose()
        PoliceEnCours = New Font(PoliceEnCoursName, kFont * kECH * (TaillePolice - TailleExp), StyleEnCours)

        HLigne = Math.Max(HLigne, PoliceEnCours.GetHeight)


    End Sub
    ''' <summary>
    ''' Drawn at full width and without kECH scaling, at the boundary between the two pages.
    ''' </summary>
    Private Sub DrawSeparePages(ByVal MyGr As Graphics, ByVal myBrush As Brush, ByVal lImprimante As Boolean, ByVal sWi As Single, ByVal YSep As Single)
        ' DrawSeparePages permet de separer les pages lors d'un dessin des pages en vis à vis sytemétiques
        '
        '/////////////////////DEBUT FONCTION/////////////////////       
        Dim MyPenSep As New Pen(Color.DarkGray, 1)

        MyGr.DrawLine(MyPenSep, 0, YSep, sWi, YSep)

        MyPenSep.Dispose()
        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' iCentre is the percentage of the width where the legend is centred: at 50 % of 800, a text
    ''' 120 wide starts at 340. YPen moves down a quarter of the legend height, and HLigne is set to
    ''' twice that height for the step to the next line.
    ''' </summary>
    Private Sub DrawLegende(ByVal Legende As String, ByRef MyGr As Graphics, ByVal iCentre As Integer, ByVal sWi As Single, ByVal myBrush As Brush)
        ' DrawLegende permet le dessin d'une légende 
        ' Utilisée pour réaliser une légende centrée
        ' 
        '///////////////////////// Debut des DECLARATIONS /////////////////////////' 
        Dim XC As Single
        '/////////////////////DEBUT FONCTION/////////////////////     
        XC = iCentre / 100 * sWi
        XC -= MyGr.MeasureString(Legende, PoliceLegende).Width / 2

        HLigne = PoliceLegende.GetHeight * 2

        YPen += PoliceLegende.GetHeight * 0.25
        MyGr.DrawString(Legende, PoliceLegende, myBrush, XC, YPen)

        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Breaks the text into lines that fit in the width minus three borders. Each break starts at
    ''' 150 characters, or at the text length if shorter, and moves back until the prefix fits and
    ''' the next character is a space; that space is dropped. Each piece goes through DrawLigne, so
    ''' tags in it still apply. YPen moves down once before the first piece and after each piece.
    ''' </summary>
    Private Sub DrawTexteJuridique(ByVal TexteJuridique As String, ByRef MyGr As Graphics, ByVal sWi As Single, ByVal sHI As Single)
        ' DrawTexteJuridique permet le dessin d'un texte justifié
        ' Utilisée pour imprimer le texte juridique 
        '16/01/2018

        '/////////////////////DEBUT FONCTION/////////////////////     
        YPen += HLigne + HInterLigne

        ' 150 caractères doivent etre dispo sur une ligne 

        Dim iSep As Integer
        Dim S3 As Integer = 150

        Dim S1 As String
        Dim S2 As String = TexteJuridique

        While S2 <> String.Empty

            If (MyGr.MeasureString(S2, PoliceEnCours).Width > kECH * (sWi - 3 * BORDURE)) Then
                If (S3 < S2.Length) Then
                    iSep = S3
                Else
                    iSep = S2.Length
                End If

                While (MyGr.MeasureString(S2.Substring(0, iSep), PoliceEnCours).Width > kECH * (sWi - 3 * BORDURE) OrElse S2.Substring(iSep, 1) <> " ")
                    iSep -= 1
                End While

                S1 = S2.Substring(0, iSep)
                S2 = S2.Substring(iSep + 1)
            Else

                S1 = S2
                S2 = String.Empty
            End If
            Me.DrawLigne(S1, MyGr, Brushes.Black, False, sWi, sHI)
            YPen += HLigne + HInterLigne
        End While


        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' \TI0 draws 20-point bold in PurpleAM and \TI1 16-point bold in BlueAM, both scaled by kFont
    ''' and centred on the page width. HLigne becomes twice the font height.
    ''' </summary>
    Private Sub DrawTitreDoc(ByRef Ligne As String, ByRef MyGr As Graphics, ByVal iTitre As Integer, ByVal sWi As Single)
        ' DrawTitreDoc permet le dessin du titre de document 
        ' 
        '/////////////////////DEBUT FONCTION/////////////////////'


        Dim Fnt As Font = New Font(MyPolice, kFont * 20, FontStyle.Bold)
        Dim Brsh As SolidBrush = New SolidBrush(PurpleAM)
        Select Case iTitre
            Case 1
                Fnt.Dispose()
                Brsh.Dispose()
                Fnt = New Font(MyPolice, kFont * 16, FontStyle.Bold)
                Brsh = New SolidBrush(BlueAM)
        End Select

        Dim X As Single
        X = sWi / 2 - MyGr.MeasureString(Ligne, Fnt).Width / 2
        MyGr.DrawString(Ligne, Fnt, Brsh, X, YPen)

        HLigne = Fnt.GetHeight * 2

        Fnt.Dispose()
        Brsh.Dispose()
        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' iTitre runs from 1 to 3 and picks index iTitre - 1 of the title arrays. Only level 1 is
    ''' underlined, which is why PenTitre holds one pen. The underline sits 1.1 font heights below
    ''' the top and stops half a space before the measured end of the text.
    ''' </summary>
    Private Sub DrawTitre(ByRef Ligne As String, ByRef MyGr As Graphics, ByVal iTitre As Integer, ByVal sWi As Single)
        ' DrawTitre permet le dessin d'un titre 
        ' 
        '/////////////////////DEBUT DECLARATIONS/////////////////////'
        Dim X As Single
        '/////////////////////DEBUT FONCTION/////////////////////'
        X = PosTitre(iTitre - 1) / 100 * sWi
        MyGr.DrawString(Ligne, PoliceTitre(iTitre - 1), BrushTitre(iTitre - 1), X, YPen)
        If (iTitre = 1) Then
            Dim X1 As Single = X + MyGr.MeasureString(Ligne, PoliceTitre(iTitre - 1)).Width - MyGr.MeasureString(" ", PoliceTitre(iTitre - 1)).Width / 2
            Dim Y1 As Single = YPen + 1.1 * PoliceTitre(iTitre - 1).GetHeight
            MyGr.DrawLine(PenTitre(iTitre - 1), X, Y1, X1, Y1)
        End If
        HLigne = PoliceTitre(iTitre - 1).GetHeight * 1.5
        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Fields after the tag: 1 element name, 2 left, 3 width, 4 height, 5 optional frame flag, 6
    ''' and on element data. Left and width are percentages of the page width. Height is a
    ''' percentage of the page height (width × 1.4142857). Example with sWi 800 and kECH 1: values
    ''' 10, 80, 30 give x 80, width 640 and height ≈ 339.4. The element is drawn at YPen, and YPen
    ''' then moves down by its height.
    ''' </summary>
    Private Sub DrawDessin(ByRef MyGr As Graphics, ByVal Ligne As String, ByVal sWi As Single, ByVal sHI As Single)
        ' 
        '21/06/2011
        ' DrawDessin est la fonction qui permet le dessin d'éléments dans des rapports
        ' la fonction prend en argument Ligne qui est un "ordre" de dessin identifiant les
        ' attributs du dessin

        '/////////////////////DEBUT DECLARATIONS/////////////////////
        Dim DecoupeChx() As String = {}               ' Tableau de conversion de la chaine
        Dim NCp As Integer                            ' Nombre de champs
        Dim MyPosX As Single                          ' Postion x du dessin dans la page
        Dim MyWidth As Single                         ' Largeur du dessin
        Dim MyHaut As Single                          ' Hauteur du dessin

        DecomposeLine(Ligne, SEPARATEURS_NDC, DecoupeChx, NCp)       ' recup des champs de la ligne courante

        If NCp >= 4 Then      ' Vérif que l'on a bien le champs PosLeft + Width + Height + Element
            MyPosX = CSng(DecoupeChx(2)) * kECH * sWi / 100
            MyWidth = CSng(DecoupeChx(3)) * kECH * sWi / 100
            MyHaut = CSng(DecoupeChx(4)) * kECH * sWi / 100 * 1.4142857F

            Select Case DecoupeChx(1).ToUpper()                 ' Tag de l'element
                Case "NEIGE", "EXCEPTIONELLENEIGE"                     ' Charge de neige
                    Dim LaNeige As Boolean

                    LaNeige = (DecoupeChx(1).ToUpper = "NEIGE")

                    Dim nBalais As Integer
                    ' Only DRIFT reads a pass count, from field 7; any other value leaves nBalais
                    ' at 0.
                    If DecoupeChx(6) = "NODRIFT" Then ' neige sans drift : N° de passage = 0
                        nBalais = 0
                    ElseIf DecoupeChx(6) = "DRIFT" Then
                        nBalais = DecoupeChx(7)
                    End If

                    DrawNeigeToiture(MyGr, nBalais, LaNeige, MyPosX, YPen, MyWidth, MyHaut)

                Case "WINDPORTAL"             ' Charge de vent
                    ' Traitement des réels
                    Dim V0 As Double = DecoupeChx(6)
                    Dim qRef As Double = DecoupeChx(8)
                    Dim Coffre As Integer = DecoupeChx(7)
                    Dim ModeCalcul As Integer = CInt(DecoupeChx(9))
                    Dim Zone As Integer = CInt(DecoupeChx(10))

                    DrawActionVentPortique(MyGr, V0, Frm_MeteoVentNewGeneral.MyVent, MyPosX, YPen, MyWidth, MyHaut, Coffre, qRef, GetConfiguration(ModeCalcul), GetConfiguration(Zone))

                Case "SNOWPORTAL"       ' Action de Neige sur le Portique
                    Dim LaNeige As Boolean = (DecoupeChx(7).ToUpper = "NORMAL")
                    Dim Alpha As Integer = DecoupeChx(8)
                    Dim nBalais As Integer = CInt(DecoupeChx(6))

                    DrawActionsNeigePortique(MyGr, MyPosX, YPen, MyWidth, MyHaut, Frm_MeteoNeigeGeneral.MyNeige, Alpha, LaNeige, nBalais, False)

                Case "SNOWPORTALAC"     ' Action de Neige Accidentelle sur le Portique
                    Dim LaNeige As Boolean = (DecoupeChx(7).ToUpper = "NORMAL")
                    Dim Alpha As Integer = DecoupeChx(8)
                    Dim nBalais As Integer = CInt(DecoupeChx(6))

                    DrawActionsNeigePortique(MyGr, MyPosX, YPen, MyWidth, MyHaut, Frm_MeteoNeigeGeneral.MyNeige, Alpha, LaNeige, nBalais, True)
                Case "PLANTOITV"   ' Dessin du plan de toiture Vent
                    Dim Alpha As Double = DecoupeChx(6)
                    DrawNdCToitureVent(MyGr, Alpha, MyPosX, YPen, MyWidth, MyHaut)

                Case "ZONELONGPAN1", "ZONELONGPANN"           ' Zone de vent sur long pan => CpI ajouté 13/2/2014
                    Dim AChar As Boolean = DecoupeChx(1).Substring(DecoupeChx(1).Length - 1) = "1"
                    Dim Alpha As Double = DecoupeChx(6)
                    DrawZoneLongPan(MyGr, Alpha, AChar, MyPosX, YPen, MyWidth, MyHaut)

                Case "ZONEPIGNONA", "ZONEPIGNONX"           ' Zone de vent sur pignon
                    Dim AChar As Boolean = DecoupeChx(1).Substring(DecoupeChx(1).Length - 1) = "A"
                    Dim Alpha As Double = DecoupeChx(6)
                    DrawZonePignon(MyGr, Alpha, AChar, MyPosX, YPen, MyWidth, MyHaut)

                Case "ZONETOITURE"    ' Zone de vent sur toiture
                    Dim Alpha As Double = DecoupeChx(6)
                    DrawZoneToiture(MyGr, Alpha, MyPosX, YPen, MyWidth, MyHaut)

                Case "DECOUPEHV01", "DECOUPEHV02", "DECOUPEHV03" ' Image Jpeg
                    Dim NumImage As Integer = CInt(DecoupeChx(1).Substring(DecoupeChx(1).Length - 1))
                    Dim MyImg As Image
                    ' The last character of the name picks the file: DECOUPEHV02 reads
                    ' DecoupeHV02.jpg.
                    MyImg = Image.FromFile(RepPORTAL.BimTemp & "\DecoupeHV0" & Format(NumImage, "0") & ".jpg")
                    ' Height follows the picture's aspect ratio, so the cursor moves down by the
                    ' drawn height rather than by field 4.
                    MyHaut = MyWidth * MyImg.Height / MyImg.Width
                    MyGr.DrawImage(MyImg, MyPosX, YPen, MyWidth, MyHaut)
                    ' Image.FromFile keeps the file open until the image is disposed, so it is
                    ' released right after drawing.
                    MyImg.Dispose()

                Case "FILLEDDRAW"

                Case "PLANPOUTRE"                       'Dessin plan de disposition des poutres dans un portique

                    If (NCp >= 8) Then
                        Dim NumTypPortique As Integer = Val(DecoupeChx(6))
                        Dim RefEchelle As Integer = Val(DecoupeChx(7))
                        Dim YInf As Double = TraiteReal(DecoupeChx(8))
                        Dim Ysup As Double = TraiteReal(DecoupeChx(9))
                    End If

                Case "POUTREV"

                Case "SECTIONSTD", "SECTIONSTDHV"  ' Sections standards                

                Case "STEELSHEET"

                Case "SCHDEC"
                    Dim MyImg As Image
                    MyImg = Image.FromFile(RepPORTAL.BimTemp & "\Decoupe2.jpg")
                    MyHaut = MyWidth * MyImg.Height / MyImg.Width
                    MyGr.DrawImage(MyImg, MyPosX, YPen, MyWidth, MyHaut)
                    MyImg.Dispose()

                Case "INTERB"
                    Dim MyImg As Image
                    MyImg = Image.FromFile(RepPORTAL.BimTemp & "\Frm_Implantation_0.jpg")
                    MyHaut = MyWidth * MyImg.Height / MyImg.Width
                    MyGr.DrawImage(MyImg, MyPosX, YPen, MyWidth, MyHaut)
                    MyImg.Dispose()
                Case "EDGEB"
                    Dim MyImg As Image
                    MyImg = Image.FromFile(RepPORTAL.BimTemp & "\Frm_Implantation_1.jpg")
                    MyHaut = MyWidth * MyImg.Height / MyImg.Width
                    MyGr.DrawImage(MyImg, MyPosX, YPen, MyWidth, MyHaut)
                    MyImg.Dispose()
                Case "MAXW"
                    Dim MyImg As Image
                    MyImg = Image.FromFile(RepPORTAL.BimTemp & "\Frm_Implantation_2.jpg")
                    MyHaut = MyWidth * MyImg.Height / MyImg.Width
                    MyGr.DrawImage(MyImg, MyPosX, YPen, MyWidth, MyHaut)
                    MyImg.Dispose()

                Case "BUILDING"
                    ' From here on, width is a percentage of sWi without kECH and the drawing is
                    ' centred. Field 4 counts header-font lines × 1.2, so 20 with a header height
                    ' of 15 gives 360.
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    CreeGraph3DBatiment(Mod_Declarations.MyBatiment, MyGraph3D)

                    With MyGraph3D
                        .kZoom = 1.0
                        .ChangeAlpha(30.0)
                        .ChangeBeta(20.0)
                        .Dessine(MyGr, MyWidth, MyHaut, MyPosX, YPen)
                    End With

                Case "FRAME0"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    ' Field 6 is the index into MyBatiment.Portiques.
                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(CInt(DecoupeChx(6))), -1, True, False, Enu_FenetreActuelle.Generale, False, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, MyPosX, YPen, 1.0F)

                Case "FRAMEI"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(CInt(DecoupeChx(6))), -1, True, False, Enu_FenetreActuelle.Generale, False, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, True, True, Enu_AppuisEtAssemblages.Indetermine, True, True, 30.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, MyPosX, YPen, 1.0F)

                Case "FRAMEPOS"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2
                    MyPosX = (sWi - MyWidth) / 2

                    DrawCoupeLongitudinale(MyBatiment, MyGr, MyWidth, MyHaut, True, False, True, -1, Enu_ElementsSelectionnes.Indetermine, False, True, False, MyPosX, YPen)

                Case "SUPPORTS"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(CInt(DecoupeChx(6))), -1, False, False, Enu_FenetreActuelle.Appuis_Assemblages, False, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, True, True, Enu_AppuisEtAssemblages.Indetermine, True, False, 0.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, MyPosX, YPen, 1.0F)

                Case "NODENO"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(CInt(DecoupeChx(6))), -1, False, False, Enu_FenetreActuelle.Principale, True, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, -1, -1, -1, False, True, True, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, MyPosX, YPen, 1.0F)

                Case "ELEMENTNO"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(CInt(DecoupeChx(6))), -1, False, False, Enu_FenetreActuelle.Principale, True, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, -1, -1, -1, True, False, False, Enu_TypeResultats.Aucun, -1, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, False, -1, MyPosX, YPen, 1.0F)

                Case "HSPECTRUM"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawHSpectre(MyBatiment.Seisme, MyWidth, MyHaut, MyGr, MyPosX, YPen)

                Case "VSPECTRUM"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    DrawVSpectre(MyBatiment.Seisme, MyWidth, MyHaut, MyGr, MyPosX, YPen)

                Case "MODE"
                    MyWidth = CSng(DecoupeChx(3)) * sWi / 100
                    MyHaut = CInt(DecoupeChx(4)) * PoliceEnTete.GetHeight * 1.2

                    MyPosX = (sWi - MyWidth) / 2

                    ' Fields 6, 7 and 8 are the frame index, the combination number and the mode
                    ' number.
                    Dim NumPortique As Integer = CInt(DecoupeChx(6))
                    Dim NumCombi As Integer = CInt(DecoupeChx(7))
                    Dim NumMode As Integer = CInt(DecoupeChx(8))

                    DrawCoupeTransversale(MyBatiment, MyGr, MyWidth, MyHaut, MyBatiment.Portiques(NumPortique), -1, False, False, Enu_FenetreActuelle.Principale, True, Enu_ElementsSelectionnes.Indetermine, -1, Enu_Jarrets.Indetermine, False, False, Enu_AppuisEtAssemblages.Indetermine, False, False, 0.0, False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.AnalyseModale, NumCombi, Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, False, False, Enu_TypeCombinaison.None, 0, True, NumMode, MyPosX, YPen, 1.0F)
                Case Else

            End Select
        End If

        If NCp > 4 Then
            ' When field 5 is present it must have at least 4 characters. CADR draws a frame
            ' around the element's area.
            If DecoupeChx(5).ToUpper.Substring(0, 4) = "CADR" Then
                MyGr.DrawRectangle(Pens.Black, MyPosX, YPen, MyWidth, MyHaut)
            End If
        End If

        YPen += MyHaut
    End Sub
    ''' <summary>
    ''' Graphic table, with ChainePos as its left edge in percent of sWi. In each \LTAB row, field 2
    ''' is the cell count and field 3 the row height in current-font heights (1.5 with a 14-unit
    ''' font gives 21). Field 5 is the width used for the row fill and for the borders listed from
    ''' field 6 (FOND, BSUP, BINF). The next NCellule lines are the cells. Reading stops at a line
    ''' starting with \ETA, which must exist, and each line before it must be at least 4 characters
    ''' long after trimming.
    ''' </summary>
    Private Sub DrawTableau(ByVal ChainePos As String, ByRef MyGr As Graphics, ByVal sWi As Single)
        ' DrawTableau permet le dessin d'un tableau dans le rapport 
        ' 16/01/2018
        '/////////////////////DEBUT DECLARATIONS/////////////////////

        Dim iCellule As Integer                       ' Etiquette des colonnes du tableau
        Dim ip As Integer
        Dim hLigneTab As Single                       ' Hauteur de la ligne

        ' Calcul des attributs de base
        Dim XP As Single = CInt(ChainePos) * sWi / 100          ' Postion de depart du tableau

        ' On avance jusqu'a la 1 ere balise \LTAB => On boucle sur les x colonnes 
        Dim Continu As Boolean = True
        Dim DecoupeChxTableau() As String = {}        ' Vecteur source
        While (Continu)

            iLigne += 1

            Continu = (MyPages(iPageEnCours)(iLigne).Trim.ToUpper.Substring(0, 4) <> "\ETA")

            If (Continu) Then
                ' Each row starts again at the table's left edge; DrawCellule moves XPen across
                ' the cells.
                XPen = XP
                ' Contenu de la colonne sous la forme "\LTAB:<NCellule>:<contenu : NDC commence par KX A1"
                DecomposeLine(MyPages(iPageEnCours)(iLigne).Trim.ToUpper, SEPARATEURS_2, DecoupeChxTableau, ip)
                If (ip > 0) Then ' si une etiquette de colonne existe
                    If (DecoupeChxTableau(1).Substring(0, 4) = "LTAB") Then
                        Dim ncellule As Integer = CInt(DecoupeChxTableau(2))
                        hLigneTab = CSng(TraiteReal(DecoupeChxTableau(3))) * (PoliceEnCours.GetHeight)

                        ' A partir d'une largeur de cellule , on peut déterminer un remplissage
                        If (ip > 3) Then
                            Dim largeurCellule As Single = kECH * CInt(DecoupeChxTableau(5)) * sWi / 100
                            For jCellule As Integer = 6 To ip
                                Select Case DecoupeChxTableau(jCellule).ToUpper.Substring(0, 4)
                                    Case "FOND"
                                        Using BrshFond As New SolidBrush(ColorCellFond)
                                            MyGr.FillRectangle(BrshFond, XP, YPen, largeurCellule, hLigneTab)
                                        End Using
                                    Case "BSUP"
                                        MyGr.DrawLine(Pens.Black, XP, YPen, XP + largeurCellule, YPen)
                                    Case "BINF"
                                        MyGr.DrawLine(Pens.Black, XP, YPen + hLigneTab, XP + largeurCellule, YPen + hLigneTab)
                                End Select
                            Next
                        End If
                        For iCellule = 1 To ncellule

                            iLigne += 1
                            ' Dessine le contenu de la cellule courante
                            DrawCellule(MyGr, kECH * sWi, hLigneTab)

                        Next iCellule
                        ' The row height is added once, after all of the row's cells.
                        YPen += hLigneTab

                    End If
                End If
            End If
        End While
        '/////////////////////FIN FONCTION/////////////////////'

    End Sub
    ''' <summary>
    ''' sWi arrives already multiplied by kECH. Field 2 is the cell width in percent and field 3
    ''' holds the border flags: 8 bottom, 4 right, 2 top, 1 left. So 5 draws both sides and 15 a
    ''' full box. A CELF line is filled in grey first. A line with fewer than 4 fields draws nothing
    ''' and does not move XPen.
    ''' </summary>
    Private Sub DrawCellule(ByRef MyGr As Graphics, ByVal sWi As Single, ByVal hLigneCellule As Single)
        ' DrawCellule permet le rendu d'une cellule de tableau 
        ' 16/01/2018

        '/////////////////////DEBUT FONCTION/////////////////////'

        Dim [cStr] As String                            ' Chaine du texte a ecrire
        Dim DecoupeChx() As String = {}               ' Vecteur source
        Dim Drape, ip As Integer                      ' Nbre d'attributs
        Dim XP As Single                              ' Largeur cellule

        DecomposeLine(MyPages(iPageEnCours)(iLigne).Trim, SEPARATEURS_2, DecoupeChx, ip)
        ' On valide le contenu pour éviter les effets de bord liés à une cellule non renseignée
        If (ip >= 4) Then
            ' Analyse de la largeur
            XP = Val(DecoupeChx(2)) * sWi / 100

            If DecoupeChx(1).ToUpper = "CELF" Then
                ' couleur de ligne
                Using BrshFond As New SolidBrush(ColorCellFond)
                    MyGr.FillRectangle(BrshFond, XPen, YPen, XP, hLigneCellule)
                End Using
            End If

            ' Attributs graphiques de la cellule
            Drape = DecoupeChx(3)

            If Drape >= 8 Then
                MyGr.DrawLine(Pens.Black, XPen, YPen + hLigneCellule, XPen + XP, YPen + hLigneCellule)
                Drape -= 8
            End If

            If Drape >= 4 Then
                MyGr.DrawLine(Pens.Black, XPen + XP, YPen + hLigneCellule, XPen + XP, YPen)
                Drape -= 4
            End If
            If Drape >= 2 Then
                MyGr.DrawLine(Pens.Black, XPen, YPen, XPen + XP, YPen)
                Drape -= 2
            End If
            If Drape >= 1 Then
                MyGr.DrawLine(Pens.Black, XPen, YPen, XPen, YPen + hLigneCellule)
            End If

            ' Contenu de la cellule à ecrire 
            ' possibilité d'une marge interne
            ' 2 lignes de texte dans la cellule maximum
            If (ip > 4) Then
                Dim Pos As Integer = MyPages(iPageEnCours)(iLigne).Trim.IndexOf(":")
                [cStr] = MyPages(iPageEnCours)(iLigne).Trim.Substring(Pos + 1).Trim

                ' Measured with the same tag rules as EcrireCellule, so the alignment matches what
                ' is drawn.
                Dim hLong As Single = LongueurCellule(MyGr, [cStr])
                Dim H As Single = MyGr.MeasureString("X", PoliceEnCours).Height
                ' Right alignment keeps a quarter of a character height as padding and left
                ' alignment half of one. Text is centred vertically in the row.
                Dim x, y As Single
                ' Gestion des marges interne
                Select Case DecoupeChx(4)
                    Case ClePos(PositionTexteInCell.Centre) ' centré ds cellule
                        x = XPen + (XP - hLong) / 2
                        y = YPen + (hLigneCellule - H) / 2
                    Case ClePos(PositionTexteInCell.Droite) ' droite ds cellule
                        x = XPen + XP - hLong - H / 4
                        y = YPen + (hLigneCellule - H) / 2
                    Case ClePos(PositionTexteInCell.Gauche) ' gauche ds cellule
                        x = XPen + H / 2
                        y = YPen + (hLigneCellule - H) / 2
                End Select

                EcrireCellule(MyGr, [cStr], x, y)
            End If

            XPen += XP
        End If


        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    ''' <summary>
    ''' Draws cell text whose tags are a backslash plus one letter; unknown letters are skipped. A
    ''' backslash must be followed by a letter, or the read goes past the end and throws. The style
    ''' flags are fields, so a style set inside a cell is still in force after it.
    ''' </summary>
    Private Sub EcrireCellule(ByVal MyGr As Graphics, ByVal Chaine As String, ByVal xPos As Single, ByVal yPos As Single)
        '
        '///////////////////////// Debut des DECLARATIONS /////////////////////////'
        Dim pAntiSlash As Integer
        Dim cInstruct As String

        '///////////////////////// Debut des Fonctions ////////////////////////////'

        pAntiSlash = Chaine.IndexOf(AntiSlash)

        If (pAntiSlash = -1) Then
            ' Pas de caractère spécial 
            GetMyPolice()

            MyGr.DrawString(Chaine, PoliceEnCours, Brushes.Black, xPos, yPos + YDecal)

        Else
            ' Au moins, un caractère dans la ligne, extraction de la partie avant le "\"

            If (pAntiSlash > 0) Then
                GetMyPolice()

                Dim TextSupp As String = Chaine.Substring(0, pAntiSlash)

                MyGr.DrawString(TextSupp, PoliceEnCours, Brushes.Black, xPos, yPos + YDecal)
                ' Each segment moves x by its width less one space.
                xPos += MyGr.MeasureString(TextSupp, PoliceEnCours).Width - MyGr.MeasureString(" ", PoliceEnCours).Width
            End If

            cInstruct = Chaine.Substring(pAntiSlash + 1, 1)

            Select Case cInstruct
                Case "G"                                           ' mode Bold
                    lGras = True
                Case "g"
                    lGras = False
                Case "I"                                           ' mode Italic
                    lItalic = True
                Case "i"
                    lItalic = False
                Case "S"                                           ' mode symbol on
                    lSymbol = True
                Case "s"
                    lSymbol = False
                Case "="
                    StatutPolice = Enu_StatutPolice.Normal
                Case "+"
                    StatutPolice = Enu_StatutPolice.Exposant
                Case "-"
                    StatutPolice = Enu_StatutPolice.Indice
                Case "N", "n"
                    lSymbol = False                                ' mode symbol off
                    lGras = False
                    lItalic = False

            End Select

            EcrireCellule(MyGr, Chaine.Substring(pAntiSlash + 2), xPos, yPos)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors EcrireCellule but sums widths instead of drawing. The result is an Integer, so each
    ''' segment width is rounded as it is added.
    ''' </summary>
    Private Function LongueurCellule(ByVal MyGr As Graphics, ByVal Chaine As String) As Integer
        '
        '///////////////////////// Debut des DECLARATIONS /////////////////////////'
        Dim pAntiSlash As Integer
        Dim cInstruct As String
        Dim Resultat As Integer = 0
        '///////////////////////// Debut des Fonctions ////////////////////////////'

        pAntiSlash = Chaine.IndexOf(AntiSlash)

        If (pAntiSlash = -1) Then
            ' Pas de caractère spécial 
            GetMyPolice()
            Resultat = MyGr.MeasureString(Chaine, PoliceEnCours).Width
        Else
            ' Au moins, un caractère dans la ligne, extraction de la partie avant le "\"

            If (pAntiSlash > 0) Then
                GetMyPolice()

                Dim TextSupp As String = Chaine.Substring(0, pAntiSlash)

                Resultat += MyGr.MeasureString(TextSupp, PoliceEnCours).Width - MyGr.MeasureString(" ", PoliceEnCours).Width
            End If

            cInstruct = Chaine.Substring(pAntiSlash + 1, 1)

            Select Case cInstruct
                Case "G"                                           ' mode Bold
                    lGras = True
                Case "g"
                    lGras = False
                Case "I"                                           ' mode Italic
                    lItalic = True
                Case "i"
                    lItalic = False
                Case "S"                                           ' mode symbol on
                    lSymbol = True
                Case "s"
                    lSymbol = False
                Case "="
                    StatutPolice = Enu_StatutPolice.Normal
                Case "+"
                    StatutPolice = Enu_StatutPolice.Exposant
                Case "-"
                    StatutPolice = Enu_StatutPolice.Indice
                Case "N", "n"
                    lSymbol = False                                ' mode symbol off
                    lGras = False
                    lItalic = False

            End Select

            Resultat += LongueurCellule(MyGr, Chaine.Substring(pAntiSlash + 2))
        End If

        Return Resultat
    End Function
    ''' <summary>
    ''' Draws one tagged line at XPen, YPen. Text before the first backslash is drawn, and XPen
    ''' moves by its typographic width so the next piece follows without the usual padding. The tag
    ''' is then applied and the rest is drawn by a recursive call. Style flags are fields and stay
    ''' in force on later lines until a tag changes them.
    ''' </summary>
    Private Sub DrawLigne(ByRef Ligne As String, _
                          ByRef MyGr As Graphics, _
                          ByRef MyBrush As Brush, _
                          ByVal lImprimante As Boolean, _
                          ByVal sWi As Single, _
                          ByVal sHI As Single)

        ' DrawLigne permet le dessin d'une ligne 
        '16/01/2018

        '/////////////////////DEBUT DECLARATIONS/////////////////////

        Dim cInstruct As String                     ' Drape de la ligne
        Dim pAntiSlash As Integer
        Dim iDrape As Integer
        Dim h As Integer = Ligne.Length
        Dim lDraw As Boolean

        '/////////////////////DEBUT FONCTION/////////////////////'

        HLigne = 0.0

        pAntiSlash = Ligne.IndexOf(AntiSlash)

        If (pAntiSlash = -1) Then
            ' Pas de caractère spécial 
            GetMyPolice()

            MyGr.DrawString(Ligne, PoliceEnCours, MyBrush, XPen, YPen + YDecal)
        Else
            ' Au moins, un caractère dans la ligne, extraction de la partie avant le "\"

            If (pAntiSlash > 0) Then
                GetMyPolice()

                Dim TextSupp As String = Ligne.Substring(0, pAntiSlash)

                MyGr.DrawString(TextSupp, PoliceEnCours, MyBrush, XPen, YPen + YDecal)
                XPen += MyGr.MeasureString(TextSupp, PoliceEnCours, New PointF(0, 0), StringFormat.GenericTypographic).Width
            End If

            cInstruct = Ligne.Substring(pAntiSlash + 1, Math.Min(3, h - pAntiSlash - 1)).ToUpper

            Select Case cInstruct
                Case "NOS"                                           ' ecriture qui suit directement la dernière ecriture dans la continuité de la derniere ligne
                    lRetourCharriot = False
                    lDraw = True
                    iDrape = 3
                Case "TAB"                                            ' dessin d'un tableau
                    lDraw = False
                    iDrape = 3
                    ' The table's x position is the last word of the trimmed line, in percent of
                    ' the width.
                    DrawTableau(Ligne.Trim.Substring(Ligne.Trim.LastIndexOf(" ") + 1), MyGr, sWi)
                Case "SOM"                                           ' dessin d'un sommaire
                    lDraw = True
                    iDrape = 3
                Case "ETA"
                    lDraw = False
                    iDrape = 3
                Case "LUW"                                           ' Lecture de balise non ecrites
                    lDraw = False
                    iDrape = 3
                Case "BAL"                                           ' Balise courante
                    lDraw = False
                    YBalise = YPen
                Case "RBA"                                           ' Balise courante
                    lDraw = False
                    YPen = YBalise
                Case "IMG"                                           ' impression d'une image
                    lDraw = False
                    ' Substring(4) skips the first four characters of the whole line, so \IMG is
                    ' expected at the start of it.
                    DrawDessin(MyGr, Ligne.Substring(4), sWi, sHI)
                Case "IMF"                                           ' impression d'une image en float
                    lDraw = False
                    ' A floating picture is drawn from the position saved by \BAL. The cursor then
                    ' goes to the lower of where it was and the picture bottom plus HLigne.
                    ' Example: \BAL at 100, cursor at 250, picture 120 high: the picture ends at
                    ' 220, so the cursor stays at 250. HLigne is cleared so DrawPage does not add
                    ' it again.
                    Dim WorkPos As Single = YPen
                    YPen = YBalise

                    DrawDessin(MyGr, Ligne.Substring(4), sWi, sHI)
                    YPen = Math.Max(WorkPos, YPen + HLigne)
                    HLigne = 0.0

                ' lDraw keeps its default False here, so the text after the tag is not drawn a
                ' second time.
                Case "TEX"
                    DrawTexteJuridique(Ligne.Substring(pAntiSlash + 4), MyGr, sWi, sHI)
                Case "TI0", "TI1"                                    ' Gestion des titres de document
                    lDraw = False

                    DrawTitreDoc(Ligne.Substring(pAntiSlash + 4), MyGr, CInt(cInstruct.Substring(2)), sWi)
                Case "W01", "W02", "W03"                             ' ecriture en Bold italic souligne ( W rolla book en College bleu + )
                    lDraw = False
                    DrawTitre(Ligne.Substring(pAntiSlash + 4), MyGr, CInt(cInstruct.Substring(1)), sWi)

                Case "TW1", "TW2", "TW3"
                    ' ecriture relative au tableau uniquement en colonne 1 2 ou 3
                    ' Gestion de la marge
                    XPen = (PosTitre(CInt(cInstruct.Substring(2)) - 1) + 5) / 100 * sWi

                    ' Position x
                    lDraw = True                                         ' Ecriture normale
                    iDrape = 3                                           ' Présence de 3 caractères qui définissent la position x
                Case Else                                            ' Ecriture normale
                    cInstruct = Ligne.Substring(pAntiSlash + 1, 1)
                    lDraw = True
                    iDrape = 1
                    Select Case cInstruct
                        Case "U"                                           ' mode Souligne actif
                            lSouligne = True
                        Case "u"
                            lSouligne = False
                        Case "G"                                           ' mode Bold
                            lGras = True
                        Case "g"
                            lGras = False
                        Case "I"                                           ' mode Italic
                            lItalic = True
                        Case "i"
                            lItalic = False
                        Case "S"                                           ' mode symbol on
                            lSymbol = True
                        Case "s"
                            lSymbol = False
                        Case "="
                            StatutPolice = Enu_StatutPolice.Normal
                        Case "+"
                            StatutPolice = Enu_StatutPolice.Exposant
                        Case "-"
                            StatutPolice = Enu_StatutPolice.Indice
                        ' \N resets symbol, bold and italic only; underline and sub/superscript
                        ' stay as they are.
                        Case "N", "n"
                            lSymbol = False                                ' mode symbol off
                            lGras = False
                            lItalic = False
                        Case "T"                                           ' Tabulation
                            lDraw = True
                            iDrape = 3
                            ' \Tnn gives a column in percent, read from two digits. \T20 on a
                            ' width of 800 gives (20 - 1) / 100 × 800 = 152. XPen only moves right
                            ' here.
                            XPen = Math.Max(XPen, (CInt(Ligne.Substring(pAntiSlash + 2, 2)) - 1) / 100 * sWi)
                        Case "C"                                           ' Changement de couleur 

                        Case "L"                                           ' Ecriture d'une legende

                            lDraw = False
                            ' \Lnn gives a two-digit centre position, and the legend text starts
                            ' at the fourth character after the backslash.
                            DrawLegende(Ligne.Substring(pAntiSlash + 4), MyGr, CInt(Ligne.Substring(pAntiSlash + 2, 2)), sWi, MyBrush)

                    End Select


            End Select
            If lDraw Then
                DrawLigne(Ligne.Substring(pAntiSlash + 1 + iDrape), MyGr, MyBrush, lImprimante, sWi, sHI)
            End If
        End If


        '/////////////////////FIN FONCTION/////////////////////'
    End Sub
    Private Sub DrawAxeEtiq(ByRef MyGr As Graphics, ByRef LLeft As Single, ByVal LTop As Single)
        ' Dessin des étiquettes des axes et des axes 
        ' force de réaliser l'action en bas à gauche du cadre réalisé 
        MyGr.DrawLine(Pens.DarkOrange, LLeft, LTop + 10, LLeft, LTop + 20)
    End Sub
    ''' <summary>
    ''' Lists the \W0n titles of the report with their level and 0-based page index. The arrays are
    ''' resized only when a title is found, so with no titles they are left as passed and nbTitres
    ''' is 0.
    ''' </summary>
    Public Sub GetTitles(ByRef Titres() As String, _
                         ByRef NiveauTitre() As Integer, _
                         ByRef PageTitre() As Integer, _
                         ByRef nbTitres As Integer)

        '///////////////////////////////////////////////////////////////////////////////////

        ' GetTitles retourne pour un rapport donnée la liste des titres triés par nieau titre de page

        '///////////////////////////////////////////////////////////////////////////////////

        Dim i As Integer
        Dim iPage As Integer
        Dim nLines As Integer
        Dim iTitre As Integer

        nbTitres = 0
        ' The progress bar is used only with more than one page, which also keeps the nbPages - 1
        ' divisor above zero. Page index 2 of 5 shows 50 %.
        If nbPages > 1 Then
            OpenProgressbarNDC(InfoPORTAL.Titre)
        End If
        For iPage = 0 To nbPages - 1

            If nbPages > 1 Then
                UpdateProgressBarNDC("Page " & iPage + 1 & "/" & nbPages, CInt((iPage / CDbl(nbPages - 1)) * 100))
            End If
            nLines = MyPages.Item(iPage).Count
            For i = 0 To nLines - 1

                If MyPages.Item(iPage)(i).Length > 4 Then
                    iTitre = IsTitle(MyPages.Item(iPage)(i))
                    If iTitre <> -1 Then
                        nbTitres += 1
                        If nbTitres = 1 Then
                            ReDim Titres(0 To nbTitres - 1)
                            ReDim NiveauTitre(0 To nbTitres - 1)
                            ReDim PageTitre(0 To nbTitres - 1)
                        Else
                            ReDim Preserve Titres(0 To nbTitres - 1)
                            ReDim Preserve NiveauTitre(0 To nbTitres - 1)
                            ReDim Preserve PageTitre(0 To nbTitres - 1)
                        End If
                        ' For "\W02Loads", IsTitle gives 4, so the title is "Loads" and the level
                        ' is the digit just before it, 2.
                        Titres(nbTitres - 1) = MyPages.Item(iPage)(i).Trim.Substring(iTitre)
                        NiveauTitre(nbTitres - 1) = Val(MyPages.Item(iPage)(i).Trim.Substring(iTitre - 1, 1))
                        PageTitre(nbTitres - 1) = iPage
                    End If

                    If (MyPages.Item(iPage)(i).Trim.StartsWith("\W0", StringComparison.Ordinal)) Then
                        ' Gestion de la numerotation

                    End If
                End If
            Next i
        Next iPage
        If nbPages > 1 Then

            CloseProgressbarNDC()
        End If
    End Sub
    ''' <summary>
    ''' Returns where the title text starts in the trimmed line: 4 for \W0n, 8 for \NOS\W0n, -1
    ''' otherwise.
    ''' </summary>
    Private Function IsTitle(ByVal Ligne) As Integer
        ' Renvoie la position du texte qui suit la chaine "\W0" (niveau entre 1 et 3)
        ' Renvoie -1 si le Titre n'est pas trouvé
        Dim i As Integer

        i = -1
        If CStr(Ligne).Trim.StartsWith("\W0", StringComparison.Ordinal) Then i = 4
        If CStr(Ligne).Length >= 7 Then
            If CStr(Ligne).Trim.StartsWith("\NOS\W0", StringComparison.Ordinal) Then i = 8
        End If

        Return i
    End Function

    ''' <summary>
    ''' Level 1 gives ChiffresRomains(IndTitre(0)). Level 2 gives the level-1 numbering, a dot and
    ''' IndTitre(1): IndTitre(0) = 3 and IndTitre(1) = 2 give ChiffresRomains(3) &amp; ".2". A level
    ''' whose lNumTitre flag is False gives an empty string, and level 3 is off by default.
    ''' </summary>
    Public Function GetNumerotationTitre(ByVal Niveau As Integer) As String
        GetNumerotationTitre = String.Empty

        If lNumTitre(Niveau - 1) = True Then
            For Cpt As Integer = 1 To Niveau - 1
                Select Case Cpt
                    Case 1
                        GetNumerotationTitre = GetNumerotationTitre(Cpt)
                    Case Else
                        GetNumerotationTitre = GetNumerotationTitre(Cpt)
                End Select
            Next
            Select Case Niveau
                Case 1
                    GetNumerotationTitre = ChiffresRomains(IndTitre(0))

                Case Else
                    GetNumerotationTitre = GetNumerotationTitre & "." & IndTitre(Niveau - 1)
            End Select

        End If

    End Function

End Class
