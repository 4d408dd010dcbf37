' Writes the lateral-restraints section of the calculation note for one frame. It prints localized
' captions and a standing assumption about member ends, then either a table of every intermediate
' restraint or a sentence saying there are none. Text and table cells go through the module's note
' helpers, and the routine reads MyNote.nbLignes to break pages at 56 lines. Element data come
' from MyBatiment.Portiques through DetermineElement, scanned twice: once to find whether and
' where rows exist, once to write them.
Option Strict Off
Option Explicit On
Imports Outils = PortalPlus.Mod_Outils
Imports Outils2D = Cticm_Analys2D_PTP.Cls_Outils
Imports Modal2D = Cticm_Modal2D_NET.Cls_Modal2D
Imports Portique2D = Cticm_Analys2D_PTP.Cls_Portique_Etude
Imports System.Math

Partial Module Mod_NoteCalcul

    ''' <summary>
    ''' iPortique indexes MyBatiment.Portiques; Langue selects both the language file and the
    ''' element names shown in the first column.
    ''' </summary>
    Private Sub EditeMaintiens(ByVal iPortique As Integer, ByVal Langue As String)
        Dim LinesOfFileKeys As cls_LinesOfFile, NoteLangue As String
        Dim izone As Integer, iPos As Integer, iDernier As Integer
        Dim EnConstruction As Boolean, Elem As Cls_Element
        Dim Textes() As String

        ' English defaults indexed 0 to 13; the language-file entries below overwrite them by the
        ' same index.
        ReDim Textes(13)
        Textes(0) = "Lateral restraints"
        Textes(1) = "Intermediate lateral restraints"
        Textes(2) = "Restraint"
        Textes(3) = "Restraint"
        Textes(4) = "All the elements are assumed tobe fully restrained against lateral displacements at both ends"
        Textes(5) = "Position from"
        Textes(6) = "the left end"
        Textes(7) = "Restrained"
        Textes(8) = "superior flange"
        Textes(9) = "inferior flange"
        Textes(10) = "left flange"
        Textes(11) = "right flange"
        Textes(12) = "both flanges"
        Textes(13) = "No intermediate lateral restraint is defined"

        NoteLangue = GetNoteLNGFromLangue(Langue)
        LinesOfFileKeys = New cls_LinesOfFile(NoteLangue, "#NDCRESTRAINTS")
        ' CreationBloc fills the shared Bloc with the entries of the #NDCRESTRAINTS section, and
        ' the keys below are read from it.
        LinesOfFileKeys.CreationBloc(Bloc)
        ' Keys are read in index order, so if one lookup throws, entries already read stay
        ' localized and the rest keep their English default; the note is still written after the
        ' message.
        Try
            Textes.SetValue(Bloc.Item("RESTRAINTS"), 0)
            Textes.SetValue(Bloc.Item("INTERMEDIATERES"), 1)
            Textes.SetValue(Bloc.Item("RESTRAINT"), 2)
            Textes.SetValue(Bloc.Item("INTERMEDIATE"), 3)
            Textes.SetValue(Bloc.Item("DEFAULT"), 4)
            Textes.SetValue(Bloc.Item("POSITION"), 5)
            Textes.SetValue(Bloc.Item("LEFTEND"), 6)
            Textes.SetValue(Bloc.Item("RESTRAINED"), 7)
            Textes.SetValue(Bloc.Item("SUPFLANGE"), 8)
            Textes.SetValue(Bloc.Item("INFFLANGE"), 9)
            Textes.SetValue(Bloc.Item("LEFTFLANGE"), 10)
            Textes.SetValue(Bloc.Item("RIGHTFLANGE"), 11)
            Textes.SetValue(Bloc.Item("BOTHFLANGES"), 12)
            Textes.SetValue(Bloc.Item("ANY"), 13)
        Catch ex As Exception
            MsgBox("Error in reading the language file " & NoteLangue, MsgBoxStyle.Critical)
        End Try

        AddTitreNdC(2, Textes.GetValue(0))
        SauteLigneNdC()

        AddLigneNDC(TABW2 & Textes.GetValue(4))
        SauteLigneNdC()

        ' Column widths keep an unused slot 0 so columns are numbered 1 to 4; Somme is 18+14+18+18
        ' = 68, and the table starts at 50 - CInt(68 / 2) = 16, centring it on 50.
        Dim Largeurs() As Integer
        Largeurs = New Integer() {0, 18, 14, 18, 18}
        Dim Somme As Integer
        Somme = 0
        For j = 1 To Largeurs.GetUpperBound(0)
            Somme = Somme + Largeurs(j)
        Next j

        ' This first pass checks whether any member has an intermediate restraint, and keeps the
        ' last member that has one.
        Elem = Nothing : EnConstruction = False : iDernier = -1
        ' The writing loop uses the same bound from nbElements with MyBatiment.lAcrotere, so both
        ' passes visit the same zones and iDernier matches a zone that will produce rows.
        For izone = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
            MyBatiment.Portiques(iPortique).DetermineElement(izone, Elem, iPos)
            ' Only entries between the first and last index of Maintiens are listed, so a member
            ' needs more than two entries to produce any row.
            If Elem.Maintiens.Count > 2 Then
                EnConstruction = True : iDernier = izone
            End If
        Next izone

        If EnConstruction Then

            ' Reserves room for the caption and the three header rows so that they start on the
            ' same page.
            If MyNote.nbLignes + 5 > 56 Then
                SautePageNdC()
            End If

            AddLegendeTableau(50, Textes.GetValue(1) & ".", False)
            AddLigneNDC("\TABLEAU " & 50 - CInt(Somme / 2))
            ' The header is three rows whose cell codes go 7, 5, 13 from top to bottom, the same
            ' sequence used for the first, middle and last rows of a member below; labels sit in
            ' the middle row and the cm unit in the last.
            InitLigneTableauNdC(4, HLIGNETABLE)
            AddCellFondTableauNdC(Largeurs(1), 7, PositionTexteInCell.Centre, "")
            AddCellFondTableauNdC(Largeurs(2), 7, PositionTexteInCell.Centre, "")
            AddCellFondTableauNdC(Largeurs(3), 7, PositionTexteInCell.Centre, "\G" & Textes.GetValue(5) & "\g")
            AddCellFondTableauNdC(Largeurs(4), 7, PositionTexteInCell.Centre, "")

            InitLigneTableauNdC(4, HLIGNETABLE)
            AddCellFondTableauNdC(Largeurs(1), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(3) & "\g")
            AddCellFondTableauNdC(Largeurs(2), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(2) & "\g")
            AddCellFondTableauNdC(Largeurs(3), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(6) & "\g")
            AddCellFondTableauNdC(Largeurs(4), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(7) & "\g")

            InitLigneTableauNdC(4, HLIGNETABLE)
            AddCellFondTableauNdC(Largeurs(1), 13, PositionTexteInCell.Centre, "")
            AddCellFondTableauNdC(Largeurs(2), 13, PositionTexteInCell.Centre, "")
            AddCellFondTableauNdC(Largeurs(3), 13, PositionTexteInCell.Centre, "\Icm\i")
            AddCellFondTableauNdC(Largeurs(4), 13, PositionTexteInCell.Centre, "")

            For izone = 0 To MyBatiment.Portiques(iPortique).nbElements(MyBatiment.lAcrotere) - 1
                MyBatiment.Portiques(iPortique).DetermineElement(izone, Elem, iPos)
                If Elem.Maintiens.Count > 2 Then
                    ' One table row per listed restraint, numbered from 1 within its member.
                    For ipoint = 1 To Elem.Maintiens.Count - 2

                        InitLigneTableauNdC(4, HLIGNETABLE)
                        ' The member name appears only on its first row; the first-column code is
                        ' 15 when the member has a single row, otherwise 7 on the first, 13 on the
                        ' last and 5 between, while the other columns always use 15.
                        If ipoint = 1 Then
                            If Elem.Maintiens.Count - 2 = 1 Then
                                AddCellTableauNdC(Largeurs(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(izone))
                            Else
                                AddCellTableauNdC(Largeurs(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(izone))
                            End If
                        ElseIf ipoint = Elem.Maintiens.Count - 2 Then
                            AddCellTableauNdC(Largeurs(1), 13, PositionTexteInCell.Centre, "")
                        Else
                            AddCellTableauNdC(Largeurs(1), 5, PositionTexteInCell.Centre, "")
                        End If
                        AddCellTableauNdC(Largeurs(2), 15, PositionTexteInCell.Centre, CStr(ipoint))
                        ' The stored position is multiplied by ALPHACRLIM and printed as a plain
                        ' number under the cm heading.
                        AddCellTableauNdC(Largeurs(3), 15, PositionTexteInCell.Centre, GetStringWithUnit(Elem.Maintiens(ipoint).Position * ALPHACRLIM, enu_TypeVariable.SansDimension, False))
                        ' Only the three types below write a fourth cell; any other type leaves
                        ' the row with three cells.
                        Select Case Elem.Maintiens(ipoint).Type
                            Case enu_TypeMaintien.DeuxSemelles
                                AddCellTableauNdC(Largeurs(4), 15, PositionTexteInCell.Centre, Textes.GetValue(12))
                            Case enu_TypeMaintien.SemelleSup
                                ' The same zone test is used for both flange types: matching zones
                                ' print left or right flange, others superior or inferior. With
                                ' nbTravees = 2, nbPoteauxFaitage = 1 and nbPoutresPlancher = 0,
                                ' zones 0 to 2, zone 7 and zones 9 onward match, while zones 3 to
                                ' 6 and zone 8 do not.
                                If izone <= MyBatiment.nbTravees OrElse (izone > 3 * MyBatiment.nbTravees AndAlso izone < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse izone > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                    AddCellTableauNdC(Largeurs(4), 15, PositionTexteInCell.Centre, Textes.GetValue(10))
                                Else
                                    AddCellTableauNdC(Largeurs(4), 15, PositionTexteInCell.Centre, Textes.GetValue(8))
                                End If
                            Case enu_TypeMaintien.SemelleInf
                                If izone <= MyBatiment.nbTravees OrElse (izone > 3 * MyBatiment.nbTravees AndAlso izone < 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + 1) OrElse izone > 3 * MyBatiment.nbTravees + MyBatiment.Portiques(iPortique).nbPoteauxFaitage + MyBatiment.Portiques(iPortique).nbPoutresPlancher + 1 Then
                                    AddCellTableauNdC(Largeurs(4), 15, PositionTexteInCell.Centre, Textes.GetValue(11))
                                Else
                                    AddCellTableauNdC(Largeurs(4), 15, PositionTexteInCell.Centre, Textes.GetValue(9))
                                End If
                        End Select

                        ' A page break happens only after the last row of a member, when other
                        ' members with rows follow. The table is then closed and reopened with the
                        ' same caption and three header rows, so any header change must be made
                        ' both here and above.
                        If MyNote.nbLignes > 56 AndAlso ipoint = Elem.Maintiens.Count - 2 AndAlso izone < iDernier Then
                            ' The current table is closed before the page break so that the
                            ' continuation starts as a new table.
                            FinTableauNdC()
                            SautePageNdC()

                            If MyNote.nbLignes + 5 > 56 Then
                                SautePageNdC()
                            End If

                            ' The caption is repeated with True as its last argument, unlike the
                            ' False passed for the first caption.
                            AddLegendeTableau(50, Textes.GetValue(1) & ".", True)
                            AddLigneNDC("\TABLEAU " & 50 - CInt(Somme / 2))
                            InitLigneTableauNdC(4, HLIGNETABLE)
                            AddCellFondTableauNdC(Largeurs(1), 7, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(Largeurs(2), 7, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(Largeurs(3), 7, PositionTexteInCell.Centre, "\G" & Textes.GetValue(5) & "\g")
                            AddCellFondTableauNdC(Largeurs(4), 7, PositionTexteInCell.Centre, "")

                            InitLigneTableauNdC(4, HLIGNETABLE)
                            AddCellFondTableauNdC(Largeurs(1), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(3) & "\g")
                            AddCellFondTableauNdC(Largeurs(2), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(2) & "\g")
                            AddCellFondTableauNdC(Largeurs(3), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(6) & "\g")
                            AddCellFondTableauNdC(Largeurs(4), 5, PositionTexteInCell.Centre, "\G" & Textes.GetValue(7) & "\g")

                            InitLigneTableauNdC(4, HLIGNETABLE)
                            AddCellFondTableauNdC(Largeurs(1), 13, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(Largeurs(2), 13, PositionTexteInCell.Centre, "")
                            AddCellFondTableauNdC(Largeurs(3), 13, PositionTexteInCell.Centre, "\Icm\i")
                            AddCellFondTableauNdC(Largeurs(4), 13, PositionTexteInCell.Centre, "")

                        End If
                    Next ipoint
                End If
            Next izone

            ' Closes whichever table is open, the first one or the last continuation.
            FinTableauNdC()
        Else

            ' Written when no member has more than two restraint entries, including when the frame
            ' has no zones.
            AddLigneNDC(TABW2 & Textes.GetValue(13))
            SauteLigneNdC()

        End If

    End Sub


End Module
