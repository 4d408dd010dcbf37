' Writes the building-parameters section of the calculation note by appending text, images and a
' table in sequence to the note that the Add/Saute helpers build. Labels start as English defaults
' and are then replaced by entries read from the "#NDCBUILDING" block of the language file chosen
' from Langue. The data comes from MyBatiment: its dimensions, parapet, roof and cladding values,
' and each portal frame's continuity factor. Page breaks depend on MyNote.nbLignes against a
' 56-line limit. Each call appends at the current position, so the order of the calls below is the
' order of the printed note.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Module Mod_NoteCalcul

#Region "Paramètres et Caractéristiques Globales"

    'Rédaction paragraphe A : Paramètres du bâtiment
    '-----------------------------------------------
    Private Sub EditeParametresBatiment(ByVal iPortique As Integer, ByVal Langue As String)
        ' Starting at -1 lets each "index += 1" land on the next free slot, so the first label
        ' goes to 0.
        Dim index As Integer = -1
        Dim TextesNdC() As String

        ' The array grows one slot per label and ends with 24 entries, 0 to 23, matching the
        ' numbers in the trailing comments.
        index += 1 : ReDim TextesNdC(index)
        TextesNdC(index) = "PARAMETERS" : '0

        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Type of dimensions" : '1
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Architect" : '2
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Engineer" : '3

        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Length" : '4
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Width" : '5
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Columns height" : '6
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Parapets" : '7
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Yes" : '8
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "No" : '9
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Roof" : '10
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Thickness" : '11
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Surfacic mass" : '12
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Gable cladding" : '13
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Longpan cladding" : '14
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Number of spans" : '15
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Number of portal frames" : '16
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Building in 3D" : '17
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Plan of the representative portal frame" : '18
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Portal frames position" : '19
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Factor of loads continuity" : '20
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Portal frame" : '21

        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Version of the profiles database" : '22
        index += 1 : ReDim Preserve TextesNdC(index)
        TextesNdC(index) = "Version of the steels database" : '23

        'Passage par variable PortalLng
        Dim filelng As String = Mod_Outils.GetNoteLNGFromLangue(Langue)
        ' The language file comes from Langue and only its "#NDCBUILDING" section is read into
        ' Bloc, which the lookups below use.
        Dim PortalLng As New cls_LinesOfFile(filelng, "#NDCBUILDING")
        PortalLng.CreationBloc(Bloc)
        ' If a key lookup throws, the entries assigned before it keep the translated text and all
        ' later ones keep the English defaults. The note is still written, possibly in mixed
        ' languages, after the error message.
        Try
            ' The section title is upper-cased, whatever case the language file uses.
            TextesNdC(0) = Bloc("PARAMETERS").ToUpper() : '0
            TextesNdC(1) = Bloc("TYPEDIM") : '1
            TextesNdC(2) = Bloc("ARCHITECT") : '2
            TextesNdC(3) = Bloc("ENGINEER") : '3
            TextesNdC(4) = Bloc("LENGTH") : '4
            TextesNdC(5) = Bloc("WIDTH") : '5
            TextesNdC(6) = Bloc("HCOLUMNS") : '6
            TextesNdC(7) = Bloc("PARAPETS") : '7
            TextesNdC(8) = Bloc("YES") : '8
            TextesNdC(9) = Bloc("NO") : '9
            TextesNdC(10) = Bloc("ROOF") : '10
            TextesNdC(11) = Bloc("THICKNESS") : '11
            TextesNdC(12) = Bloc("SURFACICMASS") : '12
            TextesNdC(13) = Bloc("GABLECLADDINGS") : '13
            TextesNdC(14) = Bloc("LONGPANCLADDINGS") : '14
            TextesNdC(15) = Bloc("NBSPANS") : '15
            TextesNdC(16) = Bloc("NBFRAMES") : '16
            TextesNdC(17) = Bloc("BUILDING3D") : '17
            TextesNdC(18) = Bloc("PLAN") : '18
            TextesNdC(19) = Bloc("POSITION") : '19
            TextesNdC(20) = Bloc("CONTINUITY") : '20
            TextesNdC(21) = Bloc("FRAME") : '21
            TextesNdC(22) = Bloc("VERSIONPRO") : '22
            TextesNdC(23) = Bloc("VERSIONSTE") : '23
        Catch ex As Exception
            MsgBox("Error in reading the language file " & filelng, MsgBoxStyle.Critical)
        End Try

        ' The section always starts on a new page with a level-1 title.
        SautePageNdC()
        AddTitreNdC(1, TextesNdC(0))
        SauteLigneNdC()

        'schéma en 3D de la structure
        AddImageNdC("BUILDING", 80, 25, True, TextesNdC(17), "")
        SauteLigneNdC()

        'type de structure
        If MyBatiment.TypeDeDimensions = enu_TypeOfDimensions.Architect Then
            ' The \T50 code separates label and value so every value lines up in one column. Any
            ' dimension type other than Architect prints the Engineer label.
            AddLigneNDC(TABW2 & TextesNdC(1) & " :\T50" & TextesNdC(2))
        Else
            AddLigneNDC(TABW2 & TextesNdC(1) & " :\T50" & TextesNdC(3))
        End If
        SauteLigneNdC()

        ' i is used only by the width-summing loop of the table further down.
        Dim i As Integer

        'longueur du bâtiment
        AddLigneNDC(TABW2 & TextesNdC(4) & " :\T50" & GetStringWithUnit(MyBatiment.Longueur, enu_TypeVariable.SansDimension, False) & " m")
        SauteLigneNdC()

        'nombre de portiques
        AddLigneNDC(TABW2 & TextesNdC(16) & " :\T50" & MyBatiment.nbPortiques)
        SauteLigneNdC()

        'largeur du bâtiment
        AddLigneNDC(TABW2 & TextesNdC(5) & " :\T50" & GetStringWithUnit(MyBatiment.Largeur, enu_TypeVariable.SansDimension, False) & " m")
        SauteLigneNdC()

        'nombre de travées
        AddLigneNDC(TABW2 & TextesNdC(15) & " :\T50" & MyBatiment.nbTravees)
        SauteLigneNdC()

        'hauteur des chandeliers
        AddLigneNDC(TABW2 & TextesNdC(6) & " :\T50" & GetStringWithUnit(MyBatiment.HPoteaux, enu_TypeVariable.SansDimension, False) & " m")
        SauteLigneNdC()

        'parapets
        If MyBatiment.lAcrotere = True Then
            ' The parapet height is printed only when lAcrotere is set; otherwise only the "No"
            ' label appears.
            AddLigneNDC(TABW2 & TextesNdC(7) & " :\T50" & TextesNdC(8) & " (h = " & GetStringWithUnit(MyBatiment.HAcrotere, enu_TypeVariable.SansDimension, False) & " m)")
        Else
            AddLigneNDC(TABW2 & TextesNdC(7) & " :\T50" & TextesNdC(9))
        End If
        SauteLigneNdC()

        'toiture
        AddLigneNDC(TABW2 & TextesNdC(10) & " :")
        'épaisseur
        AddLigneNDC(TABW3 & TextesNdC(11) & " :\T50" & GetStringWithUnit(MyBatiment.EpToiture, enu_TypeVariable.SansDimension, False) & " m")
        'masse surfacique
        AddLigneNDC(TABW3 & TextesNdC(12) & " :\T50" & GetStringWithUnit(MyBatiment.MSurfToiture, enu_TypeVariable.SansDimension, False) & " kg/m\+2\=")
        SauteLigneNdC()

        'bardage pignons
        AddLigneNDC(TABW2 & TextesNdC(13) & " :")
        ' Gable cladding lists only thickness, while the longpan cladding below also lists
        ' surfacic mass.
        AddLigneNDC(TABW3 & TextesNdC(11) & " :\T50" & GetStringWithUnit(MyBatiment.EpPignon, enu_TypeVariable.SansDimension, False) & " m")
        SauteLigneNdC()

        'bardage lonpans
        AddLigneNDC(TABW2 & TextesNdC(14) & " :")
        AddLigneNDC(TABW3 & TextesNdC(11) & " :\T50" & GetStringWithUnit(MyBatiment.EpLongpan, enu_TypeVariable.SansDimension, False) & " m")
        AddLigneNDC(TABW3 & TextesNdC(12) & " :\T50" & GetStringWithUnit(MyBatiment.MSurfLongpan, enu_TypeVariable.SansDimension, False) & " kg/m\+2\=")

        'rep vue de myportique palce par défaut
        AddImageNdC("FRAME0", 80, 20, True, TextesNdC(18), CStr(iPortique))

        'schema en élévation des portiques selon la dispo
        AddImageNdC("FRAMEPOS", 80, 20, True, TextesNdC(19), "")

        'Tableau des coefficients  de travaux
        Dim DimCol() As Integer = {0, 20, 30}
        Dim total As Integer = 0
        For i = 1 To DimCol.GetUpperBound(0)
            total += DimCol(i)
        Next
        ' With 56 lines per page, the table starts on a new page when fewer than 5 lines remain.
        ' For example, nbLignes 52 gives 57 > 56, which forces a break so the legend and header
        ' are not stranded.
        If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
        AddLegendeTableau(50, TextesNdC(20) & ".", False)
        ' The offset 50 - CInt(50 / 2) = 25 centres the 50-wide table on position 50.
        AddLigneNDC("\TABLEAU " & 50 - CInt(total / 2))
        InitLigneTableauNdC(2, HLIGNETABLE)
        AddCellFondTableauNdC(DimCol(1), 15, PositionTexteInCell.Centre, TextesNdC(21))
        AddCellFondTableauNdC(DimCol(2), 15, PositionTexteInCell.Centre, TextesNdC(20))
        Dim j As Integer
        ' Each portal frame gets one row, showing its name and its continuity factor without a
        ' unit.
        For j = 0 To MyBatiment.Portiques.Count - 1
            InitLigneTableauNdC(2, HLIGNETABLE)
            AddCellTableauNdC(DimCol(1), 15, PositionTexteInCell.Centre, NomPortique(j))
            AddCellTableauNdC(DimCol(2), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(j).ContinuityFactor, enu_TypeVariable.SansDimension, False))
            ' When the page overflows and rows remain, the table is closed, a new page begins, and
            ' the legend (flagged True) and header row are repeated before the loop continues.
            ' After the last row no break occurs here.
            If MyNote.nbLignes > 56 AndAlso j < MyBatiment.Portiques.Count - 1 Then
                FinTableauNdC()
                SautePageNdC()
                If MyNote.nbLignes + 5 > 56 Then SautePageNdC()
                AddLegendeTableau(50, TextesNdC(20) & ".", True)
                AddLigneNDC("\TABLEAU " & 50 - CInt(total / 2))
                InitLigneTableauNdC(2, HLIGNETABLE)
                AddCellFondTableauNdC(DimCol(1), 7, PositionTexteInCell.Centre, TextesNdC(21))
                AddCellFondTableauNdC(DimCol(2), 7, PositionTexteInCell.Centre, TextesNdC(20))
            End If
        Next
        FinTableauNdC()

        Dim isPlastic As Boolean
        ' Both version records are read from .bdb files in the RepPORTAL.DataBase folder and
        ' stored in OptionsDataBase before they are printed.
        ExtraireVersionFormatBtBase(RepPORTAL.DataBase & "\AM_HRProfiles.bdb", OptionsDataBase.VersionBaseProfiles, isPlastic)
        ExtraireVersionFormatBtBase(RepPORTAL.DataBase & "\" & ROOTFILESTEELS & ".bdb", OptionsDataBase.VersionBaseAciers, isPlastic)
        ' Each version prints as year, a dash, then the index padded to two digits, so index 3
        ' appears as 03.
        AddLigneNDC(TABW2 & TextesNdC(22) & " :\T50" & OptionsDataBase.VersionBaseProfiles.Year & "-" & Format(OptionsDataBase.VersionBaseProfiles.Indice, "00"))
        AddLigneNDC(TABW2 & TextesNdC(23) & " :\T50" & OptionsDataBase.VersionBaseAciers.Year & "-" & Format(OptionsDataBase.VersionBaseAciers.Indice, "00"))
    End Sub

#End Region
End Module
