' Writes the supports and connections section of the calculation note for one frame, reading from
' the module-level building model (MyBatiment), note state (MyNote), caption block (Bloc), word
' list (Mots) and unit tables. Captions are loaded from the language file's "#NDCSUPPORTS" block,
' with English defaults kept when a key is missing. After the title and the frame image, it builds
' two tables row by row: supports (one row per entry of Poteaux, then ridge posts) and connections
' (three rows per index, then floor beams, ridge posts and optional parapet rows). Whenever
' MyNote.nbLignes passes 56, the open table is closed, a page break is made, and the caption and
' three header rows are re-emitted before rows resume.
Imports Elnevik_Analys2D_PTP
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP

Partial Module Mod_NoteCalcul

#Region "Constantes d'édition"

  ''' <summary>
  ''' Builds the whole section for frame iPortique, reading captions in Langue; the order is title,
  ''' image, supports table, connections table, and each table must be closed by FinTableauNdC
  ''' before the next block is written.
  ''' </summary>
  Private Sub EditeAppuis(ByVal iPortique As Integer, ByVal Langue As String)
    '------------------------------------------------------
    'Rédaction de la section Appuis et Connexions
    '------------------------------------------------------

    ' Variables
    Dim TextesBloc As cls_LinesOfFile
    ' Path of the note language file chosen from Langue by GetNoteLNGFromLangue.
    Dim FileName As String
    ' i is the loop index shared by all loops; NombreChamp is Poteaux.Count - 1; c is the running
    ' label counter for rows appended after the main rows.
    Dim i, NombreChamp, c As Integer

    ' Ten captions indexed 0..9; the English values set below are the fallback if the language
    ' block lacks a key.
    Dim Legende(9) As String 'Légende relative à la section Appuis et Semelles
    '-----------------------------------------

    'FORMULAIRE NOTE DE CALCUL -> Appuis et semelles et Connexions

    'Récupération des informations
    Legende(0) = "Notations of Supports and Connexions"
    ' Indexes 3, 4 and 5 are the state labels reused by both tables for Encastre, Articule and
    ' every other assembly type.
    Legende(1) = "Supports"
    Legende(2) = "Support"
    Legende(3) = "Fixed"
    Legende(4) = "Free"
    Legende(5) = "Spring"
    Legende(6) = "Stiffness"
    Legende(7) = "Connexions"
    Legende(8) = "Connexion"
    Legende(9) = "Support level"

    ' Récupération du nom de la note de calcul à prendre en compte

    FileName = GetNoteLNGFromLangue(Langue)
    ' Reads the "#NDCSUPPORTS" section of the language file; CreationBloc fills the module-level
    ' Bloc that the lookups below index by key.
    TextesBloc = New cls_LinesOfFile(FileName, "#NDCSUPPORTS")
    TextesBloc.CreationBloc(Bloc)
    ' A failing lookup jumps straight to the empty Catch, so that key and every later key keep
    ' their English defaults, while earlier keys keep the file values; no error reaches the
    ' caller.
    Try
      Legende(0) = Bloc("TITLE")
      Legende(1) = Bloc("SUPPORTS")
      Legende(2) = Bloc("SUPPORT")
      Legende(3) = Bloc("FIXED")
      Legende(4) = Bloc("FREE")
      Legende(5) = Bloc("SPRING")
      Legende(6) = Bloc("STIFFNESS")
      Legende(7) = Bloc("CONNEXIONS")
      Legende(8) = Bloc("CONNEXION")
      Legende(9) = Bloc("LEVEL")
    Catch ex As Exception
    End Try

    '---------------------------------------------------------------------------------
    'Ecriture des informations dans la note de calcul
    '

    'APPUIS
    AddTitreNdC(2, Legende(1))
    SauteLigneNdC()
    ' Inserts the "SUPPORTS" picture for this frame, with the frame index passed as text and
    ' Legende(0) as its caption.
    AddImageNdC("SUPPORTS", 80, 20, True, Legende(0), CStr(iPortique))
    SauteLigneNdC()

    ' Index 0 holds width 0 and is skipped by the width sum and by every cell; indexes 1 to 4 are
    ' the four column widths, in note units.
    Dim CellDim(4) As Integer '-> 0 : Traverses
    '-> 1 : Niveau, zPiedPoteau
    '-> 2 : Etat, Raideur
    CellDim(0) = 0
    CellDim(1) = 18
    CellDim(2) = 16
    CellDim(3) = 16
    CellDim(4) = 16

    ' Total table width, used to centre the table on position 50: 18 + 16 + 16 + 16 = 66, so the
    ' table starts at 50 - 33 = 17.
    Dim LargDispo As Integer = 0
    For i = 1 To CellDim.GetUpperBound(0)
      LargDispo += CellDim(i)
    Next

    'Test de saut de page
    If MyNote.nbLignes + 5 > 56 Then
      SautePageNdC()
    End If

    ' The first caption of a table passes False; every repeat after a page break passes True.
    AddLegendeTableau(50, Legende(1) & ".", False)

    ' Opens the table at the computed left offset; every later row call depends on this directive.
    AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))
    ' Three header rows follow: an empty band with background style 7, the column titles in style
    ' 5 wrapped in \G...\g, and the units in style 13 wrapped in \I...\i.
    InitLigneTableauNdC(4, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(4), 7, PositionTexteInCell.Centre, "")
    InitLigneTableauNdC(4, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(2) & "\g")
    ' Mots(6) is the shared word used as the title of the state column in both tables.
    AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
    AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(9) & "\g")
    AddCellFondTableauNdC(CellDim(4), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

    InitLigneTableauNdC(4, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitLongueur(InfoUnit.indUnitLongueur) & "\i")
    ' The stiffness unit is assembled from the current force and length units plus "/rad", so it
    ' follows the user's unit choice.
    AddCellFondTableauNdC(CellDim(4), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i") 'kN.m/rad

    '--------------------------------
    'Ajout des données dans le tableau
    NombreChamp = MyBatiment.Portiques(iPortique).Poteaux.Count - 1
    For i = 0 To NombreChamp

      InitLigneTableauNdC(4, HLIGNETABLE)
      ' Support labels are 1-based: index i is printed as S(i+1).
      AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "S" & i + 1)
      ' Encastre maps to Legende(3), Articule to Legende(4), and any other type to Legende(5).
      Select Case MyBatiment.Portiques(iPortique).AssPiedsPoteaux(i).Type
        Case enu_TypeAssemblage.Encastre
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(3))
        Case enu_TypeAssemblage.Articule
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        Case Else
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(5))
      End Select
      AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).zPiedsPoteaux(i), enu_TypeVariable.Longueur, False))
      ' The stiffness cell is filled only for Ressort assemblies and is otherwise written as an
      ' empty cell, so each row keeps four cells.
      If MyBatiment.Portiques(iPortique).AssPiedsPoteaux(i).Type = enu_TypeAssemblage.Ressort Then
        AddCellTableauNdC(CellDim(4), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).AssPiedsPoteaux(i).Rigidite, enu_TypeVariable.RigiditeRessort, False))
      Else
        AddCellTableauNdC(CellDim(4), 15, PositionTexteInCell.Centre, "")
      End If

      '--------------------------------
      'Test de saut de page
      If MyNote.nbLignes > 56 AndAlso i < NombreChamp Then
        ' Closing the table before the page break and reopening it after keeps the header on the
        ' new page; the block below must stay identical to the first header block, and every copy
        ' has to be edited together.
        FinTableauNdC()
        SautePageNdC()

        'Test de saut de page
        If MyNote.nbLignes + 5 > 56 Then
          SautePageNdC()
        End If

        AddLegendeTableau(50, Legende(1) & ".", True)

        AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))
        InitLigneTableauNdC(4, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(4), 7, PositionTexteInCell.Centre, "")
        InitLigneTableauNdC(4, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(2) & "\g")
        AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(9) & "\g")
        AddCellFondTableauNdC(CellDim(4), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")
        InitLigneTableauNdC(4, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitLongueur(InfoUnit.indUnitLongueur) & "\i")
        AddCellFondTableauNdC(CellDim(4), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i") 'kN.m/rad

      End If

    Next

    '-> poteaux "faitage"
    c = 0
    ' The loop runs one index fewer than the foot loop, over the ElementEnTravee entries 0 to
    ' NombreChamp - 1.
    For i = 0 To NombreChamp - 1

      ' Only indexes marked PoteauFaitage add a row, so c can stay below the loop count.
      If MyBatiment.Portiques(iPortique).ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then

        InitLigneTableauNdC(4, HLIGNETABLE)
        c += 1
        ' The sum is evaluated before concatenation because & binds more loosely than +; with
        ' NombreChamp = 2 the feet are S1..S3 and the first ridge post, with c = 1, is S4.
        AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "S" & NombreChamp + c + 1)
        ' Ridge-post feet are always listed as Free with an empty stiffness cell, and their level
        ' comes from zPiedsPoteauxFaitage rather than zPiedsPoteaux.
        AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).zPiedsPoteauxFaitage(i), enu_TypeVariable.Longueur, False))
        AddCellTableauNdC(CellDim(4), 15, PositionTexteInCell.Centre, "")

        '--------------------------------
        'Test de saut de page
        If MyNote.nbLignes > 56 Then
          FinTableauNdC()
          SautePageNdC()

          'Test de saut de page
          If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
          End If

          AddLegendeTableau(50, Legende(1) & ".", True)

          AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))
          InitLigneTableauNdC(4, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(4), 7, PositionTexteInCell.Centre, "")
          InitLigneTableauNdC(4, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(2) & "\g")
          AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
          AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(9) & "\g")
          AddCellFondTableauNdC(CellDim(4), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")
          InitLigneTableauNdC(4, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitLongueur(InfoUnit.indUnitLongueur) & "\i")
          AddCellFondTableauNdC(CellDim(4), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i") 'kN.m/rad

        End If
      End If
    Next
    ' Ends the supports table; the connections table starts its own layout below.
    FinTableauNdC()

    '----------------------------------------------------------------------------------------------
    'CONNEXIONS

    ReDim CellDim(3) '-> 0 : Traverses
    '-> 1 : Assemblage
    '-> 2 : Raideur
    CellDim(0) = 0
    CellDim(1) = 18
    CellDim(2) = 16
    CellDim(3) = 16

    ' Connection table width is 18 + 16 + 16 = 50, so it starts at 50 - 25 = 25.
    LargDispo = 0
    For i = 1 To CellDim.GetUpperBound(0)
      LargDispo += CellDim(i)
    Next

    '--------------------------------
    'Test de saut de page
    If MyNote.nbLignes + 5 > 56 Then
      SautePageNdC()
    End If

    ' Same keep-together pattern as the supports table, now with the Legende(7) caption.
    AddLegendeTableau(50, Legende(7) & ".", False)

    AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

    InitLigneTableauNdC(3, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

    InitLigneTableauNdC(3, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
    AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
    AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

    InitLigneTableauNdC(3, HLIGNETABLE)
    AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
    AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
    ' Only the stiffness column carries a unit; the connection and state columns have empty unit
    ' cells.
    AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i") 'kN.m/rad

    ' Ajout des données dans le tableau
    For i = 0 To NombreChamp - 1
      InitLigneTableauNdC(3, HLIGNETABLE)
      AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & ((3 * i) + 1))
      ' Type mapping matches the supports table, and the stiffness is shown only for Ressort.
      Select Case MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i).Type
        Case enu_TypeAssemblage.Encastre
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(3))
        Case enu_TypeAssemblage.Articule
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        Case Else
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(5))
      End Select
      If MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i).Type = enu_TypeAssemblage.Ressort Then
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i).Rigidite, enu_TypeVariable.RigiditeRessort, False))
      Else
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")
      End If

      '--------------------------------
      'Test de saut de page
      If MyNote.nbLignes > 56 Then
        FinTableauNdC()
        SautePageNdC()

        'Test de saut de page
        If MyNote.nbLignes + 5 > 56 Then
          SautePageNdC()
        End If

        AddLegendeTableau(50, Legende(7) & ".", True)

        AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
        AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")
      End If

      ' Second row of the triplet, taken from the ridge assembly of index i.
      InitLigneTableauNdC(3, HLIGNETABLE)
      AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & ((3 * i) + 2))
      Select Case MyBatiment.Portiques(iPortique).AssFaitage(i).Type
        Case enu_TypeAssemblage.Encastre
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(3))
        Case enu_TypeAssemblage.Articule
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        Case Else
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(5))
      End Select
      If MyBatiment.Portiques(iPortique).AssFaitage(i).Type = enu_TypeAssemblage.Ressort Then
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).AssFaitage(i).Rigidite, enu_TypeVariable.RigiditeRessort, False))
      Else
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")
      End If

      '--------------------------------
      'Test de saut de page
      If MyNote.nbLignes > 56 Then
        FinTableauNdC()
        SautePageNdC()

        'Test de saut de page
        If MyNote.nbLignes + 5 > 56 Then
          SautePageNdC()
        End If

        AddLegendeTableau(50, Legende(7) & ".", True)

        AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
        AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")

      End If

      ' Third row of the triplet, taken from the odd entry of AssPoutrePoteau.
      InitLigneTableauNdC(3, HLIGNETABLE)
      AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & ((3 * i) + 3))
      Select Case MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i + 1).Type
        Case enu_TypeAssemblage.Encastre
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(3))
        Case enu_TypeAssemblage.Articule
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        Case Else
          AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(5))
      End Select
      If MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i + 1).Type = enu_TypeAssemblage.Ressort Then
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(MyBatiment.Portiques(iPortique).AssPoutrePoteau(2 * i + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False))
      Else
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")
      End If

      '--------------------------------
      'Test de saut de page
      If MyNote.nbLignes > 56 AndAlso i < NombreChamp - 1 Then
        FinTableauNdC()
        SautePageNdC()

        'Test de saut de page
        If MyNote.nbLignes + 5 > 56 Then
          SautePageNdC()
        End If

        AddLegendeTableau(50, Legende(7) & ".", True)

        AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
        AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
        AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
        AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")
      End If
    Next

    '-> poutres "plancher"
    c = 3 * NombreChamp
    For i = 0 To NombreChamp - 1

      ' Each PoutrePlancher entry adds one connection row, always Free with no stiffness.
      If MyBatiment.Portiques(iPortique).ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then

        c += 1

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & c)
        AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")

        '--------------------------------
        'Test de saut de page
        If MyNote.nbLignes > 56 AndAlso i < NombreChamp - 1 Then
          FinTableauNdC()
          SautePageNdC()

          'Test de saut de page
          If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
          End If

          AddLegendeTableau(50, Legende(7) & ".", True)

          AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
          AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
          AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")
        End If
      End If
    Next

    '-> poteaux "faitage"
    For i = 0 To NombreChamp - 1

      If MyBatiment.Portiques(iPortique).ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then

        c += 1

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & c)
        AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(4))
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")

        '--------------------------------
        'Test de saut de page
        If MyNote.nbLignes > 56 AndAlso i < NombreChamp - 1 Then
          FinTableauNdC()
          SautePageNdC()

          'Test de saut de page
          If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
          End If

          AddLegendeTableau(50, Legende(7) & ".", True)

          AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
          AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
          AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")
        End If
      End If
    Next

    ' When lAcrotere is set, two extra rows are added, always Fixed with an empty stiffness cell,
    ' numbered after all earlier connections.
    If MyBatiment.lAcrotere Then
      For i = 0 To 1

        c += 1

        InitLigneTableauNdC(3, HLIGNETABLE)
        AddCellTableauNdC(CellDim(1), 15, PositionTexteInCell.Centre, "C" & c)
        AddCellTableauNdC(CellDim(2), 15, PositionTexteInCell.Centre, Legende(3))
        AddCellTableauNdC(CellDim(3), 15, PositionTexteInCell.Centre, "")

        '--------------------------------
        'Test de saut de page
        If MyNote.nbLignes > 56 AndAlso i < 1 Then
          FinTableauNdC()
          SautePageNdC()

          'Test de saut de page
          If MyNote.nbLignes + 5 > 56 Then
            SautePageNdC()
          End If

          AddLegendeTableau(50, Legende(7) & ".", True)

          AddLigneNDC("\TABLEAU " & CStr(50 - CInt(LargDispo / 2)))

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 7, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 7, PositionTexteInCell.Centre, "")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 5, PositionTexteInCell.Centre, "\G" & Legende(8) & "\g")
          AddCellFondTableauNdC(CellDim(2), 5, PositionTexteInCell.Centre, "\G" & Mots(6) & "\g")
          AddCellFondTableauNdC(CellDim(3), 5, PositionTexteInCell.Centre, "\G" & Legende(6) & "\g")

          InitLigneTableauNdC(3, HLIGNETABLE)
          AddCellFondTableauNdC(CellDim(1), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(2), 13, PositionTexteInCell.Centre, "")
          AddCellFondTableauNdC(CellDim(3), 13, PositionTexteInCell.Centre, "\I" & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad\i")
        End If
      Next
    End If
    ' Closes the connections table, whichever loop wrote the last row.
    FinTableauNdC()

  End Sub

#End Region 'Edition des notes

End Module
