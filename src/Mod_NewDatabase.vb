Imports PortalPlus.Mod_Declarations
Imports PortalPlus.Mod_AccesFichiers
Imports System.Math

Module Mod_NewDatabase

    ''' <summary>
    ''' TOS and TOI are the byte sizes of a Single and a Short in the files and set the width of the
    ''' fixed record fields.
    ''' </summary>
    Private Const TOS As Integer = 4              ' Type Of Steels grade
    Private Const TOL As Integer = 4                ' Type Of languages
    Private Const TOI As Integer = 2                ' Type Of Index
    Private Const KUNITBD As Single = 0.001         ' Set units to N,m (database unit is daN, mm)
    Private Const SIZEVERSION As Integer = 7

    'Grades file contains a list of grades in record (just name)
    'First index CINUG introduced in Frame Prg Version 12 (TN Release 4.3)
    'Second index CVERG introduced for Version 13 (in TN Release 5.1)
    'So control those index  at entrance of file

    Public Sub InitialiseBaseAciers(ByVal NomFichier As String, ByVal nUnit As Integer, ByRef SteelBase As strucBaseAciers)
        Dim ASBListGrade As Integer
        Dim ASBListQualite As Integer
        Dim ASGi As Integer
        Dim Index As Integer
        Dim Epaisseur As Single

        Dim Grade As String = String.Empty
        Dim Qualite As String = String.Empty
        Dim Norm As String = String.Empty
        Dim ibase As Short
        Dim iStandart As Short
        Dim nCg As Short
        Dim nCq As Short
        Dim nCn As Short
        Dim nbQualites As Short
        Dim Plages As New List(Of strucPlage)

        ' Miminalist steel database
        'Reset Dictionnary
        SteelBase.Grades = New Dictionary(Of String, strucGrade)
        SteelBase.Grades.Clear()
        SteelBase.nbAciersBase = 0
        SteelBase.nbSteels = 0
        SteelBase.nbAciersStandard = New Dictionary(Of Short, Integer)
        SteelBase.nbStds = 0
        SteelBase.IndexStd = New List(Of Integer)
        SteelBase.NormeStd = New List(Of String)
        Dim SizeRecord As Integer

        Try
            If System.IO.File.Exists(NomFichier) Then
                ' Liste des nuances d'aciers
                FileOpen(nUnit, NomFichier, OpenMode.Binary)
                ' These are 1-based byte positions, as FileGet expects; the addresses stored in
                ' the file are used the same way.
                FileGet(nUnit, ASBListGrade, &HA)
                FileGet(nUnit, ASBListQualite, &HE)
                FileGet(nUnit, nCg, &H1E)
                FileGet(nUnit, nCq, &H20)
                FileGet(nUnit, nCn, &H22)
                'Nb Total Qualites
                FileGet(nUnit, nbQualites, ASBListGrade)
                FileGet(nUnit, SizeRecord, ASBListGrade + 2)
                'Decode steel std list
                ExtractStd(nUnit, ASBListQualite, SteelBase)
                'Boucle nuances
                For Index = 1 To nbQualites
                    ' Grade records start 6 bytes after the list address (a count Short plus a
                    ' record-size Integer). With ASBListGrade = 1000 and SizeRecord = 80, record 3
                    ' starts at 1166.
                    ASGi = ASBListGrade + 6 + (Index - 1) * SizeRecord
                    GetSteelInBase(nUnit, ASGi, nCg, nCq, nCn, Grade, Qualite, Norm, ibase, iStandart, Epaisseur, Plages)
                    AddSteelInBaseSteel(Grade, Qualite, Norm, ibase, iStandart, Epaisseur, Plages, SteelBase)
                    If ibase = 1 Then
                        SteelBase.nbAciersBase += 1
                    End If
                    ' Counters are incremented for every record read, including one whose Norm
                    ' AddNormInQualite does not store.
                    SteelBase.nbSteels += 1
                    If SteelBase.nbAciersStandard.ContainsKey(iStandart) Then
                        SteelBase.nbAciersStandard(iStandart) += 1
                    Else
                        SteelBase.nbAciersStandard.Add(iStandart, 1)
                    End If
                Next

            End If


        Catch ex As Exception
            MessageBox.Show("Error reading file " + NomFichier + " " + ex.Message)
        Finally
            FileClose(nUnit)
        End Try
    End Sub

    Private Sub ExtractStd(ByVal nUnit As Integer, ByVal ASB As Integer, ByRef SteelBase As strucBaseAciers)
        Dim Norme As String
        Dim iIndex As Short
        Dim nCAux As Short
        Dim ncStds As Short

        FileGet(nUnit, ncStds, ASB)
        SteelBase.nbStds = ncStds
        If ncStds > 0 Then
            For i As Integer = 1 To ncStds
                FileGet(nUnit, iIndex, ASB + i * 2)
                SteelBase.IndexStd.Add(iIndex)
            Next
            ' Names follow the index list, each one a 2-byte length and then that many characters.
            ' With ncStds = 3, the first length is at ASB + 8.
            Dim RecPos As Integer = ASB + (ncStds + 1) * 2
            For i As Integer = 1 To ncStds
                FileGet(nUnit, nCAux, RecPos)
                Norme = FileGetString(nUnit, RecPos + TOI, nCAux).Trim
                SteelBase.NormeStd.Add(Norme)
                RecPos = RecPos + TOI + nCAux
            Next
        End If
    End Sub

    ''' <summary>Get Steel caraceristic in data Base file</summary>
    ''' <param name="nUnit">File Unit used to oper file</param>
    ''' <param name="ASGi">Adress in file of Steel Grade record</param>
    ''' <param name="nCg">Nb carac in Grade</param>
    ''' <param name="nCq">Nb carac in qualitey (of this Grade)</param>
    ''' <param name="nCn">Nb carac in standard</param>
    ''' <param name="Grade">Grade</param>
    ''' <param name="Qualite">Qualite</param>
    ''' <param name="Norm">Steel standard</param>
    ''' <param name="iBase">Steel is a base of software</param>
    ''' <param name="iStandart">Index in Standard norm of software</param>
    ''' <param name="EpMax">Maximun thickness</param>
    ''' <param name="Plages">List of groups EP and Fy,Fu</param>
    ''' <remarks>All data are in Byte format (Steel Data Base = Input file)</remarks>
    Public Sub GetSteelInBase(ByVal nUnit As Integer, ByVal ASGi As Integer, ByVal nCg As Short, ByVal nCq As Short, ByVal nCn As Short, _
                              ByRef Grade As String, ByRef Qualite As String, ByRef Norm As String, ByRef iBase As Short, ByRef iStandart As Short, ByRef EpMax As Single, ByRef Plages As List(Of strucPlage))

        Dim RecPos As Integer

        ' A record is three fixed-width text fields (grade, quality, standard) followed by the
        ' numeric part; Trim removes the padding.
        RecPos = ASGi + nCg + nCq + nCn
        Grade = FileGetString(nUnit, ASGi, nCg).Trim()
        Qualite = FileGetString(nUnit, ASGi + nCg, nCq).Trim()
        Norm = FileGetString(nUnit, ASGi + nCg + nCq, nCn).Trim()
        GetSteelInBase(nUnit, RecPos, iBase, iStandart, EpMax, Plages)

    End Sub

    Public Sub GetSteelInBase(ByVal nUnit As Integer, ByVal RecPos As Integer, _
                              ByRef iBase As Short, ByRef iStandart As Short, ByRef EpMax As Single, ByRef Plages As List(Of strucPlage))
        Dim Epaisseur As Single
        Dim Fy As Single
        Dim Fu As Single
        Dim i As Integer
        Dim AddR As Integer
        Dim ng As Short
        Dim nCg As Short
        Dim Plage As strucPlage

        ' Numeric part layout: a Short at +0, iBase at +2, iStandart at +4, EpMax as a Single at
        ' +6, and the range count at +10.
        FileGet(nUnit, nCg, RecPos)
        FileGet(nUnit, iBase, RecPos + 2)
        FileGet(nUnit, iStandart, RecPos + 4)
        FileGet(nUnit, EpMax, RecPos + 2 + 2 + 2)
        FileGet(nUnit, ng, RecPos + 2 + 2 + 2 + 4)
        EpMax = EpMax * KUNITBD
        Plages.Clear()

        For i = 1 To ng
            'Un block a 4 octets réel EP et Fy_Fu
            AddR = RecPos + 8 + (3 * (i - 1) + 1) * 4
            FileGet(nUnit, Epaisseur, AddR)
            FileGet(nUnit, Fy, AddR + 4)
            FileGet(nUnit, Fu, AddR + 8)
            ' Only the thickness is scaled by KUNITBD; Fy and Fu are kept in the database unit.
            Plage.Ep = Epaisseur * KUNITBD
            Plage.Fy = Fy
            Plage.Fu = Fu
            Plages.Add(Plage)
        Next

    End Sub

    ''' <summary>
    ''' Informs base with the read steel 
    ''' </summary>
    ''' <param name="Grade">Steel grade</param>
    ''' <param name="Qualite">Steel Qualitey</param>
    ''' <param name="Norm">Steel Standard</param>
    ''' <param name="iBase">Steel is ia base of software (a steel of level 0)</param>
    ''' <param name="iStandard">Index in Standard norm of software (if 0, no compatibilitey level1 compatibility)</param>
    ''' <param name="EpMax">Maximun thickness within limits due to the plages of values of mechanical caracteristics</param>
    ''' <param name="Plages">list of plages of carLic</param>
    ''' <param name="SteelBase"></param>
    ''' <remarks></remarks>
    Private Sub AddSteelInBaseSteel(ByVal Grade As String, ByVal Qualite As String, ByVal Norm As String, _
                                    ByVal iBase As Short, ByVal iStandard As Short, ByVal EpMax As Single, ByVal Plages As List(Of strucPlage), ByRef SteelBase As strucBaseAciers)

        If SteelBase.Grades.ContainsKey(Grade) Then
            AddQualiteInGrade(Qualite, Norm, iBase, iStandard, EpMax, Plages, SteelBase.Grades(Grade))
        Else
            'A ty or a T4 is introduced in dictionnary by grade
            Dim MyG As New strucGrade
            MyG.Qualites = New Dictionary(Of String, strucQualite)
            SteelBase.Grades.Add(Grade, MyG)
            AddQualiteInGrade(Qualite, Norm, iBase, iStandard, EpMax, Plages, SteelBase.Grades(Grade))
        End If

    End Sub

    ''' <summary>
    ''' Insert nQualitefor a grade a set of value
    ''' </summary>
    ''' <param name="Qualite">Steel Qualitey</param>
    ''' <param name="Norm">Steel Standard</param>
    ''' <param name="iBase">Steel is ia base of software (a steel of level 0)</param>
    ''' <param name="iStandart">Index in Standard norm of software (if 0, no compatibilitey level1 compatibility)</param>
    ''' <param name="EpMax">Maximun thickness within limits due to the plages of values of mechanical caracteristics</param>
    ''' <param name="Plages">list of plages of carLic</param>
    ''' <param name="MyGrade"></param>
    ''' <remarks></remarks>
    Private Sub AddQualiteInGrade(ByVal Qualite As String, ByVal Norm As String, _
                                ByVal iBase As Short, ByVal iStandart As Short, ByVal EpMax As Single, ByVal Plages As List(Of strucPlage), ByRef MyGrade As strucGrade)
        'Note que pour l'instant (et à vérifier),il n'y a pas de nom de qualité commençant par R
        If MyGrade.Qualites.ContainsKey(Qualite) Then
            AddNormInQualite(Norm, iBase, iStandart, EpMax, Plages, MyGrade.Qualites(Qualite))
        Else
            Dim MyQualite As New strucQualite
            MyQualite.ReductionCurv = New Dictionary(Of String, strucReduction)
            MyGrade.Qualites.Add(Qualite, MyQualite)
            AddNormInQualite(Norm, iBase, iStandart, EpMax, Plages, MyGrade.Qualites(Qualite))
        End If

    End Sub

    ''' <summary>
    ''' Insert Norm for a Qualite item a set of value
    ''' </summary>
    ''' <param name="Norm">Steel Standard</param>
    ''' <param name="iBase">Steel is ia base of software (a steel of level 0)</param>
    ''' <param name="iStandart">Index in Standard norm of software (if 0, no compatibilitey level1 compatibility)</param>
    ''' <param name="EpMax">Maximun thickness within limits due to the plages of values of mechanical caracteristics</param>
    ''' <param name="Plages">list of plages of carLic</param>
    ''' <param name="MyQualite"></param>
    ''' <remarks></remarks>
    Private Sub AddNormInQualite(ByVal Norm As String, ByVal iBase As Short, _
                          ByVal iStandart As Short, ByVal EpMax As Single, ByVal Plages As List(Of strucPlage), ByRef MyQualite As strucQualite)

        Dim nP As Integer
        Dim ReductionCurvity As strucReduction

        If MyQualite.ReductionCurv.ContainsKey(Norm) Then
            ' A repeated Norm for the same grade and quality is reported and dropped; the first
            ' record read is kept.
            MsgBox("The reduction curve " + Norm + " already in the base", MsgBoxStyle.Critical, "Mod_NewDatabase/AddNormInQualite")
            Exit Sub
        End If

        ReductionCurvity.EpMax = EpMax
        ReductionCurvity.Plages = New List(Of strucPlage)
        For nP = 0 To Plages.Count - 1
            ' The ranges are copied one by one because the caller passes a single list that
            ' GetSteelInBase clears and refills for every record. Storing that list itself would
            ' make every curve share it, and all of them would end up with the last record's
            ' ranges.
            ReductionCurvity.Plages.Add(Plages(nP))
        Next
        ReductionCurvity.StIndex = iStandart
        ReductionCurvity.iBase = iBase
        MyQualite.ReductionCurv.Add(Norm, ReductionCurvity)

    End Sub

    ''' <summary>
    ''' Test if a steel is compatible to profile composition (Base and standard Thickness and Std Quality )
    ''' </summary>
    ''' <param name="EpMax">Max thick of steel</param>
    ''' <param name="IndStd">Array of profile index in standard steel Base</param>
    ''' <param name="SteelBase"></param>
    ''' <param name="CorIndStd">Corrdespondance between ind of standars in steel base and standard in profile database</param>
    ''' <param name="Nuance">Steel grade</param>
    ''' <param name="Qualite">Steel qualitey</param>
    ''' <param name="Norm">Steel standard</param>
    ''' <param name="ChoiceAcier">Option for steel compatibity</param>
    ''' <param name="lIsNuanceCompatibleProfile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SteelIsToCompatibleToProfile(ByVal EpMax As Single, ByVal IndStd() As Short, ByVal SteelBase As strucBaseAciers, _
                                                 ByVal CorIndStd As Dictionary(Of Short, Short), _
                                                 ByVal Nuance As String, ByVal Qualite As String, ByVal Norm As String, _
                                                 ByVal ChoiceAcier As EnuChoiceAcier, ByRef lIsNuanceCompatibleProfile As Boolean) As Boolean

        Dim Output As Boolean = True
        Dim lIsNuanceCompatible As Boolean
        ' Nuance, Qualite and Norm must all exist in SteelBase; a missing key throws
        ' KeyNotFoundException.
        lIsNuanceCompatible = SteelBase.Grades(Nuance).Qualites(Qualite).ReductionCurv(Norm).iBase = 1
        Dim iIsStandart As Integer
        iIsStandart = SteelBase.Grades(Nuance).Qualites(Qualite).ReductionCurv(Norm).StIndex

        ' CorIndStd maps the steel's standard index to its 1-based position in the catalogue's
        ' standard list, hence the -1. With IndexStand {5, 2, 9} and StIndex 2, the flag read is
        ' IndStd(1). A StIndex absent from CorIndStd throws KeyNotFoundException.
        lIsNuanceCompatibleProfile = IndStd(CorIndStd(CShort(iIsStandart)) - 1) = 1

        'Option for Steel : we keep only steel compatible with client choice
        Select Case ChoiceAcier
            Case EnuChoiceAcier.AllSteel
                Output = True
            Case EnuChoiceAcier.BaseAndStandardSteels
                'Note que si aters steel in std or non std  compatible exists, lIsNuanceCompatibleProfile)
                ' is automatically true
                Output = lIsNuanceCompatible Or lIsNuanceCompatibleProfile
            Case EnuChoiceAcier.BaseIfNoStandardSteel
                Output = lIsNuanceCompatibleProfile Or (lIsNuanceCompatible And Not lIsNuanceCompatibleProfile)
            Case EnuChoiceAcier.BaseSteelOnly
                Output = lIsNuanceCompatible
            Case EnuChoiceAcier.StandardSteelOnly
                Output = lIsNuanceCompatibleProfile
        End Select
        If OptionsDataBase.lNoSteelLowThick Then
            Dim lPaisOK As Boolean
            ' On test que l'épaisseur du prfil existe dans la plage déterminé par la nuance
            lPaisOK = EpMax <= (SteelBase.Grades(Nuance).Qualites(Qualite).ReductionCurv(Norm).EpMax * 1.00001)
            Output = Output And lPaisOK
        End If
        Return Output

    End Function

    Public Sub InitialiseNewCatalogue(ByVal NomFichier As String, ByRef Catalogue As strucCatalogue)
        Dim ADB As Integer
        Dim ASB As Integer
        Dim ASG As Integer
        Dim ASF As Integer
        Dim nCg As Short
        Dim nCi As Short
        Dim ng As Short
        Dim ASGi As Integer
        Dim nCSoft As Short
        Dim Gamme As strucGamme
        Gamme = New strucGamme
        Catalogue.Series = New Dictionary(Of String, strucGamme)
        Catalogue.Series.Clear()
        Try
            If System.IO.File.Exists(NomFichier) Then
                ' Unit 10 is fixed here, as in RecupereProfileNewBase and
                ' ExtraireVersionFormatBtBase, and FileOpen fails on a unit already open, so these
                ' readers must not overlap.
                FileOpen(10, NomFichier, OpenMode.Binary)
                FileGet(10, ASB, &H1E)
                FileGet(10, ADB, &H22)
                FileGet(10, ASG, &H26)
                FileGet(10, ASF, &H2A)
                FileGet(10, ng, ASB)
                FileGet(10, nCi, 60)
                FileGet(10, nCg, 62)
                FileGet(10, nCSoft, 64)
                Catalogue.nbGammes = ng
                ' The standard, delivery and software blocks must be read before the series loop.
                ' GetCatalogBlockGamme sizes its flag arrays from nbDelivery, nbStandard and
                ' nbSoft, and picks the software flag with IndSoft.
                GetCatalogBlockStandard(10, ASG, Catalogue)
                GetCatalogBlockDelivery(10, ADB, Catalogue)
                GetCatalogBlockSoft(10, ASF, nCSoft, Catalogue)
                For iIg As Integer = 1 To ng
                    ' Each series entry is nCi name characters plus a 4-byte block address. With
                    ' nCi = 20, entry 3 starts at ASB + 50 and its address is at ASB + 70.
                    ASGi = ASB + 2 + (iIg - 1) * (nCi + 4)
                    Dim GammeName As String = FileGetString(10, ASGi, nCi).Trim
                    ' A repeated series name throws on Add; the Catch then reports it and the
                    ' later series are not read.
                    Catalogue.Series.Add(GammeName, Gamme)
                    Dim value As Integer
                    FileGet(10, value, ASB + 2 + ((iIg - 1) * (nCi + 4) + nCi))
                    GetCatalogBlockGamme(10, value, nCg, Catalogue.nbDelivery, Catalogue.nbStandard, Catalogue.nbSoft, Catalogue.Series(GammeName), Catalogue.IndSoft)
                Next

            End If
        Catch
            MessageBox.Show("Erreur Lecture Fichier " + NomFichier)
        Finally
            FileClose(10)
        End Try

    End Sub
    Private Sub GetCatalogBlockGamme(ByVal nUnit As Integer, ByVal ASBi As Integer, ByVal nCp As Short, ByVal nbDelivery As Integer, ByVal nbStandard As Integer, _
                                     ByVal nbSoft As Integer, ByRef Gamme As strucGamme, ByVal ThisSoftIndex As Integer)
        Dim i As Integer
        Dim ASBPj As Integer
        Dim G As Single
        Dim Ag As Single
        Dim d As Single
        Dim Iy As Single
        Dim WEly As Single
        Dim WPly As Single
        Dim RGy As Single
        Dim Avz As Single
        Dim Iz As Single
        Dim WElz As Single
        Dim WPlz As Single
        Dim RGz As Single
        Dim J As Single
        Dim Iw As Single
        Dim IndDeliv() As Short
        Dim IndStandard() As Short
        Dim IndSoft() As Short
        Dim Ht As Single
        Dim Bf As Single
        Dim Tf As Single
        Dim Tw As Single
        Dim Rc As Single
        Dim Label As String = ""

        ' A zero count gives an empty array, so the loops below do not run.
        ReDim IndDeliv(nbDelivery - 1)
        ReDim IndStandard(nbStandard - 1)
        ReDim IndSoft(nbSoft - 1)

        Dim ng As Short
        FileGet(nUnit, ng, ASBi)
        Dim sizeProfile As Integer
        FileGet(nUnit, sizeProfile, ASBi + 2)
        Gamme.nbProfiles = ng
        Gamme.Profiles = New Dictionary(Of String, cls_Section)
        Gamme.Profiles.Clear()
        For ip As Integer = 0 To ng - 1
            ' Profiles start 6 bytes after the block address. With sizeProfile = 150, the profile
            ' at ip = 2 starts at ASBi + 306.
            ASBPj = ASBi + 2 + 2 + 2 + (ip) * sizeProfile
            GetCatalogBlockProfile(nUnit, ASBPj, nCp, nbDelivery, nbStandard, nbSoft, Label, Ht, Bf, Tf, Tw, Rc, G, Ag, d, Iy, WEly, WPly, RGy, Avz, Iz, WElz, WPlz, RGz, J, Iw, IndDeliv, IndStandard, IndSoft)

            ' Only the five section dimensions are kept, scaled to metres. A repeated Label throws
            ' on Add.
            Gamme.Profiles.Add(Label, New cls_Section(String.Empty, Label, Ht * KUNITBD, Bf * KUNITBD, Tf * KUNITBD, Tw * KUNITBD, Rc * KUNITBD))
            ' IndDeliv and IndStandard are reused for every profile, so each section gets its own
            ' copy, element by element.
            ReDim Gamme.Profiles(Label).IDelivery(nbDelivery - 1)
            For i = 0 To nbDelivery - 1
                Gamme.Profiles(Label).IDelivery(i) = IndDeliv(i)
            Next
            ReDim Gamme.Profiles(Label).IStandard(nbStandard - 1)
            For i = 0 To nbStandard - 1
                Gamme.Profiles(Label).IStandard(i) = IndStandard(i)
            Next
            ' ThisSoftIndex must be a valid index into IndSoft. When no software label matched
            ' (IndSoft = -1), this line throws and the load stops at the current series.
            Gamme.Profiles(Label).lSoftCompatible = IndSoft(ThisSoftIndex) = 1
        Next
    End Sub


    Private Sub GetCatalogBlockProfile(ByVal nUnit As Integer, ByVal ASBPj As Integer, _
                                       ByVal nCp As Short, ByVal nbDelivery As Integer, ByVal nbStandard As Integer, ByVal nbSoft As Integer, _
                                       ByRef Label As String, ByRef Ht As Single, ByRef Bf As Single, ByRef Tf As Single, ByRef Tw As Single, ByRef Rc As Single, _
                                       ByRef G As Single, ByRef A As Single, ByRef d As Single, ByRef Iy As Single, ByRef WEly As Single, _
                                       ByRef WPly As Single, ByRef RGirY As Single, ByRef AvZ As Single, ByRef Iz As Single, ByRef WElz As Single, _
                                       ByRef WPlz As Single, ByRef RGirZ As Single, ByRef It As Single, ByRef Iw As Single, _
                                       ByRef IndDeliv() As Short, ByRef IndStandard() As Short, ByRef IndSoft() As Short)

        Dim c As Integer
        Dim i As Integer
        Dim iSoft As Short

        ' The flag arrays start after 19 four-byte values following the label; 18 of them are read
        ' below. With nCp = 20, nbDelivery = 3 and nbStandard = 4, the delivery flags start at
        ' ASBPj + 96, the standard flags at +102 and the software flags at +110.
        c = ASBPj + nCp + 19 * TOS

        'Compute Label
        Label = FileGetString(nUnit, ASBPj, nCp).Trim()

        'First order Caracs

        FileGet(nUnit, Ht, ASBPj + nCp)
        FileGet(nUnit, Bf, ASBPj + nCp + 4)
        FileGet(nUnit, Tf, ASBPj + nCp + 4 + 4)
        FileGet(nUnit, Tw, ASBPj + nCp + 4 + 4 + 4)
        FileGet(nUnit, Rc, ASBPj + nCp + 4 + 4 + 4 + 4)
        FileGet(nUnit, G, ASBPj + nCp + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, A, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, d, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, Iy, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, WEly, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, WPly, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, RGirY, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, AvZ, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, Iz, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, WElz, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, WPlz, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, RGirZ, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, It, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)
        FileGet(nUnit, Iw, ASBPj + nCp + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4 + 4)

        For i = 0 To nbDelivery - 1
            FileGet(nUnit, IndDeliv(i), c + i * TOI)
        Next
        c = c + nbDelivery * TOI
        For i = 0 To nbStandard - 1
            FileGet(nUnit, IndStandard(i), c + i * TOI)
        Next
        c = c + nbStandard * TOI
        For i = 0 To nbSoft - 1
            FileGet(nUnit, iSoft, c + i * TOI)
            IndSoft(i) = iSoft
        Next

    End Sub

    Private Sub GetCatalogBlockStandard(ByVal nUnit As Integer, ByVal ANB As Integer, ByRef Catalogue As strucCatalogue)
        Dim nbStd As Short
        Dim RecPos As Integer
        Dim c As Short
        Dim i As Short

        FileGet(nUnit, nbStd, ANB)
        Catalogue.nbStandard = nbStd

        'Allocate dim for standard index and name
        If nbStd > 0 Then
            ReDim Catalogue.IndexStand(nbStd - 1)
            ReDim Catalogue.NormStd(nbStd - 1)
            For i = 1 To nbStd
                FileGet(nUnit, Catalogue.IndexStand(i - 1), ANB + i * TOI)
            Next
            RecPos = ANB + (nbStd + 1) * TOI
            For i = 1 To nbStd
                FileGet(nUnit, c, RecPos)
                Catalogue.NormStd(i - 1) = FileGetString(nUnit, RecPos + TOI, c).Trim
                RecPos = RecPos + (TOI + c)
            Next

            Catalogue.CorIndStd = New Dictionary(Of Short, Short)
            For i = 1 To nbStd
                ' This maps a standard index from the file to its 1-based position in IndexStand,
                ' which is how SteelIsToCompatibleToProfile finds a profile's flag. A repeated
                ' index throws on Add.
                Catalogue.CorIndStd.Add(Catalogue.IndexStand(i - 1), i)
            Next
        End If

    End Sub

    Private Sub GetCatalogBlockDelivery(ByVal nUnit As Integer, ByVal ADB As Integer, ByRef Catalogue As strucCatalogue)
        Dim nbOpt As Short
        Dim language As String
        Dim AdrDeliv As Integer
        Dim c As Short
        Dim i As Integer
        Dim nbLan As Short
        Dim Catalog As String
        Dim RecPos As Integer

        FileGet(nUnit, nbOpt, ADB)

        ' nb total de langues 
        FileGet(nUnit, nbLan, ADB + 2)

        Catalogue.Langues = New List(Of String)
        Catalogue.Langues.Clear()
        For i = 1 To nbLan
            language = FileGetString(nUnit, ADB + 4 + TOI * (i - 1), TOI).Trim
            Catalogue.Langues.Add(language)
        Next


        Catalogue.nbDelivery = nbOpt
        If nbOpt > 0 Then
            ReDim Catalogue.Delivery(nbOpt - 1)
            For i = 1 To nbOpt
                Catalogue.Delivery(i - 1) = New List(Of String)
                Catalogue.Delivery(i - 1).Clear()
                ' The address table sits at the fixed offset ADB + 24, after room for 10
                ' two-character language codes (ADB + 4 to ADB + 23). Option 3's address is at ADB
                ' + 32.
                RecPos = ADB + 24 + 4 * (i - 1)
                FileGet(nUnit, AdrDeliv, RecPos)
                RecPos = AdrDeliv
                ' Each option holds one length-prefixed name per language, in the order of
                ' Catalogue.Langues.
                For j As Integer = 1 To nbLan
                    FileGet(nUnit, c, RecPos)
                    Catalog = FileGetString(nUnit, RecPos + TOI, c).Trim
                    Catalogue.Delivery(i - 1).Add(Catalog)
                    RecPos = RecPos + (TOI + c)
                Next
            Next
        End If

    End Sub

    Private Sub GetCatalogBlockSoft(ByVal nUnit As Integer, ByVal ASF As Integer, ByVal nCSoft As Short, ByRef Catalogue As strucCatalogue)
        Dim nbSoft As Short
        Dim i As Integer
        Dim ASFi As Integer
        Dim lSoftOK As Boolean
        Dim iSoftInIndex As Integer

        FileGet(nUnit, nbSoft, ASF)
        Catalogue.nbSoft = nbSoft
        ' With no software entry, IndSoft is not set here and keeps its previous value.
        If nbSoft > 0 Then
            ReDim Catalogue.SoftLab(nbSoft - 1)
            For i = 0 To nbSoft - 1
                ASFi = ASF + 2 + (i) * nCSoft
                Catalogue.SoftLab(i) = FileGetString(nUnit, ASFi, nCSoft).Trim
            Next

            'Computation of index soft selected for this catalog
            lSoftOK = False
            iSoftInIndex = -1
            ' Linear search where the first match wins; both sides are trimmed because the labels
            ' are fixed-width fields.
            While iSoftInIndex < nbSoft - 1 And Not lSoftOK
                iSoftInIndex = iSoftInIndex + 1
                lSoftOK = OptionsDataBase.FiltreSoft.Trim = Catalogue.SoftLab(iSoftInIndex).Trim
            End While

            If lSoftOK Then
                Catalogue.IndSoft = iSoftInIndex
            Else
                Catalogue.IndSoft = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Provides Caracteristics of an I/H profile in the new databse (from version 10)
    ''' </summary>
    ''' <param name="NomFichier"></param>
    ''' <param name="Gamme">Group of profiles</param>
    ''' <param name="Profile">Profile name</param>
    ''' <param name="lOK">Indication of success of the procedure</param>
    ''' <param name="Ht">Caracteristiques of I/H section</param>
    ''' <param name="Bf"></param>
    ''' <param name="Tf"></param>
    ''' <param name="Tw"></param>
    ''' <param name="Rc"></param>
    ''' <param name="iStandard">Indication (0 I 1) of standard</param>
    ''' <remarks></remarks>
    Public Sub RecupereProfileNewBase(ByVal NomFichier As String, ByVal Gamme As String, ByVal Profile As String, _
                                      ByRef lOK As Boolean, ByRef Ht As Double, ByRef Bf As Double, ByRef Tf As Double, ByRef Tw As Double, ByRef Rc As Double, _
                                      ByRef iStandard() As Integer)
        Dim nUnit As Integer
        Dim ASBi As Integer


        nUnit = 10
        lOK = False
        If System.IO.File.Exists(NomFichier) Then
            ' Exceptions are swallowed here without a message.
            Try
                'Determine Adress of the group of gamme in Data Base file
                FileOpen(nUnit, NomFichier, OpenMode.Binary)
                ' Determine l'adress du bloc relatif à la gamme
                ASBi = BinaryAddressGamme(nUnit, Gamme, lOK)
                If lOK Then
                    ' Retreives  the data of the profile
                    GetProfileBlock(nUnit, ASBi, Profile, lOK, Ht, Bf, Tf, Tw, Rc, iStandard)
                End If
            Catch ex As Exception
                lOK = False
            Finally
                FileClose(nUnit)
            End Try

        End If

    End Sub

    Private Function BinaryAddressGamme(ByVal nUnit As Integer, ByVal Gamme As String, ByRef lOk As Boolean) As Integer
        Dim nCMagicGrp As Integer
        Dim ASBi As Integer
        Dim nCKi As Short
        Dim iAG As Short
        Dim nbGammes As Short
        Dim LabelAix As String
        Dim lOkGam As Boolean = False

        FileGet(10, nCMagicGrp, &H1E)
        FileGet(10, nCKi, 60)
        FileGet(10, nbGammes, nCMagicGrp)
        iAG = 0
        Dim ASGi As Integer
        While iAG < nbGammes And Not lOkGam
            iAG = iAG + 1
            ' This uses the same series index as InitialiseNewCatalogue. The search stops at the
            ' first exact match after trimming.
            ASGi = nCMagicGrp + 2 + (iAG - 1) * (nCKi + 4)
            LabelAix = FileGetString(nUnit, ASGi, nCKi).Trim
            lOkGam = LabelAix = Gamme
        End While
        If lOkGam Then
            FileGet(nUnit, ASBi, ASGi + nCKi)
            lOk = True
        Else
            lOk = False
            ' Returns -1 with lOk False when no series has that name.
            ASBi = -1
        End If
        Return ASBi
    End Function

    Private Sub GetProfileBlock(ByVal nUnit As Integer, ByVal ASBi As Integer, ByVal Profile As String, _
                                ByRef lOK As Boolean, ByRef Ht As Double, ByRef Bf As Double, ByRef Tf As Double, ByRef Tw As Double, ByRef Rc As Double, _
                                ByRef iStandard() As Integer)

        Dim nbProfiles As Short

        Dim jProf As Integer
        Dim nCp As Short
        Dim ADB As Integer
        Dim ANB As Integer
        Dim LabelProf As String
        Dim lProfOK As Boolean
        Dim nbDeliv As Short
        Dim nbStands As Short
        Dim HtSg As Single
        Dim BfSg As Single
        Dim TfSg As Single
        Dim TwSg As Single
        Dim RcSg As Single

        ' nCp, ADB and ANB come from the same header slots (62, 34, 38) that
        ' InitialiseNewCatalogue reads as nCg, ADB and ASG, so both readers must change together.
        FileGet(nUnit, nCp, &H3E)

        FileGet(nUnit, nbProfiles, ASBi)

        Dim ASBp As Integer
        Dim sizeProfile As Integer

        FileGet(nUnit, sizeProfile, ASBi + 2)

        FileGet(nUnit, ADB, &H22)
        FileGet(nUnit, ANB, &H26)
        FileGet(nUnit, nbDeliv, ADB)
        FileGet(nUnit, nbStands, ANB)

        jProf = 0
        lProfOK = False
        While jProf < nbProfiles And Not lProfOK
            jProf = jProf + 1
            ASBp = ASBi + 2 + 2 + 2 + (jProf - 1) * sizeProfile
            LabelProf = FileGetString(nUnit, ASBp, nCp).Trim
            lProfOK = LabelProf = Profile
        End While
        If lProfOK Then
            FileGet(nUnit, HtSg, ASBp + nCp)
            FileGet(nUnit, BfSg, ASBp + nCp + 4)
            FileGet(nUnit, TfSg, ASBp + nCp + 4 + 4)
            FileGet(nUnit, TwSg, ASBp + nCp + 4 + 4 + 4)
            FileGet(nUnit, RcSg, ASBp + nCp + 4 + 4 + 4 + 4)
            Ht = HtSg * KUNITBD
            Bf = BfSg * KUNITBD
            Tf = TfSg * KUNITBD
            Tw = TwSg * KUNITBD
            Rc = RcSg * KUNITBD

            Dim iSt As Short

            If nbStands > 0 Then
                ' With no standard in the catalogue, iStandard is left as passed in.
                ReDim iStandard(nbStands - 1)
                For jAcier As Integer = 0 To nbStands - 1
                    ' Standard flags follow the delivery flags, the same layout
                    ' GetCatalogBlockProfile reads. With nCp = 20 and nbDeliv = 3, flag 0 is at
                    ' ASBp + 102.
                    FileGet(nUnit, iSt, ASBp + nCp + 19 * TOS + (nbDeliv + jAcier) * TOI)
                    iStandard(jAcier) = iSt
                Next
            End If
        Else
            lOK = False
        End If

    End Sub

    Public Sub CheckFormatAndIndiceNewDTB(ByVal NomFileSections As String, ByVal NomFileSteels As String)
        Dim nUnit As Integer = 10
        Dim strVersApp As String = ""  ' Version de la base de données lus dans le fichier application dans le répertoire d'installation
        Dim strVersUData As String = ""

        Dim iFormatAppli As Short = -1
        Dim iFormatUser As Short = -1

        Dim lNoError As Boolean = True
        Dim lOK As Boolean
        'Get Version Profiles
        ExtraireVersionFormatBtBase(NomFileSections, OptionsDataBase.VersionBaseProfiles, lOK)
        If Not lOK Then
            lNoError = False
        End If
        'Get Version Steels
        ExtraireVersionFormatBtBase(NomFileSteels, OptionsDataBase.VersionBaseAciers, lOK)
        If Not lOK Then
            lNoError = False
        End If

        'Check Version
        If lNoError Then
            ' A format other than NewDtBFormat, or a read error already reported, ends the
            ' application at once through End.
            If Not (OptionsDataBase.VersionBaseAciers.Format = VersionPORTAL.NewDtBFormat) Or Not (OptionsDataBase.VersionBaseProfiles.Format = VersionPORTAL.NewDtBFormat) Then
                MessageBox.Show("The format of Steels and profiles databases not consistent with the present version of software" + Chr(13) + "Installation directory may be corrupted" + Chr(13) _
                                + "Please contact software support")
                End
            End If
        Else
            End
        End If

    End Sub


    Public Sub ExtraireVersionFormatBtBase(ByVal BaseName As String, ByRef InfoDtB As strucVersionDtB, ByRef lOK As Boolean)
        Dim iFormat As Short
        Dim nUnit As Integer = 10
        Dim strVersion As String = String.Empty
        lOK = True
        If System.IO.File.Exists(BaseName) Then
            Try
                'Determine Version from Data Base File ( "_DTB_" tag as long as a new one "_DTB_N_" introduced in I13 for
                ' mnew AISC and standards in database ( first name letter "R" for Ror Russia"
                FileOpen(nUnit, BaseName, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
                ExtraireFormatIndiceDtB(nUnit, iFormat, strVersion)
                'Analyse the format type indice read in the file to recover format version and indice
                AnalyseInfoVersion(strVersion, iFormat, InfoDtB)
            Catch ex As Exception
                MessageBox.Show("Error reading file " + BaseName + " " + ex.Message)
                lOK = False
            Finally
                FileClose(nUnit)
            End Try
        Else
            MessageBox.Show("File " + BaseName + " not found in installation directory")
            lOK = False
        End If


    End Sub

    Public Sub ExtraireFormatIndiceDtB(ByVal nUNit As Integer, ByRef iFormat As Short, ByRef strVersion As String)

        ' The version text is the first 7 bytes (position 1 is the first byte), followed by the
        ' format as a Short at position 8.
        strVersion = FileGetString(nUNit, 1, SIZEVERSION).Trim

        FileGet(nUNit, iFormat, SIZEVERSION + 1)

    End Sub

    Public Sub AnalyseInfoVersion(ByVal strVersion As String, ByVal iFormat As Short, ByRef InfoVersion As strucVersionDtB)
        Dim i As Integer
        Dim LongCh As Integer

        LongCh = strVersion.Length

        ' Text before the first underscore is the Year and the rest is the Indice, so "14_2" gives
        ' 14 and 2. Without an underscore only Format is set. A non-numeric part makes CInt throw,
        ' which ExtraireVersionFormatBtBase reports as a read error.
        i = strVersion.IndexOf("_")
        If i > -1 Then
            InfoVersion.Year = CInt(strVersion.Substring(0, i))
            InfoVersion.Indice = CInt(strVersion.Substring(i + 1, LongCh - i - 1))
        End If
        InfoVersion.Format = iFormat
    End Sub

    Public Function GammeInNewBase(ByVal Gamme As String, ByVal Profile As String) As String
        Dim GammeExNewBase As String = String.Empty
        ' Pour l'instant qu'une seule catégorie : on ajoute une conversion par gamme
        ' même chose pour le profile ( remplacer "x" par " x "

        Select Case Gamme
            Case "HE+HL"
                ' The series is the profile text before its first space, so "HEA 200" gives "HEA".
                ' A profile with no space makes Substring throw.
                GammeExNewBase = Profile.Substring(0, Profile.IndexOf(" ")).Trim
            Case "W"
                GammeExNewBase = "W (metric)"
            Case "GOST"
                GammeExNewBase = "HG (GOST)"
            Case "HJ"
                GammeExNewBase = "H (JIS)"
            Case Else
                GammeExNewBase = Gamme
        End Select
        Return GammeExNewBase

    End Function

    Public Function ProfileInNewBase(ByVal Profile As String) As String
        ' Every lowercase x gets spaces around it, so "200x100" becomes "200 x 100". A name
        ' already written with spaces ends up with double spaces.
        Return Profile.Replace("x", " x ")
    End Function

End Module
